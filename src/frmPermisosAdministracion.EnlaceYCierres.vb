' Switches the ProgramaInterfaces executable in the startup folder between its installed copy and
' the L5_4_2 build, and stores form toggle settings as key rows in the Configuracion table.
' CambiarEnlace checks the installed names in a fixed order and acts only on the first one it
' finds. It keeps the replaced file under an a2 name so the next call can put it back, and for the
' L5_4_3 to L5_4_10 names it launches the result. The click handlers turn a button's Valor into
' the presence or absence of a key row, the cut-off handler also calls SacarCorte or
' ReactivarCorte, and the mouse-enter handlers only put a help sentence in txtHelp.
Imports UtilidadesNet.cFuncionesComunesNet

Imports System.Math
Imports System.IO

Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as a toggle on one name: each call either backs that file up and replaces it with
    ''' L5_4_2, or restores the backup, depending on whether the a2 file exists. Example: with
    ''' ProgramaInterfaces_L5_4_5.exe and L5_4_2 present, the first call copies L5_4_5 to L5_4_5a2,
    ''' puts L5_4_2 in its place and runs it. The second call deletes that copy, copies L5_4_5a2
    ''' back, removes the a2 file and runs the restored file.
    ''' </summary>
    Public Sub CambiarEnlace()
        ' The unnumbered name is checked first and wins over every numbered name. Unlike the
        ' numbered branches, it is not launched after the switch.
        If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces.exe") Then                                                    '' si existe el archivo entonces 
            ' The a2 file exists only between a backup and its restore, so its presence decides
            ' which direction this call goes.
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2a2.exe") Then         '' si existe el archivo entonces 
                ' The restore runs only while the L5_4_2 file is still there; without it, the a2
                ' copy and the current file are left exactly as they are.
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    ' Delete before copy because File.Copy without an overwrite flag throws when
                    ' the destination already exists.
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2a2.exe", Application.StartupPath & "\ProgramaInterfaces.exe")
                    ' Removing the a2 file returns the folder to its starting state, so the next
                    ' call takes the backup path again.
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_2a2.exe")

                End If
            Else
                ' The backup is taken before the delete so the current file is kept under the a2
                ' name; that name cannot collide because its absence was just checked.
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_2a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces.exe")
                ' L5_4_2 is copied, not moved, so it stays in the folder as the source for later
                ' calls and for the restore check above.
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces.exe")
            End If
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe") Then                          '' si existe el archivo entonces 
            ' The same steps repeat for every later version N. With an a2 copy and L5_4_2 present,
            ' N is restored from a2. Without an a2 copy, N is saved as a2 and L5_4_2 is put in
            ' its place.
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_3a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_3a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_3a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_3a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe")
            End If

            ' Launched minimized with focus whichever direction was taken; Shell returns once the
            ' process starts, without waiting for it to end.
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_3.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe") Then                          '' si existe el archivo entonces 
            ' Reached only when neither ProgramaInterfaces.exe nor L5_4_3 exists, so a folder
            ' holding several numbered names is handled through the earliest one in this chain and
            ' the rest stay untouched.
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_4a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_4a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_4a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_4a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_4.exe", AppWinStyle.MinimizedFocus)

        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_5a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_5a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_5a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_5a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_5.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_6a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_6a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_6a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_6a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_6.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_7a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_7a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_7a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_7a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_7.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_8a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_8a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_8a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_8a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_8.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_9a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_9a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_9a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_9a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe")
            End If
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_9.exe", AppWinStyle.MinimizedFocus)
        ElseIf IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe") Then                          '' si existe el archivo entonces 
            If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_10a2.exe") Then         '' si existe el archivo entonces 
                If IO.File.Exists(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe") Then                          '' si existe el archivo entonces 
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe")
                    IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_10a2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe")
                    IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_10a2.exe")

                End If
            Else
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_10a2.exe")
                IO.File.Delete(Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe")
                IO.File.Copy(Application.StartupPath & "\ProgramaInterfaces_L5_4_2.exe", Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe")
            End If
            ' L5_4_10 is the last name checked; when none of the names exist the method returns
            ' with no file change and no launch.
            Shell(Application.StartupPath & "\ProgramaInterfaces_L5_4_10.exe", AppWinStyle.MinimizedFocus)
        End If

    End Sub

    ''' <summary>
    ''' Each of these help handlers writes a fixed description of one option into txtHelp and
    ''' changes nothing else.
    ''' </summary>
    Private Sub btnCierreTotalizado_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Establece si en el cierre de las rondas se emiten Informes de cierre de cada cara de juego."
    End Sub
    ''' <summary>
    ''' Help text for the midnight cut-off option controlled by BtnCortePrograma and stored as key
    ''' 42000.
    ''' </summary>
    Private Sub BtnCortePrograma_Enter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Establece si se debe de hacer el autocorte a medianoche"
    End Sub
    Private Sub btnOnOff3_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Aviso de retraso de los terminales en site a partir de 4000 cobros sin PC."
    End Sub
    ''' <summary>
    ''' Help text for the option that sets where machine alarm emails are sent.
    ''' </summary>
    Private Sub btnOnOff2_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Correo electrónico de envío de alarmas de las máquinas"
    End Sub
    ''' <summary>
    ''' The key 42002 row works as a flag: its presence means closing reports per game side are on.
    ''' Deleting first in both branches leaves at most one such row after each click, so repeated
    ''' clicks with Valor True do not pile up rows.
    ''' </summary>
    Private Sub btnCierreTotalizado_Click()
        If btnCierreTotalizado.Valor = False Then
            conexion.GrabacionBD("Delete from Configuracion where claveConfiguracion=42002")
        Else
            conexion.GrabacionBD("Delete from Configuracion where claveConfiguracion=42002")
            conexion.GrabacionBD("INSERT INTO Configuracion VALUES (42002) ")
        End If

    End Sub
    ''' <summary>
    ''' Same flag scheme with key 42000 for the midnight cut-off, followed by an extra step in each
    ''' direction.
    ''' </summary>
    Private Sub BtnCortePrograma_Click()
        If BtnCortePrograma.Valor = False Then
            conexion.GrabacionBD("Delete from Configuracion where claveConfiguracion=42000")
            ' Switching off also clears the 'Cierre programado' entries in TblInformes through
            ' ReactivarCorte.
            ReactivarCorte()
        Else
            conexion.GrabacionBD("Delete from Configuracion where claveConfiguracion=42000")
            conexion.GrabacionBD("INSERT INTO Configuracion VALUES (42000)")
            ' SacarCorte runs after the insert, so when that insert succeeded its lookup finds the
            ' row and takes its first branch instead of the message.
            SacarCorte()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the key 42000 rows. If one is present, another key 42000 row is inserted. If none
    ''' is found, the user gets a message and the button is switched back off, so the button matches
    ''' the missing flag row.
    ''' </summary>
    Private Sub SacarCorte()
        Dim R As System.Data.DataTableReader = conexion.ConsultaBD_DataTableReader("Select * from Configuracion where claveConfiguracion=42000")
        If R.Read Then
            conexion.GrabacionBD("INSERT INTO Configuracion VALUES (42000)")
        Else
            ' Prompt and title are passed as numbers, so MsgBox shows them converted to text.
            MsgBox(42156, MsgBoxStyle.Information, 42230)
            ' Only the button is reset here; no delete is needed because the query found no row.
            BtnCortePrograma.Valor = False
        End If
        ' The reader is closed after either branch so the query result is released before
        ' returning.
        R.Close()
    End Sub
    ''' <summary>
    ''' Removes every TblInformes row whose Concepto is exactly 'Cierre programado'; rows with any
    ''' other concept are untouched.
    ''' </summary>
    Private Sub ReactivarCorte()
        conexion.GrabacionBD("Delete from TblInformes where Concepto='Cierre programado'")
    End Sub

    ''' <summary>
    ''' Help text for the option that sends SMS after the closing.
    ''' </summary>
    Private Sub btnNotiferia_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Envio de SMS en el postcierre."
    End Sub
End Class
