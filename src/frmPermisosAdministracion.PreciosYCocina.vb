' Records permission settings from the administration form's toggle buttons and shows help text
' for them. Each click handler reads the button's Valor and passes the string form of one or more
' enumPermisos members to conexion.GrabacionBD. When Valor is True, it also records related keys,
' and for the price and close groups it sets other buttons' Valor to False. The three kitchen
' buttons act as one choice, highlighted by color, and the clicked button's caption becomes part
' of the stored key. All mouse-move handlers write into the shared txtHelp box.
Imports UtilidadesNet
Imports Configuracion.Configuracion
Imports ServicioCorreos.ServicioCorreos
Imports PermisosUsuarios.PermisosUsuarios


Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared help box: every MouseMove handler here replaces its whole text, so it holds only the
    ''' help key of the control hovered last.
    ''' </summary>
    Friend WithEvents txtHelp As TextBox

#Region "Fichar en botones"
    ''' <summary>
    ''' With Valor False only the CierreCiegoParcial key is recorded; with Valor True,
    ''' vuelve_a_seleccion and CierreAperturaSesiones are recorded too and btnCierrecaja's Valor is
    ''' set to False.
    ''' </summary>
    Private Sub btnCierreCiegoParcial_Click()
        If btnCierreCiegoParcial.Valor = False Then
            'GRABAMOS EN LA BD EL CAMBIO
            conexion.GrabacionBD(enumPermisos.CierreCiegoParcial.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.CierreCiegoParcial.ToString())
            conexion.GrabacionBD(enumPermisos.vuelve_a_seleccion.ToString())
            btnCierrecaja.Valor = False
            conexion.GrabacionBD(enumPermisos.CierreAperturaSesiones.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Shows the string form of the matching help member of enumPermisos; the same pattern repeats
    ''' for each help handler below.
    ''' </summary>
    Private Sub btnCierreCiegoParcial_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpCierreCiegoParcial.ToString()
    End Sub

    Private Sub btnPrecioSalon_Click()
        ' Salon, terminal and sale-type pricing form one group: with Valor True the salon key is
        ' recorded, btnPrecioterminal and btnPrecioTipoVenta are set to False, and their keys are
        ' recorded as well.
        If btnPrecioSalon.Valor = False Then
            'GRABAMOS EN LA BD EL CAMBIO
            conexion.GrabacionBD(enumPermisos.precio_salon.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.precio_salon.ToString())
            conexion.GrabacionBD(enumPermisos.precio_terminal.ToString())
            btnPrecioterminal.Valor = False

            conexion.GrabacionBD(enumPermisos.precio_terminal.ToString())
            btnPrecioTipoVenta.Valor = False
            conexion.GrabacionBD(enumPermisos.precio_terminal_tipo_venta.ToString())
        End If
    End Sub

    Private Sub btnPrecioterminal_Click()
        ' Terminal-side counterpart of btnPrecioSalon_Click: with Valor True it sets
        ' btnPrecioSalon and btnPrecioTipoVenta to False and also records
        ' precio_salon_restaurante, a key the salon handler does not send.
        If btnPrecioterminal.Valor = False Then
            'GRABAMOS EN LA BD EL CAMBIO
            conexion.GrabacionBD(enumPermisos.precio_terminal.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.precio_terminal.ToString())
            conexion.GrabacionBD(enumPermisos.precio_salon_restaurante.ToString())
            btnPrecioSalon.Valor = False
            conexion.GrabacionBD(enumPermisos.precio_salon.ToString())
            btnPrecioTipoVenta.Valor = False
            conexion.GrabacionBD(enumPermisos.precio_terminal_tipo_venta.ToString())
        End If
    End Sub

    Private Sub btnPrecioterminal_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpPrecioTerminal.ToString()
    End Sub

    Private Sub btnPrecioSalon_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpPrecioSalon.ToString()
    End Sub

    Private Sub btnPedirClavePrecio_Click()
        ' With Valor True the clavePrecio key is recorded after pedir_clave_precio; no other
        ' button is changed.
        If btnPedirClavePrecio.Valor = False Then
            conexion.GrabacionBD(enumPermisos.pedir_clave_precio.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.pedir_clave_precio.ToString())
            conexion.GrabacionBD(enumPermisos.clavePrecio.ToString())
        End If
    End Sub

    Private Sub btnPedirClavePrecio_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpPedirClavePrecio.ToString()
    End Sub

    Private Sub btnEmpleadosEnviarCocina_Click()
        ' With Valor True, EmpleadosRestEnviarCocina is recorded after EmpleadosEnviarCocina.
        If btnEmpleadosEnviarCocina.Valor = False Then
            conexion.GrabacionBD(enumPermisos.EmpleadosEnviarCocina.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.EmpleadosEnviarCocina.ToString())
            conexion.GrabacionBD(enumPermisos.EmpleadosRestEnviarCocina.ToString())
        End If
    End Sub

    Private Sub btnEmpleadosEnviarCocina_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpEmpleadosEnviarCocina.ToString()
    End Sub

    Private Sub btnDespuesImprimir_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpDespuesImprimir.ToString()
    End Sub

    ''' <summary>
    ''' All three kitchen buttons are reset to the background color and only the clicked one gets
    ''' the focus color, so exactly one appears selected. sender is used late-bound, so it must
    ''' expose BackColor and Text.
    ''' </summary>
    Private Sub btnCocina1_Click(sender As Object, e As EventArgs) Handles btnCocina1.Click, btnCocina2.Click, btnCocina3.Click
        '(3) BOTONES DE COCINA
        btnCocina1.BackColor = objColorear.ObtenercolorFondoBoton
        btnCocina2.BackColor = objColorear.ObtenercolorFondoBoton
        btnCocina3.BackColor = objColorear.ObtenercolorFondoBoton
        sender.BackColor = objColorear.ObtenerColor_Foco

        'GRABAMOS EN LA BD EL CAMBIO
        conexion.GrabacionBD(enumPermisos.display_cocina_limite.ToString())
        ' display_cocina_limite is recorded first on every click. The second key wraps the
        ' caption: if sender.Text is "2", the string is valor_cocina's text, then "2", then
        ' valor_cocina_fin's text.
        conexion.GrabacionBD(enumPermisos.valor_cocina.ToString() & sender.Text & enumPermisos.valor_cocina_fin.ToString())
    End Sub

    ''' <summary>
    ''' One help text serves btnCocina1, btnCocina2 and Label13.
    ''' </summary>
    Private Sub btnCocina1_MouseMove(sender As Object, e As MouseEventArgs) Handles btnCocina2.MouseMove, btnCocina1.MouseMove, Label13.MouseMove
        txtHelp.Text = enumPermisos.helpCocina.ToString()
    End Sub

    Private Sub btnDespuesImprimir_Click()
        ' With Valor True, Despues_Tienda is recorded after Despues_Imprimir.
        If btnDespuesImprimir.Valor = False Then
            conexion.GrabacionBD(enumPermisos.Despues_Imprimir.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.Despues_Imprimir.ToString())
            conexion.GrabacionBD(enumPermisos.Despues_Tienda.ToString())
        End If

    End Sub

    Private Sub btnPrecioTipoVenta_Click()
        ' In the True branch, the salon and terminal buttons are set to False and their keys are
        ' recorded, and PrecioAntesDeCobrar is recorded alongside this button's own key.
        If btnPrecioTipoVenta.Valor = False Then
            conexion.GrabacionBD(enumPermisos.precio_terminal_tipo_venta.ToString())
        Else
            conexion.GrabacionBD(enumPermisos.precio_salon.ToString())
            btnPrecioSalon.Valor = False
            conexion.GrabacionBD(enumPermisos.precio_terminal_tipo_venta.ToString())
            conexion.GrabacionBD(enumPermisos.PrecioAntesDeCobrar.ToString())
            btnPrecioterminal.Valor = False
            conexion.GrabacionBD(enumPermisos.precio_terminal.ToString())
        End If
    End Sub

    Private Sub btnPrecioTipoVenta_MouseMove(sender As Object, e As MouseEventArgs)
        txtHelp.Text = enumPermisos.helpPrecioTipoVenta.ToString()
    End Sub

#End Region


End Class
