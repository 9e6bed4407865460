Imports System.Data.OleDb

Partial Public Class frmPermisosCaja
    Inherits System.Windows.Forms.Form

    Friend WithEvents bt_utilizarsalones As btnOnOff
    Friend WithEvents btnPedirPwdEmpEntrar As btnOnOff
    Friend WithEvents btnConfirmacionReserva As btnOnOff
    Friend WithEvents BtnOnOffComensales As btnOnOff
    Friend WithEvents BtnOnOffVentasSinStock As btnOnOff
    Friend WithEvents BtnOnOffNroPedido As btnOnOff
    Friend WithEvents BtnOnOffMostrarImporteComensal As btnOnOff
    Friend WithEvents BtnOnOffLineaXproducto As btnOnOff
    Friend WithEvents BtnOnOffSepararTicketCocina As btnOnOff
    Friend WithEvents BtnOnOffOrdenarPosicion As btnOnOff
    Friend WithEvents BtnOnOffOrdenarNombre As btnOnOff
    Friend WithEvents btnTicket1 As Button
    Friend WithEvents btnTicket2 As Button
    Friend WithEvents btnTicket3 As Button
    Friend WithEvents btnPreticket1 As Button
    Friend WithEvents btnPreticket2 As Button
    Friend WithEvents btnPreticket3 As Button
    Friend WithEvents btnCocina1 As Button
    Friend WithEvents btnCocina2 As Button
    Friend WithEvents btnCocina3 As Button
    Friend WithEvents btnBarra1 As Button
    Friend WithEvents btnBarra2 As Button
    Friend WithEvents btnBarra3 As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnAceptarPermisosCaja As Button
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnPwdDirector As Button
    Friend WithEvents CambioPwdDireccion As Button
    Friend WithEvents btnMeterArticulos As Button

    ''' <summary>What the caller hands in: the cash-register database, the company, the user, the director's password and the point of sale.</summary>
    Public Sub New(MiConexion As OleDbConnection, strEmpresa As String, strUsuario As String, strPwdDirector As String, peticion As String)
        Me.MiConexion = MiConexion
        Me.strEmpresa = strEmpresa
        Me.strUsuario = strUsuario
        Me.strPwdDirector = strPwdDirector
        Me.peticion = peticion
        conexionBD = New UtilidadesNet.ConexionNet(MiConexion)
        PermisoCaja = Me
        InitializeComponent()
        TraducirFormulario()
        CargarDatosPermisosEmpleados()
    End Sub

    Private Sub InitializeComponent()
        Panel2 = New Panel With {.Dock = DockStyle.Fill, .Visible = False, .AutoScroll = True, .Name = "Panel2"}
        txtHelp = New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .ReadOnly = True, .Height = 60, .Visible = False, .Name = "txtHelp"}
        bt_saliropciones = New Button With {.Text = "Salir de opciones", .Dock = DockStyle.Top, .Height = 30, .Name = "bt_saliropciones"}

        ' The cash register and its licences.
        bt_utilizarsalones = Opcion(Panel2, "bt_utilizarsalones", "Utilizar salones en esta TPV", 0, 0)
        btnPedirPwdEmpEntrar = Opcion(Panel2, "btnPedirPwdEmpEntrar", "Pedir contraseña al empleado al entrar", 0, 1)
        btnConfirmacionReserva = Opcion(Panel2, "btnConfirmacionReserva", "Confirmar reservas", 0, 2)
        BtnCortePrograma = Opcion(Panel2, "BtnCortePrograma", "Corte programado", 0, 3)
        btnActivarPTelefonico = Opcion(Panel2, "btnActivarPTelefonico", "Pedido telefónico", 0, 4)
        btnActivarReservas = Opcion(Panel2, "btnActivarReservas", "Reservas", 0, 5)
        btnActivarVisor = Opcion(Panel2, "btnActivarVisor", "Visor de datos", 0, 6)

        ' Sales and kitchen.
        BtnOnOffComensales = Opcion(Panel2, "BtnOnOffComensales", "Pedir comensales", 1, 0)
        BtnOnOffVentasSinStock = Opcion(Panel2, "BtnOnOffVentasSinStock", "Vender sin stock", 1, 1)
        BtnOnOffNroPedido = Opcion(Panel2, "BtnOnOffNroPedido", "Número de pedido en el táctil", 1, 2)
        BtnOnOffMostrarImporteComensal = Opcion(Panel2, "BtnOnOffMostrarImporteComensal", "Mostrar importe por comensal", 1, 3)
        BtnOnOffLineaXproducto = Opcion(Panel2, "BtnOnOffLineaXproducto", "Una línea por producto", 1, 4)
        BtnOnOffSepararTicketCocina = Opcion(Panel2, "BtnOnOffSepararTicketCocina", "Separar ticket de cocina", 1, 5)
        BtnOnOffOrdenarPosicion = Opcion(Panel2, "BtnOnOffOrdenarPosicion", "Ordenar por posición de sección", 1, 6)
        BtnOnOffOrdenarNombre = Opcion(Panel2, "BtnOnOffOrdenarNombre", "Ordenar por nombre de sección", 1, 7)

        ' Print modes and actions.
        btnTicket1 = New Button : btnTicket2 = New Button : btnTicket3 = New Button
        btnPreticket1 = New Button : btnPreticket2 = New Button : btnPreticket3 = New Button
        btnCocina1 = New Button : btnCocina2 = New Button : btnCocina3 = New Button
        btnBarra1 = New Button : btnBarra2 = New Button : btnBarra3 = New Button
        Modos(Panel2, "Ticket", New Label, 0, btnTicket1, btnTicket2, btnTicket3)
        Modos(Panel2, "Preticket", New Label, 1, btnPreticket1, btnPreticket2, btnPreticket3)
        Modos(Panel2, "Cocina", New Label, 2, btnCocina1, btnCocina2, btnCocina3)
        Modos(Panel2, "Barra", New Label, 3, btnBarra1, btnBarra2, btnBarra3)
        btnAceptar = New Button With {.Text = "Guardar salones", .Name = "btnAceptar"}
        btnAceptarPermisosCaja = New Button With {.Text = "Guardar confirmación de reservas", .Name = "btnAceptarPermisosCaja"}
        btnPwdDirector = New Button With {.Text = "Permisos de usuarios", .Name = "btnPwdDirector"}
        CambioPwdDireccion = New Button With {.Text = "Contraseña de dirección", .Name = "CambioPwdDireccion"}
        btnMeterArticulos = New Button With {.Text = "Base de datos de productos", .Name = "btnMeterArticulos"}
        btnCancelar = New Button With {.Text = "Cancelar", .Name = "btnCancelar"}
        Dim fila = 4
        For Each boton In {btnAceptar, btnAceptarPermisosCaja, btnPwdDirector, CambioPwdDireccion, btnMeterArticulos, btnCancelar}
            boton.Location = New Point(680, 10 + fila * 36)
            boton.Size = New Size(250, 30)
            Panel2.Controls.Add(boton)
            fila += 1
        Next

        Name = "frmPermisosCaja"
        Text = "Permisos de caja"
        ClientSize = New Size(1010, 470)
        Controls.AddRange({Panel2, txtHelp, bt_saliropciones})

        AddHandler Load, AddressOf frmPermisosCaja_Load
        AddHandler FormClosing, AddressOf frmPermisosCaja_FormClosing
        AddHandler bt_saliropciones.VisibleChanged, AddressOf bt_saliropciones_VisibleChanged
        AddHandler btnAceptar.Click, AddressOf btnAceptar_Click
        AddHandler btnAceptarPermisosCaja.Click, AddressOf btnAceptarPermisosCaja_Click
        AddHandler btnCancelar.Click, AddressOf btnCancelar_Click
        AddHandler btnPwdDirector.Click, AddressOf btnPwdDirector_Click
        AddHandler CambioPwdDireccion.Click, AddressOf CambioPwdDireccion_Click
        AddHandler btnMeterArticulos.Click, AddressOf MeterArticulos
        For Each boton In {btnTicket1, btnTicket2, btnTicket3}
            AddHandler boton.Click, AddressOf btnTicket1_Click
        Next
        For Each boton In {btnPreticket1, btnPreticket2, btnPreticket3}
            AddHandler boton.Click, AddressOf btnPreticket1_Click
        Next

        AddHandler btnActivarPTelefonico.ValorCambiado, AddressOf btnActivarPTelefonico_Click
        AddHandler btnActivarReservas.ValorCambiado, AddressOf btnActivarReservas_Click
        AddHandler btnActivarVisor.ValorCambiado, AddressOf btnActivarVisor_Click
        AddHandler BtnCortePrograma.ValorCambiado, AddressOf BtnCortePrograma_Valor_Clicked

        ' Help: MouseMove passes the MouseEventArgs that these handlers take.
        AddHandler BtnCortePrograma.MouseMove, AddressOf BtnCortePrograma_MouseEnter
        AddHandler BtnOnOffNroPedido.MouseMove, AddressOf BtHelp_Num_Pedido_MouseEnter
        AddHandler BtnOnOffMostrarImporteComensal.MouseMove, AddressOf btHelp_Mostrar_Importe_MouseEnter
        AddHandler BtnOnOffSepararTicketCocina.MouseMove, AddressOf ChBoxTicketCocina_MouseEnter
        AddHandler BtnOnOffOrdenarPosicion.MouseMove, AddressOf ChBoxTicketCocina_MouseEnter_1
    End Sub
End Class
