''' <summary>
''' The director's password dialog. It opens over the caller's area and returns OK only when the
''' typed password equals the fourth value it was given, and never when that value is empty (the
''' suite's licence code, M_Licencia, is not in this program); a wrong one may be typed again, and
''' Cancelar returns Cancel. The first three values say where the caller stands and are not used.
''' </summary>
Public Class frmPwdDirector
    Inherits Form

    Private ReadOnly clave As String
    Friend WithEvents txtPassword As New TextBox With {.PasswordChar = "*"c, .Location = New Point(20, 40), .Width = 260}
    Friend WithEvents lblMensaje As New Label With {.Text = "Contraseña de dirección", .Location = New Point(20, 12), .AutoSize = True}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Location = New Point(100, 80)}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Location = New Point(190, 80), .DialogResult = DialogResult.Cancel}

    Public Sub New(origen As Object, cuenta As String, usuario As String, clave As String, ubicacion As Point, tamano As Size)
        Me.clave = clave
        Text = "Dirección"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(300, 120)
        StartPosition = FormStartPosition.Manual
        Location = New Point(ubicacion.X + (tamano.Width - Width) \ 2, ubicacion.Y + (tamano.Height - Height) \ 2)
        Controls.AddRange({lblMensaje, txtPassword, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If clave <> "" AndAlso txtPassword.Text = clave Then
            DialogResult = DialogResult.OK
        Else
            lblMensaje.Text = "Contraseña incorrecta, inténtelo de nuevo"
            txtPassword.Clear()
            txtPassword.Focus()
        End If
    End Sub
End Class
