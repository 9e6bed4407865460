' Loads the stored administration permissions into a settings form so its on/off toggles,
' selection buttons and track bar show their current values. On load, a ConexionNet is built over
' the BD connection. PantallaInicial then colours the panels, calls CargarDatosPermisosEmpleados,
' and hides or shows controls according to the text in _IdGrupo. The data load runs a series of
' single-row lookups against the permisosEmpleados or permisos table, closing each reader before
' the next query. Some keys are global and others are prefixed with _Nombre and _idUsuario, so
' those fields and objColorear must be set before the form loads.
Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handed to ConexionNet in the load handler; the queries go through that wrapper, not through
    ''' this field directly.
    ''' </summary>
    Dim BD As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Supplies the panel colours and the focus colour that marks the selected ticket, pre-ticket
    ''' and kitchen-printing option; it must be assigned before PantallaInicial runs.
    ''' </summary>
    Dim objColorear As UtilidadesNet.ColorearNet
    ''' <summary>
    ''' Together with _idUsuario, forms the prefix of the per-user permission keys, with single
    ''' quotes doubled when the SQL is built.
    ''' </summary>
    Dim _Nombre As String
    Dim _idUsuario As String
    ''' <summary>
    ''' Searched as text by PantallaInicial; the substrings ADMINISTRACION_PTELEFONICO_RESERVAS and
    ''' ADMINISTRACION_PRECIO_CON_IVA decide which controls are visible.
    ''' </summary>
    Dim _IdGrupo As String
    'Añadido 16/01
    Friend WithEvents btnCocina2 As System.Windows.Forms.Button
    Friend WithEvents btnCocina1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label

    ''' <summary>
    ''' Created in the load handler from BD; CargarDatosPermisosEmpleados depends on it being set
    ''' first.
    ''' </summary>
    Dim conexion As UtilidadesNet.ConexionNet
    ''' <summary>
    ''' Holds the opcional column of the ENTRAR_AJUSTES row, or an empty string when the row or the
    ''' value is missing.
    ''' </summary>
    Dim PermisoReservas_PTelefonico As String

    Friend WithEvents bt_utilizarsalones As btnOnOff
    Friend WithEvents btnPedirClaveGerencia As btnOnOff
    Friend WithEvents btnActivarPwdCajetin As btnOnOff
    Friend WithEvents btnPedirPwdEmpEntrar As btnOnOff
    Friend WithEvents btnPedirEmpleadoCaja As btnOnOff
    Friend WithEvents bt_pedircontrasena As btnOnOff
    Friend WithEvents bt_pedirempleado As btnOnOff
    Friend WithEvents btnPedirPwdEntrar As btnOnOff
    Friend WithEvents btnEmailcierre As btnOnOff
    Friend WithEvents btnCierrecaja As btnOnOff
    Friend WithEvents btnConfirmacionReserva As btnOnOff
    Friend WithEvents btnPreticket3 As System.Windows.Forms.Button
    Friend WithEvents btnPreticket2 As System.Windows.Forms.Button
    Friend WithEvents btnPreticket1 As System.Windows.Forms.Button
    Friend WithEvents btnTicket3 As System.Windows.Forms.Button
    Friend WithEvents btnTicket2 As System.Windows.Forms.Button
    Friend WithEvents btnTicket1 As System.Windows.Forms.Button
    Friend WithEvents btnActivarPropina As btnOnOff
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnPedirEmpleadoInactividad As btnOnOff
    Friend WithEvents TrackBarMinutos As System.Windows.Forms.TrackBar
    Friend WithEvents btnActivarReservas As btnOnOff
    Friend WithEvents btnActivarPTelefonico As btnOnOff
    Friend WithEvents lblPReservas As System.Windows.Forms.Label
    Friend WithEvents lblPTelefonico As System.Windows.Forms.Label
    Friend WithEvents btnActivarVisor As btnOnOff
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnCierreTotalizado As btnOnOff
    Friend WithEvents BtnCortePrograma As btnOnOff
    Friend WithEvents btnCierreCiegoParcial As btnOnOff
    Friend WithEvents btnPrecioterminal As btnOnOff
    Friend WithEvents btnPrecioSalon As btnOnOff
    Friend WithEvents btnPedirClavePrecio As btnOnOff
    Friend WithEvents lblEmpleadosEnviarCocina As System.Windows.Forms.Label
    Friend WithEvents btnEmpleadosEnviarCocina As btnOnOff
    Friend WithEvents btnDespuesImprimir As btnOnOff
    Friend WithEvents lblPrecioTipoVenta As System.Windows.Forms.Label
    Friend WithEvents btnPrecioTipoVenta As btnOnOff
    Friend WithEvents btnCocina3 As System.Windows.Forms.Button

    ''' <summary>
    ''' Builds the query wrapper before PantallaInicial, because the data load inside it uses
    ''' conexion immediately.
    ''' </summary>
    Private Sub frmPermisosAdministracion_Load(sender As Object, e As EventArgs)
        conexion = New UtilidadesNet.ConexionNet(BD)
        PantallaInicial()


    End Sub

    ''' <summary>
    ''' Loads the values first and only then adjusts visibility, so hidden controls still carry
    ''' their stored state. Calling Contains on _IdGrupo requires it to hold a string; Nothing would
    ''' throw.
    ''' </summary>
    Sub PantallaInicial()

        Panel2.BackColor = objColorear.ObtenercolorHijo

        'Cargar datos relacionados con los permisos de los empleados
        Call CargarDatosPermisosEmpleados()
        ' A substring match: any group text containing the key, for example
        ' "X_ADMINISTRACION_PTELEFONICO_RESERVAS_Y", keeps the six controls visible. Otherwise the
        ' phone-order, reservations and send-to-kitchen toggles and labels are hidden.
        If _IdGrupo.Contains("ADMINISTRACION_PTELEFONICO_RESERVAS") = False Then
            Me.lblPTelefonico.Visible = False
            Me.btnActivarPTelefonico.Visible = False
            Me.lblPReservas.Visible = False
            Me.btnActivarReservas.Visible = False
            Me.lblEmpleadosEnviarCocina.Visible = False
            Me.btnEmpleadosEnviarCocina.Visible = False
        End If

        Panel3.BackColor = objColorear.ObtenerColor_Barras
        ' Unlike the block above, this sets visibility both ways, so the price-by-sale-type
        ' controls are shown only when the group text contains this key.
        If _IdGrupo.Contains("ADMINISTRACION_PRECIO_CON_IVA") = True Then
            lblPrecioTipoVenta.Visible = True
            btnPrecioTipoVenta.Visible = True
        Else
            lblPrecioTipoVenta.Visible = False
            btnPrecioTipoVenta.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each block sets a default, queries one tipoPermiso, reads at most the first row, and closes
    ''' the reader before the next query reuses tabla. Three patterns appear: some toggles read the
    ''' activado value, some are on merely because a row exists, and three option groups highlight
    ''' one of three buttons.
    ''' </summary>
    Sub CargarDatosPermisosEmpleados()
        Dim cadenasql As String
        Dim tabla As DataTableReader

        cadenasql = "select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_EMPLEADOS_ENTRADA'"
        tabla = conexion.ConsultaBD_DataTableReader(cadenasql)
        If tabla.Read Then
            ' A null activado or opcional counts as off; otherwise the stored value goes straight
            ' to Valor.
            btnPedirPwdEntrar.Valor = IIf(IsDBNull(tabla("activado")) = True, False, (tabla("activado")))
            btnActivarPwdCajetin.Valor = IIf(IsDBNull(tabla("opcional")) = True, False, (tabla("opcional")))
        Else
            btnPedirPwdEntrar.Valor = False
            btnActivarPwdCajetin.Valor = False
        End If
        tabla.Close()

        cadenasql = "select * from permisosEmpleados where tipoPermiso='ENTRAR_AJUSTES'"
        tabla = conexion.ConsultaBD_DataTableReader(cadenasql)
        If tabla.Read Then
            ' The same ENTRAR_AJUSTES row is queried again further down for bt_pedirempleado.
            PermisoReservas_PTelefonico = IIf(IsDBNull(tabla("opcional")) = True, "", tabla("opcional"))
            'Se inicializa la variable porque no es directamente un valor booleano como otras donde se pasaba false o true
            Dim PedirContra As Integer = IIf(IsDBNull(tabla("activado")) = True, False, (tabla("activado")))
            btnPedirClaveGerencia.Valor = IIf(PedirContra = 0, False, True)
        Else
            btnPedirClaveGerencia.Valor = False
            PermisoReservas_PTelefonico = ""
        End If
        tabla.Close()

        'Pide empleado salir caja y Pide empleado entrar en caja.
        cadenasql = "select * from permisosEmpleados where tipoPermiso='" & Replace(_Nombre, "'", "''") & Replace(_idUsuario, "'", "''") & "_CAJA_PIDE_EMPLEADO'"
        tabla = conexion.ConsultaBD_DataTableReader(cadenasql)
        btnPedirEmpleadoCaja.Valor = False

        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                ' Only the text "NO" turns the toggle off; any other non-null value, such as "SI",
                ' turns it on.
                btnPedirEmpleadoCaja.Valor = IIf(IsDBNull(tabla("activado")) = True Or tabla("activado") = "NO", False, True)
            End If
        Else
            btnPedirEmpleadoCaja.Valor = False
        End If
        tabla.Close()

        'Pide contraseña en mesas
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='" & Replace(_Nombre, "'", "''") & Replace(_idUsuario, "'", "''") & "_ADMINISTRACION_PIDE_CONTRASEÑA' ")
        ' Defaults to on, the reverse of the other toggles: a missing row leaves it True, and only
        ' an existing row whose activado is not 1 turns it off.
        bt_utilizarsalones.Valor = True
        If tabla.Read Then
            If tabla("activado") = 1 Then
                bt_utilizarsalones.Valor = True
            Else
                bt_utilizarsalones.Valor = False
            End If
        Else
            bt_utilizarsalones.Valor = True
        End If

        tabla.Close()
        'PIDE EMPLEADO CONTRASEÑA EN MESAS
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='MESAS_PIDE_EMPLEADO'")
        ' Only the row's existence matters; its activado column is not read.
        If tabla.Read Then
            bt_pedircontrasena.Valor = True
        Else
            bt_pedircontrasena.Valor = False
        End If
        tabla.Close()

        ' Same key as the earlier ENTRAR_AJUSTES query. Here presence alone drives
        ' bt_pedirempleado, independent of the activado value used for btnPedirClaveGerencia.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso = 'ENTRAR_AJUSTES'")

        If tabla.Read Then
            bt_pedirempleado.Valor = True
        Else
            bt_pedirempleado.Valor = False
        End If
        tabla.Close()

        'PIDE CONTRASEÑA EMPLEADO EN ENTRADA
        btnPedirPwdEmpEntrar.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso = 'ENTRADA_PIDE_PASSWORD'")
        If tabla.Read Then
            btnPedirPwdEmpEntrar.Valor = True
        End If
        tabla.Close()


        'ADMINISTRACION_PUEDE_CERRAR_CAJA
        btnCierrecaja.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_CERRAR_CAJA'")


        If tabla.Read Then
            btnCierrecaja.Valor = True
        End If
        tabla.Close()


        'ADMINISTRACION_PUEDE_CIERRECIEGOPARCIAL
        btnCierreCiegoParcial.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_CIERRECIEGOPARCIAL'")

        If tabla.Read Then
            btnCierreCiegoParcial.Valor = True
        End If
        tabla.Close()

        'ADMINISTRACION_PUEDE_CIERRETOTALIZADO
        btnCierreTotalizado.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_CIERRETOTALIZADO'")

        If tabla.Read Then
            btnCierreTotalizado.Valor = True
        End If
        tabla.Close()

        'ADMINISTRACION_PUEDE_ENVIAR_CORREO_CIERRE
        btnEmailcierre.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_ENVIAR_CORREO_CIERRE'")

        If tabla.Read Then
            btnEmailcierre.Valor = True
        End If
        tabla.Close()

        'ADMINISTRACION_PUEDE_CONFIRMAR_RESERVA
        btnConfirmacionReserva.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_CONFIRMAR_RESERVA'")

        If tabla.Read Then
            btnConfirmacionReserva.Valor = True
        End If
        tabla.Close()


        'ADMINISTRACION_PUEDE_CORTE_PROGRAMAR
        BtnCortePrograma.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PUEDE_CORTE_PROGRAMAR'")

        If tabla.Read Then
            BtnCortePrograma.Valor = True
        End If
        tabla.Close()



        ' 1 is the fallback when there is no row or activado is null.
        Dim Ticket = 1
        'TICKET
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso='ADMINISTRACION_TICKET'")
        If tabla.Read Then
            Ticket = IIf(IsDBNull(tabla("activado")) = True, 1, tabla("activado"))
        End If
        tabla.Close()

        ' Only the chosen button's BackColor is changed; the others keep their designer colour.
        ' Values outside 1 to 3, such as 0 or 5, fall back to highlighting the first button.
        Select Case Ticket
            Case 1
                btnTicket1.BackColor = objColorear.ObtenerColor_Foco
            Case 2
                btnTicket2.BackColor = objColorear.ObtenerColor_Foco
            Case 3
                btnTicket3.BackColor = objColorear.ObtenerColor_Foco
            Case Else
                btnTicket1.BackColor = objColorear.ObtenerColor_Foco
        End Select

        'PRETICKET
        Dim PreTicket = 1
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso='ADMINISTRACION_PRETICKET'")
        If tabla.Read Then
            PreTicket = IIf(IsDBNull(tabla("activado")) = True, 1, tabla("activado"))
        End If
        tabla.Close()

        ' Same three-way highlight as the ticket buttons, with the same fallback to the first
        ' button.
        Select Case PreTicket
            Case 1
                btnPreticket1.BackColor = objColorear.ObtenerColor_Foco
            Case 2
                btnPreticket2.BackColor = objColorear.ObtenerColor_Foco
            Case 3
                btnPreticket3.BackColor = objColorear.ObtenerColor_Foco
            Case Else
                btnPreticket1.BackColor = objColorear.ObtenerColor_Foco
        End Select

        'IMPRESION COCINA
        Dim cocina = 1
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso='ADMINISTRACION_USA_IMPRESION_COCINA'")
        If tabla.Read Then
            cocina = IIf(IsDBNull(tabla("activado")) = True, 1, tabla("activado"))
        End If
        tabla.Close()

        ' Same scheme for kitchen printing: 2 highlights btnCocina2, 3 highlights btnCocina3, and
        ' anything else highlights btnCocina1.
        Select Case cocina
            Case 1
                btnCocina1.BackColor = objColorear.ObtenerColor_Foco
            Case 2
                btnCocina2.BackColor = objColorear.ObtenerColor_Foco
            Case 3
                btnCocina3.BackColor = objColorear.ObtenerColor_Foco
            Case Else
                btnCocina1.BackColor = objColorear.ObtenerColor_Foco
        End Select

        'Activar Propina
        btnActivarPropina.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso = 'ADMINISTRACION_PROPINA'")
        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                ' Unlike the numeric flags above, propina is stored as text, and only the exact
                ' value "SI" enables it.
                If tabla("activado") = "SI" Then
                    btnActivarPropina.Valor = True
                End If
            End If
        End If
        tabla.Close()

        'ACTIVAR PEDIR_EMPLEADO_TELEFONICO
        btnActivarPTelefonico.Valor = False
        ' Per-user key built with the same quote doubling as the caja key; only activado "SI"
        ' enables the toggle.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso = '" & Replace(_Nombre, "'", "''") & Replace(_idUsuario, "'", "''") & "_ADMINISTRACION_PEDIR_EMPLEADO_TELEFONICO'")
        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                If tabla("activado") = "SI" Then
                    btnActivarPTelefonico.Valor = True
                End If
            End If
        End If
        tabla.Close()

        'ACTIVAR PEDIR_EMPLEADO_RESERVAS
        btnActivarReservas.Valor = False
        ' Same per-user key pattern and "SI" rule, with the reservations suffix.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso = '" & Replace(_Nombre, "'", "''") & Replace(_idUsuario, "'", "''") & "_ADMINISTRACION_PEDIR_EMPLEADO_RESERVAS'")
        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                If tabla("activado") = "SI" Then
                    btnActivarReservas.Valor = True
                End If
            End If
        End If
        tabla.Close()

        'ACTIVAR PEDIR_EMPLEADO_VISOR
        btnActivarVisor.Valor = False
        ' Same per-user key pattern and "SI" rule, with the visor suffix.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso = '" & Replace(_Nombre, "'", "''") & Replace(_idUsuario, "'", "''") & "_ADMINISTRACION_PEDIR_EMPLEADO_VISOR'")
        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                If tabla("activado") = "SI" Then
                    btnActivarVisor.Valor = True
                End If
            End If
        End If
        tabla.Close()

        'PEDIR EMPLEADO DESPUES DE INACTIVIDAD

        btnPedirEmpleadoInactividad.Valor = False
        ' A global key, not prefixed by the user.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisosEmpleados where tipoPermiso='ADMINISTRACION_PEDIR_EMPLEADO_DESPUES_DE_INACTIVIDAD'")
        If tabla.Read Then
            If Not IsDBNull(tabla("activado")) Then
                If tabla("activado") = "SI" Then
                    btnPedirEmpleadoInactividad.Valor = True
                    ' The minutes are loaded only when the feature is on, with 1 used when
                    ' opcional is null. The value must lie between the track bar's Minimum and
                    ' Maximum, or setting Value throws ArgumentOutOfRangeException.
                    TrackBarMinutos.Value = IIf(IsDBNull(tabla("opcional")) = True, 1, tabla("opcional"))
                End If
            End If
        End If
        tabla.Close()


        'PRECIOS DE SALON
        btnPrecioSalon.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso='ADMINISTRACION_PRECIO_SALON'")
        ' The presence of the row alone enables the toggle.
        If tabla.Read Then btnPrecioSalon.Valor = True
        tabla.Close()

        'PRECIOS DE TERMINAL
        btnPrecioterminal.Valor = False
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso='ADMINISTRACION_PRECIO_TERMINAL'")
        If tabla.Read Then btnPrecioterminal.Valor = True
        tabla.Close()

        'PRECIOS SEGUN TIPO DE VENTA
        btnPrecioTipoVenta.Valor = False
        ' The same key that PantallaInicial looks for in _IdGrupo to decide whether this toggle is
        ' visible.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso = 'ADMINISTRACION_PRECIO_CON_IVA'")
        If tabla.Read Then btnPrecioTipoVenta.Valor = True
        tabla.Close()

        'PEDIR CLAVE EN EL CAMBIO DE PRECIOS
        btnPedirClavePrecio.Valor = False
        ' Presence of the row turns the price-change password prompt on; its columns are not read.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso = 'ADMINISTRACION_PEDIR_CLAVE_PRECIO'")
        If tabla.Read Then
            btnPedirClavePrecio.Valor = True
        Else
            btnPedirClavePrecio.Valor = False
        End If
        tabla.Close()

        'CAMBIAR EL PERMISOS DE IMPRIMIR PRECUENTA
        btnEmpleadosEnviarCocina.Valor = False
        ' Whatever its name suggests, this toggle reflects the
        ' ADMINISTRACION_EMPLEADO_IMPRIMIR_PRECUENTA row, by presence alone.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso = 'ADMINISTRACION_EMPLEADO_IMPRIMIR_PRECUENTA'")
        If tabla.Read Then
            btnEmpleadosEnviarCocina.Valor = True
        Else
            btnEmpleadosEnviarCocina.Valor = False
        End If
        tabla.Close()

        'CAMBIAR PERMISOS EMPLEADOS ENVIAR COCINA
        btnDespuesImprimir.Valor = False
        ' btnDespuesImprimir mirrors the MESAS_PIDE_EMPLEADO_COCINA row in permisos, by presence
        ' alone.
        tabla = conexion.ConsultaBD_DataTableReader("select * from permisos where tipoPermiso = 'MESAS_PIDE_EMPLEADO_COCINA'")
        If tabla.Read Then
            btnDespuesImprimir.Valor = True
        Else
            btnDespuesImprimir.Valor = False
        End If
        tabla.Close()

    End Sub

End Class
