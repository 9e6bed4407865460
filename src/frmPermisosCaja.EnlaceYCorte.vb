' Swaps files in the application's startup folder and launches a program, and drives an on/off
' switch whose state is kept through database writes. CambiarEnlace walks an else-if chain of
' file-existence checks under Application.StartupPath and acts only at the first level whose check
' succeeds, deleting and copying files and, below the top level, starting a program through Shell.
' The switch's click routine writes records through conexionBD and then hands off to one of two
' helpers. The helper for the on state first looks for a record and turns the switch back off when
' none is found. The remaining handlers only put help text into txtHelp.
Imports System.IO
Imports UtilidadesNet

Partial Public Class frmPermisosCaja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On/off control whose Boolean Valor picks the branch in BtnCortePrograma_Valor_Clicked and is
    ''' set back to False by IniciarCorreoString when its lookup finds no row.
    ''' </summary>
    Friend WithEvents BtnCortePrograma As btnOnOff

    ''' <summary>
    ''' Nine levels are tested in order, each reached only when every earlier outer check failed. At
    ''' most one level's file work runs per call, and if the last check also fails the method does
    ''' nothing.
    ''' </summary>
    Public Sub CambiarEnlace()
        ' The outer check of each level decides whether this level handles the call; when it is
        ' false, control falls through to the next level's check in the Else branch.
        If File.Exists(Application.StartupPath & "") Then
            If File.Exists(Application.StartupPath & "") Then
                ' With the first two files present but this one missing, nothing in this block
                ' runs and the level ends without any file change.
                If File.Exists(Application.StartupPath & "") Then
                    ' File.Delete does not throw when the file is already absent, so these two
                    ' deletes also succeed on a partly cleaned folder.
                    File.Delete(Application.StartupPath & "")
                    File.Delete(Application.StartupPath & "")
                    ' The two-argument File.Copy throws IOException if the destination already
                    ' exists, so the destination must be absent when this runs; the deletes just
                    ' above are the only steps in this branch that can clear files first.
                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                    File.Delete(Application.StartupPath & "")
                End If
            Else
                ' Runs when the second file is missing: copy, delete, then copy again, always in
                ' this order, because the second copy depends on the state the delete leaves
                ' behind. Any missing source file makes File.Copy throw and stops the method
                ' part-way.
                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                File.Delete(Application.StartupPath & "")
                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
            End If
        Else
            ' Same three-step pattern as the top level, repeated at every deeper level, but from
            ' here on each level also starts a program after its file work.
            If File.Exists(Application.StartupPath & "") Then
                If File.Exists(Application.StartupPath & "") Then
                    If File.Exists(Application.StartupPath & "") Then
                        File.Delete(Application.StartupPath & "")
                        File.Delete(Application.StartupPath & "")
                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                        File.Delete(Application.StartupPath & "")
                    End If
                Else
                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                    File.Delete(Application.StartupPath & "")
                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                End If
                ' Runs after either inner branch, including the case where the innermost check
                ' failed and no file was touched, so the program is started whenever this level's
                ' outer and second checks lead here. Shell starts it minimized with focus and does
                ' not wait for it to exit.
                Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
            Else
                ' Reached only when the two previous levels' outer checks were both false.
                If File.Exists(Application.StartupPath & "") Then
                    If File.Exists(Application.StartupPath & "") Then
                        If File.Exists(Application.StartupPath & "") Then
                            File.Delete(Application.StartupPath & "")
                            File.Delete(Application.StartupPath & "")
                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                            File.Delete(Application.StartupPath & "")
                        End If
                    Else
                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                        File.Delete(Application.StartupPath & "")
                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                    End If
                    Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                Else
                    If File.Exists(Application.StartupPath & "") Then
                        If File.Exists(Application.StartupPath & "") Then
                            If File.Exists(Application.StartupPath & "") Then
                                File.Delete(Application.StartupPath & "")
                                File.Delete(Application.StartupPath & "")
                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                File.Delete(Application.StartupPath & "")
                            End If
                        Else
                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                            File.Delete(Application.StartupPath & "")
                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                        End If
                        Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                    Else
                        If File.Exists(Application.StartupPath & "") Then
                            If File.Exists(Application.StartupPath & "") Then
                                If File.Exists(Application.StartupPath & "") Then
                                    File.Delete(Application.StartupPath & "")
                                    File.Delete(Application.StartupPath & "")
                                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                    File.Delete(Application.StartupPath & "")
                                End If
                            Else
                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                File.Delete(Application.StartupPath & "")
                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                            End If
                            Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                        Else
                            If File.Exists(Application.StartupPath & "") Then
                                If File.Exists(Application.StartupPath & "") Then
                                    If File.Exists(Application.StartupPath & "") Then
                                        File.Delete(Application.StartupPath & "")
                                        File.Delete(Application.StartupPath & "")
                                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                        File.Delete(Application.StartupPath & "")
                                    End If
                                Else
                                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                    File.Delete(Application.StartupPath & "")
                                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                End If
                                Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                            Else
                                If File.Exists(Application.StartupPath & "") Then
                                    If File.Exists(Application.StartupPath & "") Then
                                        If File.Exists(Application.StartupPath & "") Then
                                            File.Delete(Application.StartupPath & "")
                                            File.Delete(Application.StartupPath & "")
                                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                            File.Delete(Application.StartupPath & "")
                                        End If
                                    Else
                                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                        File.Delete(Application.StartupPath & "")
                                        File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                    End If
                                    Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                                Else
                                    If File.Exists(Application.StartupPath & "") Then
                                        If File.Exists(Application.StartupPath & "") Then
                                            If File.Exists(Application.StartupPath & "") Then
                                                File.Delete(Application.StartupPath & "")
                                                File.Delete(Application.StartupPath & "")
                                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                                File.Delete(Application.StartupPath & "")
                                            End If
                                        Else
                                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                            File.Delete(Application.StartupPath & "")
                                            File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                        End If
                                        Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                                    Else
                                        ' Last level: it has no Else, so when this check fails the
                                        ' method ends without touching any file or starting
                                        ' anything.
                                        If File.Exists(Application.StartupPath & "") Then
                                            If File.Exists(Application.StartupPath & "") Then
                                                If File.Exists(Application.StartupPath & "") Then
                                                    File.Delete(Application.StartupPath & "")
                                                    File.Delete(Application.StartupPath & "")
                                                    File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                                    File.Delete(Application.StartupPath & "")
                                                End If
                                            Else
                                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                                File.Delete(Application.StartupPath & "")
                                                File.Copy(Application.StartupPath & "", Application.StartupPath & "")
                                            End If
                                            ' Only Shell call in the method that has no later
                                            ' level behind it; any exception from the copies above
                                            ' prevents it from running.
                                            Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces whatever help text was shown before; the text is not cleared again on leave in this
    ''' code.
    ''' </summary>
    Private Sub BtnCortePrograma_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    Private Sub BtnBloqueos_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    Private Sub btnVerPuertos_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    Private Sub btnControlDispositivos_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub


    ''' <summary>
    ''' Valor is read here after the switch changes, so False means it was just turned off and True
    ''' means it was just turned on.
    ''' </summary>
    Private Sub BtnCortePrograma_Valor_Clicked()

        ' Off path: one record write here plus one more inside IniciarSalidaCorreoString, two
        ' writes in total.
        If BtnCortePrograma.Valor = False Then

            conexionBD.GrabacionBD("")
            Call IniciarSalidaCorreoString()

        Else

            ' On path: two writes happen before IniciarCorreoString runs its lookup, so they stay
            ' recorded even if the lookup then turns the switch back off.
            conexionBD.GrabacionBD("")
            conexionBD.GrabacionBD("")
            Call IniciarCorreoString()
        End If
    End Sub

    ''' <summary>
    ''' Reads one row to decide whether the on state can stand; a row found means one more write, no
    ''' row means a message and reverting the switch.
    ''' </summary>
    Private Sub IniciarCorreoString()
        Dim infoMsgString As DataTableReader = conexionBD.ConsultaBD_DataTableReader("")

        ' Only the first row is read; any further rows the query returns are ignored.
        If infoMsgString.Read = True Then
            conexionBD.GrabacionBD("")
        Else
            MsgBox("", MsgBoxStyle.Information, "")
            ' Puts the switch back to off after the message, so the visible state matches the
            ' failed lookup, but the writes made before this call are not undone.
            BtnCortePrograma.Valor = False
        End If
        ' Closes the reader on both paths so the connection behind it is released before the next
        ' database call.
        infoMsgString.Close()
    End Sub

    ''' <summary>
    ''' Single write used by the off path; it does no lookup, so turning off never reverts the
    ''' switch.
    ''' </summary>
    Private Sub IniciarSalidaCorreoString()
        conexionBD.GrabacionBD("")
    End Sub

    ''' <summary>
    ''' Like the other MouseEnter handlers, it only swaps the help text shown in txtHelp.
    ''' </summary>
    Private Sub btnON_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    ''' <summary>
    ''' Sets txtHelp.Text the same way as the handlers above, overwriting the previous help message.
    ''' </summary>
    Private Sub BtnGP20_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    ''' <summary>
    ''' Same pattern again: entering the control shows its help text and changes nothing else on the
    ''' form.
    ''' </summary>
    Private Sub btnMODO_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        txtHelp.Text = ""
    End Sub
End Class
