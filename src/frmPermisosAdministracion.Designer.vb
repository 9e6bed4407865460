Imports System.Data.OleDb

Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMinutos As System.Windows.Forms.Label
    Friend WithEvents bt_saliropciones As System.Windows.Forms.Button
    Friend WithEvents btnAtras As System.Windows.Forms.Button
    Friend WithEvents btnDireccionpwd As System.Windows.Forms.Button
    Friend WithEvents btnPedirPwdCajetinFormula As btnOnOff

    ''' <summary>
    ''' What the caller hands in: the administration database and colours, who is working, and the
    ''' point of sale with its director password.
    ''' </summary>
    Public Sub New(BD As OleDbConnection, objColorear As UtilidadesNet.ColorearNet, nombre As String, idUsuario As String, idGrupo As String,
                   objDBConn As OleDbConnection, strCta As String, strDir As String, strPtoVenta As String, strPwdDirector As String)
        Me.BD = BD
        Me.objColorear = objColorear
        _Nombre = nombre
        _idUsuario = idUsuario
        _IdGrupo = idGrupo
        Me.objDBConn = objDBConn
        Me.strCta = strCta
        Me.strDir = strDir
        Me.strPtoVenta = strPtoVenta
        Me.strPwdDirector = strPwdDirector
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Panel3 = New Panel With {.Dock = DockStyle.Top, .Height = 50, .Name = "Panel3"}
        Panel2 = New Panel With {.Dock = DockStyle.Fill, .Visible = False, .AutoScroll = True, .Name = "Panel2"}
        txtHelp = New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .ReadOnly = True, .Height = 60, .Visible = False, .Name = "txtHelp"}
        btnAtras = New Button With {.Text = "Atrás", .Location = New Point(10, 10), .Size = New Size(90, 30), .Name = "btnAtras"}
        btnDireccionpwd = New Button With {.Text = "Contraseña de dirección", .Location = New Point(110, 10), .Size = New Size(180, 30), .Name = "btnDireccionpwd"}
        bt_saliropciones = New Button With {.Text = "Salir de opciones", .Location = New Point(300, 10), .Size = New Size(150, 30), .Visible = False, .Name = "bt_saliropciones"}
        For Each boton In {btnAtras, btnDireccionpwd, bt_saliropciones}
            boton.BackColor = SystemColors.Control
        Next
        Panel3.Controls.AddRange({btnAtras, btnDireccionpwd, bt_saliropciones,
                                  New Label With {.Text = "Permisos de administración", .ForeColor = Color.White, .AutoSize = True, .Location = New Point(470, 16)}})

        lblPTelefonico = New Label With {.Name = "lblPTelefonico"}
        lblPReservas = New Label With {.Name = "lblPReservas"}
        lblEmpleadosEnviarCocina = New Label With {.Name = "lblEmpleadosEnviarCocina"}
        lblPrecioTipoVenta = New Label With {.Name = "lblPrecioTipoVenta"}
        Label13 = New Label With {.Name = "Label13"}

        ' Entry and exit.
        bt_pedirempleado = Opcion(Panel2, "bt_pedirempleado", "Pedir empleado al entrar y salir", 0, 0)
        bt_pedircontrasena = Opcion(Panel2, "bt_pedircontrasena", "Pedir contraseña al entrar y salir", 0, 1)
        btnPedirPwdEntrar = Opcion(Panel2, "btnPedirPwdEntrar", "Pedir contraseña para entrar", 0, 2)
        btnPedirPwdEmpEntrar = Opcion(Panel2, "btnPedirPwdEmpEntrar", "Pedir contraseña al empleado al entrar", 0, 3)
        btnActivarPwdCajetin = Opcion(Panel2, "btnActivarPwdCajetin", "Pedir contraseña en la venta", 0, 4)
        btnPedirClaveGerencia = Opcion(Panel2, "btnPedirClaveGerencia", "Pedir clave de gerencia en ajustes", 0, 5)
        btnPedirEmpleadoCaja = Opcion(Panel2, "btnPedirEmpleadoCaja", "Pedir empleado en caja (cambio de PVP)", 0, 6)
        bt_utilizarsalones = Opcion(Panel2, "bt_utilizarsalones", "Pedir contraseña en mesas (salones)", 0, 7)
        btnPedirPwdCajetinFormula = Opcion(Panel2, "btnPedirPwdCajetinFormula", "Permisos de usuarios", 0, 8)
        btnPedirEmpleadoInactividad = Opcion(Panel2, "btnPedirEmpleadoInactividad", "Pedir empleado tras inactividad (minutos)", 0, 9)
        TrackBarMinutos = New TrackBar With {.Minimum = 1, .Maximum = 9, .Value = 1, .Location = New Point(10, 372), .Width = 230, .Name = "TrackBarMinutos"}
        lblMinutos = New Label With {.Text = "20", .Location = New Point(250, 376), .AutoSize = True, .Name = "lblMinutos"}
        Panel2.Controls.AddRange({TrackBarMinutos, lblMinutos})

        ' Cash closing, mail, reservations and licences.
        btnCierrecaja = Opcion(Panel2, "btnCierrecaja", "Cierre de caja", 1, 0)
        btnCierreCiegoParcial = Opcion(Panel2, "btnCierreCiegoParcial", "Cierre ciego parcial", 1, 1)
        btnCierreTotalizado = Opcion(Panel2, "btnCierreTotalizado", "Cierre totalizado", 1, 2)
        BtnCortePrograma = Opcion(Panel2, "BtnCortePrograma", "Corte programado a medianoche", 1, 3)
        btnEmailcierre = Opcion(Panel2, "btnEmailcierre", "Enviar correo en el cierre", 1, 4)
        btnConfirmacionReserva = Opcion(Panel2, "btnConfirmacionReserva", "Confirmar reservas con contraseña", 1, 5)
        btnActivarPropina = Opcion(Panel2, "btnActivarPropina", "Activar propinas", 1, 6)
        btnActivarPTelefonico = Opcion(Panel2, "btnActivarPTelefonico", "Pedir empleado en pedidos telefónicos", 1, 7, lblPTelefonico)
        btnActivarReservas = Opcion(Panel2, "btnActivarReservas", "Licencia de reservas", 1, 8, lblPReservas)
        btnActivarVisor = Opcion(Panel2, "btnActivarVisor", "Licencia del visor de datos", 1, 9)

        ' Prices, kitchen and print modes.
        btnPrecioSalon = Opcion(Panel2, "btnPrecioSalon", "Precios por salón", 2, 0)
        btnPrecioterminal = Opcion(Panel2, "btnPrecioterminal", "Precios por terminal", 2, 1)
        btnPrecioTipoVenta = Opcion(Panel2, "btnPrecioTipoVenta", "Precios según tipo de venta", 2, 2, lblPrecioTipoVenta)
        btnPedirClavePrecio = Opcion(Panel2, "btnPedirClavePrecio", "Pedir clave al cambiar precios", 2, 3)
        btnEmpleadosEnviarCocina = Opcion(Panel2, "btnEmpleadosEnviarCocina", "Empleados envían a cocina", 2, 4, lblEmpleadosEnviarCocina)
        btnDespuesImprimir = Opcion(Panel2, "btnDespuesImprimir", "Pedir empleado después de imprimir", 2, 5)
        btnTicket1 = New Button : btnTicket2 = New Button : btnTicket3 = New Button
        btnPreticket1 = New Button : btnPreticket2 = New Button : btnPreticket3 = New Button
        btnCocina1 = New Button : btnCocina2 = New Button : btnCocina3 = New Button
        Modos(Panel2, "Ticket", New Label, 6, btnTicket1, btnTicket2, btnTicket3)
        Modos(Panel2, "Preticket", New Label, 7, btnPreticket1, btnPreticket2, btnPreticket3)
        Modos(Panel2, "Cocina", Label13, 8, btnCocina1, btnCocina2, btnCocina3)

        Name = "frmPermisosAdministracion"
        Text = "Permisos de administración"
        ClientSize = New Size(1010, 560)
        Controls.AddRange({Panel2, txtHelp, Panel3})

        AddHandler Load, AddressOf frmPermisosAdministracion_Load
        AddHandler Shown, AddressOf fMostrar
        AddHandler FormClosing, AddressOf frmPermisosAdministracion_FormClosing
        AddHandler Click, AddressOf frmPermisosAdministracion_Click
        AddHandler btnAtras.Click, AddressOf btnAtras_Click
        AddHandler btnDireccionpwd.Click, AddressOf btnDireccionpwd_Click
        AddHandler TrackBarMinutos.ValueChanged, AddressOf TrackBarMinutos_ValueChanged
        For Each boton In {btnTicket1, btnTicket2, btnTicket3}
            AddHandler boton.MouseEnter, AddressOf btnTicket_MouseEnter
        Next
        For Each boton In {btnPreticket1, btnPreticket2, btnPreticket3}
            AddHandler boton.MouseEnter, AddressOf btnPreticket_MouseEnter
        Next

        AddHandler bt_utilizarsalones.ValorCambiado, AddressOf btn_utilizarsalones_ValorCambiado
        AddHandler bt_pedirempleado.ValorCambiado, AddressOf bt_pedirempleado_ValorCambiado
        AddHandler bt_pedircontrasena.ValorCambiado, AddressOf bt_pedircontrasena_ValorCambiado
        AddHandler btnPedirPwdEntrar.ValorCambiado, AddressOf btnPedirPwdEntrar_ValorCambiado
        ' AddressOf would take the empty BtnActivarPwdCajetin_ValorCambiado(sender, e); the one that saves takes no arguments.
        AddHandler btnActivarPwdCajetin.ValorCambiado, Sub() btnActivarPwdCajetin_ValorCambiado()
        AddHandler btnPedirClaveGerencia.ValorCambiado, AddressOf btnPedirClaveGerencia_ValorCambiado
        AddHandler btnPedirEmpleadoCaja.ValorCambiado, AddressOf btnPedirEmpleadoCaja_ValorCambiado
        AddHandler btnCierrecaja.ValorCambiado, AddressOf btnCierrecaja_ValorCambiado
        AddHandler btnEmailcierre.ValorCambiado, AddressOf btnEmailcierre_ValorCambiado
        AddHandler btnConfirmacionReserva.ValorCambiado, AddressOf btnConfirmacionReserva_ValorCambiado
        AddHandler btnPedirPwdCajetinFormula.ValorCambiado, AddressOf btnPedirPwdCajetinFormula_ValorCambiado
        AddHandler btnActivarPropina.ValorCambiado, AddressOf btnActivarPropina_ValorCambiado
        AddHandler btnPedirEmpleadoInactividad.ValorCambiado, AddressOf btnPedirEmpleadoInactividad_ValorCambiado
        AddHandler btnActivarPTelefonico.ValorCambiado, AddressOf btnActivarPTelefonico_ValorCambiado
        AddHandler btnActivarReservas.ValorCambiado, AddressOf btnActivarReservas_Modificacion
        AddHandler btnActivarVisor.ValorCambiado, AddressOf btnActivarVisor_Modificacion
        AddHandler btnCierreTotalizado.ValorCambiado, AddressOf btnCierreTotalizado_Click
        AddHandler BtnCortePrograma.ValorCambiado, AddressOf BtnCortePrograma_Click
        AddHandler btnCierreCiegoParcial.ValorCambiado, AddressOf btnCierreCiegoParcial_Click
        AddHandler btnPrecioSalon.ValorCambiado, AddressOf btnPrecioSalon_Click
        AddHandler btnPrecioterminal.ValorCambiado, AddressOf btnPrecioterminal_Click
        AddHandler btnPrecioTipoVenta.ValorCambiado, AddressOf btnPrecioTipoVenta_Click
        AddHandler btnPedirClavePrecio.ValorCambiado, AddressOf btnPedirClavePrecio_Click
        AddHandler btnEmpleadosEnviarCocina.ValorCambiado, AddressOf btnEmpleadosEnviarCocina_Click
        AddHandler btnDespuesImprimir.ValorCambiado, AddressOf btnDespuesImprimir_Click

        ' Help: MouseMove passes the MouseEventArgs that these handlers take.
        AddHandler btnTicket1.MouseMove, AddressOf btnTicket1_MouseHover
        AddHandler btnPreticket1.MouseMove, AddressOf btnPreticket1_MouseHover
        AddHandler btnConfirmacionReserva.MouseMove, AddressOf btnConfirmacionReserva_MouseEnter
        AddHandler btnPedirPwdCajetinFormula.MouseMove, AddressOf btnPedirPwdCajetinFormula_MouseEnter
        AddHandler btnActivarPwdCajetin.MouseMove, AddressOf btnActivarPwdCajetin_MouseEnter
        AddHandler btnActivarPwdCajetin.MouseLeave, Sub(sender, e) btnActivarPwdCajetin_MouseLeave(sender, Nothing)
        AddHandler btnPedirClaveGerencia.MouseMove, AddressOf btnPedirClaveGerencia_MouseEnter
        AddHandler btnEmailcierre.MouseMove, AddressOf btnEmailcierre_MouseEnter
        AddHandler btnCierreCiegoParcial.MouseMove, AddressOf btnCierreCiegoParcial_MouseEnter
        AddHandler btnCierreCiegoParcial.MouseMove, AddressOf btnCierreCiegoParcial_MouseMove
        AddHandler btnCierrecaja.MouseMove, AddressOf btnCierrecaja_MouseEnter
        AddHandler btnPedirEmpleadoCaja.MouseMove, AddressOf btnPedirEmpleadoCaja_MouseEnter
        AddHandler btnPedirPwdEntrar.MouseMove, AddressOf btnPedirPwdEntrar_MouseEnter
        AddHandler btnActivarPTelefonico.MouseMove, AddressOf btnActivarPTelefonico_MouseEnter
        AddHandler btnActivarPropina.MouseMove, AddressOf btnActivarPropina_MouseEnter
        AddHandler btnCierreTotalizado.MouseMove, AddressOf btnCierreTotalizado_MouseEnter
        AddHandler BtnCortePrograma.MouseMove, AddressOf BtnCortePrograma_Enter
        AddHandler btnPrecioterminal.MouseMove, AddressOf btnPrecioterminal_MouseMove
        AddHandler btnPrecioSalon.MouseMove, AddressOf btnPrecioSalon_MouseMove
        AddHandler btnPedirClavePrecio.MouseMove, AddressOf btnPedirClavePrecio_MouseMove
        AddHandler btnEmpleadosEnviarCocina.MouseMove, AddressOf btnEmpleadosEnviarCocina_MouseMove
        AddHandler btnDespuesImprimir.MouseMove, AddressOf btnDespuesImprimir_MouseMove
        AddHandler btnPrecioTipoVenta.MouseMove, AddressOf btnPrecioTipoVenta_MouseMove
    End Sub
End Class
