' Lets a user switch cash-register options such as reservations, phone orders and the display on
' or off for one company and user, once a password dialog has been passed at load. Each toggle
' handler reads its button's Valor and passes one or two statements to conexionBD.GrabacionBD.
' Each statement is built by joining looked-up text with strEmpresa and strUsuario. MouseMove
' handlers fill txtHelp with text looked up by index. The shared PermisoCaja reference is reset
' when the form closes.
Imports System.Data.OleDb

Imports A = LineaHorizontal
Imports UtilidadesNet
Imports PermisosUsuarios
Partial Public Class frmPermisosCaja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' btnOnOff toggles: the click handlers branch on their Valor, True or False, to choose which
    ''' statements to write.
    ''' </summary>
    Friend WithEvents btnActivarVisor As Permisos.btnOnOff
    Friend WithEvents btnActivarReservas As Permisos.btnOnOff
    Friend WithEvents bt_saliropciones As System.Windows.Forms.Button
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents btnActivarPTelefonico As Permisos.btnOnOff
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Only passed on to frmPwdDirector at load; the toggles write through conexionBD instead.
    ''' </summary>
    Dim MiConexion As OleDbConnection

    ''' <summary>
    ''' strEmpresa and strUsuario are placed straight between pieces of looked-up text in every
    ''' GrabacionBD call, so their content becomes part of each statement.
    ''' </summary>
    Dim strEmpresa As String
    Dim strUsuario As String
    Dim strPwdDirector As String

    ''' <summary>
    ''' Upper-cased in btnActivarVisor_Click, so it must not be Nothing when that handler runs.
    ''' </summary>
    Dim peticion As String

    ''' <summary>
    ''' Shared across all instances and set back to Nothing in FormClosing.
    ''' </summary>
    Private Shared PermisoCaja As frmPermisosCaja
    Dim conexionBD As ConexionNet


    ''' <summary>
    ''' Each MouseMove handler overwrites txtHelp with the text at a fixed index, so the help shows
    ''' the last control the pointer crossed.
    ''' </summary>
    Private Sub btnACRemProvCont_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(14630)
    End Sub

    Private Sub btnLiquid_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(15248)
    End Sub

    Private Sub btnModPrecio_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(15782)
    End Sub

    Private Sub btnCobros_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(16306)
    End Sub

    Private Sub btnModifPrecio_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(16427)
    End Sub

    Private Sub btnTarjetas_MouseMove(sender As Object, e As MouseEventArgs)
        ' Clears the help rather than showing a lookup.
        txtHelp.Text = ""
    End Sub

    Private Sub btnSiguiente_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(16554)
    End Sub

    ''' <summary>
    ''' Any change in visibility is undone by forcing the button visible again.
    ''' </summary>
    Private Sub bt_saliropciones_VisibleChanged(sender As Object, e As EventArgs)
        bt_saliropciones.Visible = True
    End Sub

    Private Sub frmPermisosCaja_FormClosing(sender As Object, e As FormClosingEventArgs)
        PermisoCaja = Nothing
    End Sub

    Private Sub btnRecuento_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(17292)
    End Sub

    Private Sub btnInforme_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = LineaHorizontal.L.LineaHorizontal(17548)
    End Sub

    ''' <summary>
    ''' When Valor is False, shows a message, then writes one statement. Otherwise it writes that
    ''' same statement, then a second one built from other text.
    ''' </summary>
    Private Sub btnActivarPTelefonico_Click()
        If btnActivarPTelefonico.Valor = False Then

            Dim res As MsgBoxResult = MsgBox(LineaHorizontal.L.LineaHorizontal(17696))

            conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(17902) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))
        Else


            conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(17902) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))
            Dim intSalir As Integer = conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(18060) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(10663))
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as the phone toggle: False shows a message and writes one statement; True
    ''' writes two.
    ''' </summary>
    Private Sub btnActivarReservas_Click()

        If btnActivarReservas.Valor = False Then

            MsgBox(LineaHorizontal.L.LineaHorizontal(18238))

            conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(18446) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))
        Else

            Dim intSalir As Integer = conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(18446) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))
            conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(18600) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(10663))
        End If
    End Sub

    ''' <summary>
    ''' Modal password check that uses this form's Location and Size. Cancel closes the form at
    ''' once, and any other result reveals Panel2 and txtHelp.
    ''' </summary>
    Private Sub frmPermisosCaja_Load(sender As Object, e As EventArgs)

        Dim frmPwd As New frmPwdDirector(MiConexion, strEmpresa, strUsuario, strPwdDirector, Location, Size)
        Dim dgResult As DialogResult = frmPwd.ShowDialog()


        If dgResult = Windows.Forms.DialogResult.Cancel Then
            Me.Close()
        Else
            Panel2.Visible = True
            txtHelp.Visible = True
        End If

    End Sub

    Private Sub btnActivarVisor_Click()

        ' Starts from a default text, then takes a different one if peticion, upper-cased, matches
        ' one of six looked-up cases. With no match, the default stays.
        Dim strUsuario1 As String = LineaHorizontal.L.LineaHorizontal(18774)

        Select Case peticion.ToUpper
            Case LineaHorizontal.L.LineaHorizontal(18821)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(18848)
            Case LineaHorizontal.L.LineaHorizontal(18891)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(18922)
            Case LineaHorizontal.L.LineaHorizontal(18961)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(18978)
            Case LineaHorizontal.L.LineaHorizontal(19021)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(19042)
            Case LineaHorizontal.L.LineaHorizontal(19081)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(19094)
            Case LineaHorizontal.L.LineaHorizontal(19133)
                strUsuario1 = LineaHorizontal.L.LineaHorizontal(19156)
        End Select

        ' False writes one statement, then shows an information box. True asks a Yes/No question
        ' first.
        If btnActivarVisor.Valor = False Then

            conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(19198) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))

            Dim txtMsj As String = LineaHorizontal.L.LineaHorizontal(33627)

            Dim res3 As MsgBoxResult

            res3 = MsgBox(txtMsj, MsgBoxStyle.Information, LineaHorizontal.L.LineaHorizontal(19512))


        Else
            Dim str2 As String = LineaHorizontal.L.LineaHorizontal(33746)
            Dim opcion As MsgBoxResult = MsgBox(str2, MsgBoxStyle.YesNo, LineaHorizontal.L.LineaHorizontal(19961))
            If opcion = MsgBoxResult.Yes Then
                ' Only on Yes are both statements written, in this order.
                Dim anulado1 As Integer = conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(19198) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(6681))
                Dim anulado2 As Integer = conexionBD.GrabacionBD(LineaHorizontal.L.LineaHorizontal(20018) & strEmpresa & strUsuario & LineaHorizontal.L.LineaHorizontal(10663))
            Else
                ' On No the toggle is set back to False, so the button no longer shows the option
                ' as on.
                btnActivarVisor.Valor = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the file, or empties it if it already exists, and closes it at once. Any exception,
    ''' such as a bad path or denied access, gives False instead of being raised.
    ''' </summary>
    Function crearArchivo(ByVal nombre As String) As Boolean
        Dim archivo As IO.FileStream
        Dim resultado As Boolean = True
        Try
            archivo = IO.File.Create(nombre)
            archivo.Close()
        Catch ex As Exception
            resultado = False
        End Try

        Return resultado
    End Function
End Class
