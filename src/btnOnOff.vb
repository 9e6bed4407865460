''' <summary>
''' The on/off switch of every option. A user's click flips Valor and then raises ValorCambiado;
''' setting Valor from code only shows it.
''' </summary>
Public Class btnOnOff
    Inherits Button

    Private _valor As Boolean

    Public Event ValorCambiado(sender As Object, e As EventArgs)

    Public Sub New()
        FlatStyle = FlatStyle.Flat
        ForeColor = Color.White
        Font = New Font(Font, FontStyle.Bold)
        Size = New Size(70, 28)
        Valor = False
    End Sub

    Public Property Valor As Boolean
        Get
            Return _valor
        End Get
        Set(value As Boolean)
            _valor = value
            Text = If(value, "ON", "OFF")
            BackColor = If(value, Color.SeaGreen, Color.Gray)
        End Set
    End Property

    Protected Overrides Sub OnClick(e As EventArgs)
        Valor = Not Valor
        MyBase.OnClick(e)
        RaiseEvent ValorCambiado(Me, e)
    End Sub
End Class
