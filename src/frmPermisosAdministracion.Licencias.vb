' Handles the license toggles on the permissions admin form. Turning reservations or the data
' viewer on or off writes state to the DirectorPtoVenta and CTSL tables through
' conexion.GrabacionBD. The viewer toggle also copies a file to the user's desktop or deletes it
' there, with the file name chosen from the point-of-sale code. fMostrar puts the form behind a
' director password dialog. strCta, strDir, strPtoVenta and strPwdDirector are shared by these
' methods.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only handed on to the password dialog; these methods write through conexion instead.
    ''' </summary>
    Private objDBConn As OleDbConnection
    Private strCta As String
    Private strDir As String
    ''' <summary>
    ''' Must hold a value before btnActivarVisor_Modificacion runs, because ToUpper is called on it
    ''' there.
    ''' </summary>
    Private strPtoVenta As String
    Private strPwdDirector As String

    ''' <summary>
    ''' Reads Valor after the toggle has changed. Off writes only DirectorPtoVenta.Estado. On also
    ''' sets CTSL.Valor to 1 where PtoVenta equals strCta followed by strDir, so "A" and "B" match
    ''' 'AB'.
    ''' </summary>
    Private Sub btnActivarReservas_Modificacion()
        Dim secuencia As Integer
        If btnActivarReservas.Valor = False Then
            MsgBox("Se dará de baja la License Key para las reservas")
            conexion.GrabacionBD("UPDATE DirectorPtoVenta SET Estado = '" & strCta & strDir & "'")
        Else
            Dim var_activarReservas As Integer
            secuencia = conexion.GrabacionBD("UPDATE DirectorPtoVenta SET Estado = '" & strCta & strDir & "'")
            var_activarReservas = conexion.GrabacionBD("UPDATE CTSL SET Valor = 1 WHERE CTSL.PtoVenta = '" & strCta & strDir & "'")

        End If

    End Sub

    ''' <summary>
    ''' Opens the dialog at this form's Location and Size. Cancel closes this form, and any other
    ''' result shows Panel2 and txtHelp.
    ''' </summary>
    Private Sub fMostrar(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim frmPwd As New frmPwdDirector(objDBConn, strCta, strDir, strPwdDirector, Location, Size)
        Dim dgResult As DialogResult = frmPwd.ShowDialog()
        If (dgResult = Windows.Forms.DialogResult.Cancel) Then
            Me.Close()
        Else
            Me.Panel2.Visible = True
            Me.txtHelp.Visible = True
        End If
    End Sub

    Private Sub btnActivarVisor_Modificacion()

        ' Codes not listed keep this default name; for example, strPtoVenta "40" gives
        ' "VisorDatosUT_EPMR".
        Dim strRuta As String = "VisorDatosUT"
        If strPtoVenta.ToUpper = "38" Then
            strRuta = "VisorDatosUT_CES"
        ElseIf strPtoVenta.ToUpper = "40" Then
            strRuta = "VisorDatosUT_EPMR"
        ElseIf strPtoVenta.ToUpper = "20" Then
            strRuta = "VisorDatosUT_SUENO"
        ElseIf strPtoVenta.ToUpper = "41" Then
            strRuta = "VisorDatosUT_EPMMOP"
        ElseIf strPtoVenta.ToUpper = "59" Then
            strRuta = "VisorDatosUT_BOPDF"
        ElseIf strPtoVenta.ToUpper = "60" Then
            strRuta = "VisorDatosUT_HMT"
        End If

        If btnActivarVisor.Valor = False Then
            ' Deletion errors are swallowed so the EstadoVisor update below still runs.
            If System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & strRuta) Then
                Try
                    Kill(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & strRuta)
                Catch ex As Exception
                End Try
            End If

            conexion.GrabacionBD("UPDATE DirectorPtoVenta SET EstadoVisor = '" & strCta & strDir & "'")


            Dim dis As String
            dis = "La aplicación no funcionará en los equipos que se encuentran Off Line..."
            MsgBox(dis, MsgBoxStyle.Information, "Mensaje de Aviso")

        Else
            Dim mensaje As String
            mensaje = "Si va a activar el visor de datos, se dará de baja ambas licencias, " & strRuta & " y GestorDocumental" & vbCrLf & vbCrLf & vbCrLf & "Desea continuar?  (Sí o No )"
            Dim result As MsgBoxResult = MsgBox(mensaje, MsgBoxStyle.YesNo, "Alerta")

            ' On Yes, EstadoVisor is written and CTSL.Valor is set to 0. The viewer file is copied
            ' from the startup folder only if it exists there.
            If result = MsgBoxResult.Yes Then
                Dim secuencia As Integer
                secuencia = conexion.GrabacionBD("UPDATE DirectorPtoVenta SET EstadoVisor = '" & strCta & strDir & "'")
                conexion.GrabacionBD("UPDATE CTSL SET Valor = 0 WHERE CTSL.PtoVenta = '" & strCta & strDir & "'")

                Dim strAPP As String = System.Windows.Forms.Application.StartupPath & "\" & strRuta
                If System.IO.File.Exists(strAPP) Then
                    FileCopy(strAPP, My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & strRuta)
                End If
            Else
                ' On No, the toggle is switched back off and the desktop copy is removed, with no
                ' database write.
                Me.btnActivarVisor.Valor = False

                If System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & strRuta) Then
                    Try
                        Kill(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & strRuta)
                    Catch ex As Exception
                    End Try
                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns False on any exception, such as a bad path or denied access. The stream is closed at
    ''' once so the empty file is not left open.
    ''' </summary>
    Public Function crearArchivo(nombre As String) As Boolean
        Dim result As Boolean = True
        Try
            Dim fs As FileStream = File.Create(nombre)
            fs.Close()
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

End Class
