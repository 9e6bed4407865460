' Stand-ins for two screens of the suite that are not in this repository: the mail-service setup
' dialog (ServicioCorreos) and the users' permissions screen (PermisosUsuarios). Like
' frm_CambioPWDireccion, each is a plain window that shows it was opened.
Namespace ServicioCorreos
    Public Class FrmAltaServicio
        Inherits Form

        Public Sub New(usuario As String, clave As String, licencia As String, terminal As String, usuarioLogeado As String)
            Sustituto.Preparar(Me, "Alta del servicio de correo")
        End Sub
    End Class
End Namespace

Namespace PermisosUsuarios
    Public Class frmPrincipal
        Inherits Form

        Private Shared abierta As frmPrincipal

        Private Sub New()
            Sustituto.Preparar(Me, "Permisos de usuarios")
        End Sub

        ''' <summary>The one open window, made when there is none.</summary>
        Public Shared Function Instance(host As String, catalogo As String, login As String, grupo As String, clave As String) As frmPrincipal
            If abierta Is Nothing OrElse abierta.IsDisposed Then abierta = New frmPrincipal()
            Return abierta
        End Function
    End Class
End Namespace

Friend Module Sustituto
    ''' <summary>Titles the window, says which screen of the suite it stands in for and gives it a Cerrar button.</summary>
    Friend Sub Preparar(ventana As Form, titulo As String)
        Dim cerrar As New Button With {.Text = "Cerrar", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        AddHandler cerrar.Click, Sub() ventana.Close()
        ventana.Text = titulo
        ventana.ClientSize = New Size(360, 140)
        ventana.Controls.Add(New Label With {.Text = titulo & vbCrLf & "(sustituto: esta pantalla de la suite no está en este repositorio)",
                                             .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        ventana.Controls.Add(cerrar)
        ventana.AcceptButton = cerrar
    End Sub
End Module
