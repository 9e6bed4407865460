Imports System.Data.SqlClient
Imports UtilidadesNet.cls_Utilidades
Imports Configuracion.CapaNegocio
Imports Configuracion
Imports PermisosUsuarios

Partial Public Class frmPermisosCaja
    Inherits Form


    ''' <summary>
    ''' Sets every switch and ticket-mode highlight on this screen from the database. Most switches
    ''' are reset to a default first and changed only if a query finds a row, so running it again
    ''' reflects the stored state. The one reader variable is reused for each query and closed
    ''' before the next one starts.
    ''' </summary>
    Public Sub CargarDatosPermisosEmpleados()
        '/////////////////////////////////////////////////CARGA DEL SWITCH DE ESTADO DE SALONES
        Dim dt As DataTableReader = ConsultaBD_DataTableReader("select * from " & cTabla_DutyP & " " & cTabla_Empresa_Calculado & " where id_empleado = " & msCatalog & msLogin)

        ' With no row for this company and login, salons default to on. Only a stored estado_salon
        ' of 1 keeps them on; btnAceptar_Click writes that flag as 1 or 0.
        bt_utilizarsalones.Valor = True
        If dt.Read() Then
            If dt("estado_salon") = 1 Then
                bt_utilizarsalones.Valor = True
            Else
                bt_utilizarsalones.Valor = False
            End If
        Else
            bt_utilizarsalones.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////CARGA DEL SWITCH PARA PEDIR PWD A EMPLEADOS PARA ENTRAR-----------------------
        btnPedirPwdEmpEntrar.Valor = False

        ' Only whether the table has any row matters here; no column is read. A single row of any
        ' content turns the switch on.
        dt = ConsultaBD_DataTableReader("select * from " & cTabla_PWDEmpleadosEntrar)

        If dt.Read() Then
            btnPedirPwdEmpEntrar.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////CARGA DEL SWITCH PARA CONFIRMAR RESERVAS
        btnConfirmacionReserva.Valor = False

        ' Same rule as the switch above: any row means on. btnAceptarPermisosCaja_Click keeps this
        ' table either empty or holding one row.
        dt = ConsultaBD_DataTableReader("select * from " & cTabla_ConfirmarReserva)

        If dt.Read() Then
            btnConfirmacionReserva.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////CARGA DEL SWITCH DE PERMITIR EL NO CERRAR CAJA
        BtnCortePrograma.Valor = False

        ' An empty table leaves the switch off; one or more rows turn it on.
        dt = ConsultaBD_DataTableReader("select * from " & cTabla_CortePrograma)

        If dt.Read() Then
            BtnCortePrograma.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////Selección de qué ticket se imprime (lo marcamos con colores los botones que lo utilicemos)
        Dim num_modo_permisos_caja As Integer = 1
        ' The mode defaults to 1 when configuracion has no row or the column is null. IIf
        ' evaluates both of its arguments, which does no harm here because reading a DBNull column
        ' does not throw.
        dt = ConsultaBD_DataTableReader("select num_modo_permisos_caja from configuracion")
        If dt.Read() = True Then
            num_modo_permisos_caja = IIf(IsDBNull(dt("num_modo_permisos_caja")) = True, 1, dt("num_modo_permisos_caja"))
        End If
        dt.Close()

        ' Only the button for the stored mode gets the focus colour; the other two are not
        ' repainted here. A stored value outside 1 to 3, such as 5, highlights the first button,
        ' and configuracion keeps the 5.
        Select Case num_modo_permisos_caja
            Case 1
                btnTicket1.BackColor = ObtenerColor_Foco
            Case 2
                btnTicket2.BackColor = ObtenerColor_Foco
            Case 3
                btnTicket3.BackColor = ObtenerColor_Foco
            Case Else
                btnTicket1.BackColor = ObtenerColor_Foco
        End Select


        '/////////////////////////////////////////////////Selección de qué ticket se imprime (lo marcamos con colores los botones que lo utilicemos)
        Dim num_modo_preticket_caja As Integer = 1
        ' The preticket mode uses the same rules as the ticket mode: default 1, and anything
        ' outside 1 to 3 highlights the first button.
        dt = ConsultaBD_DataTableReader("select num_modo_preticket_caja from configuracion")
        If dt.Read() = True Then
            num_modo_preticket_caja = IIf(IsDBNull(dt("num_modo_preticket_caja")) = True, 1, dt("num_modo_preticket_caja"))
        End If
        dt.Close()

        Select Case num_modo_preticket_caja
            Case 1
                btnPreticket1.BackColor = ObtenerColor_Foco
            Case 2
                btnPreticket2.BackColor = ObtenerColor_Foco
            Case 3
                btnPreticket3.BackColor = ObtenerColor_Foco
            Case Else
                btnPreticket1.BackColor = ObtenerColor_Foco
        End Select


        '/////////////////////////////////////////////////Selección de qué ticket se imprime (lo marcamos con colores los botones que lo utilicemos)
        Dim num_modo_cocina_caja As Integer = 1
        ' The kitchen mode follows the same default and fallback as the two blocks above.
        dt = ConsultaBD_DataTableReader("select num_modo_cocina_caja from configuracion")
        If dt.Read() = True Then
            num_modo_cocina_caja = IIf(IsDBNull(dt("num_modo_cocina_caja")) = True, 1, dt("num_modo_cocina_caja"))
        End If
        dt.Close()

        Select Case num_modo_cocina_caja
            Case 1
                btnCocina1.BackColor = ObtenerColor_Foco
            Case 2
                btnCocina2.BackColor = ObtenerColor_Foco
            Case 3
                btnCocina3.BackColor = ObtenerColor_Foco
            Case Else
                btnCocina1.BackColor = ObtenerColor_Foco
        End Select


        '/////////////////////////////////////////////////Selección de qué ticket se imprime (lo marcamos con colores los botones que lo utilicemos)
        Dim num_modo_barra_caja As Integer = 1
        ' The bar mode follows the same default and fallback as the blocks above.
        dt = ConsultaBD_DataTableReader("select num_modo_barra_caja from configuracion")
        If dt.Read() = True Then
            num_modo_barra_caja = IIf(IsDBNull(dt("num_modo_barra_caja")) = True, 1, dt("num_modo_barra_caja"))
        End If
        dt.Close()

        Select Case num_modo_barra_caja
            Case 1
                btnBarra1.BackColor = ObtenerColor_Foco
            Case 2
                btnBarra2.BackColor = ObtenerColor_Foco
            Case 3
                btnBarra3.BackColor = ObtenerColor_Foco
            Case Else
                btnBarra1.BackColor = ObtenerColor_Foco
        End Select


        '/////////////////////////////////////////////////
        btnActivarPTelefonico.Valor = False

        ' Only a row for this control, this login and estado_salon = 1 counts. The value must be
        ' exactly "Si" to turn the switch on, so a null value, any other text or no row leaves it
        ' off.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_OnOffFunciones & cTabla_Empresa_Calculado & " where id_control = 'BtnPTelefonico' and id_empleado = " & msCatalog & msLogin & " and estado_salon = 1")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    btnActivarPTelefonico.Valor = True
                End If
            End If

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        btnActivarReservas.Valor = False

        ' Same lookup as the phone switch, with the reservations control id. Only an exact "Si"
        ' turns it on.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_OnOffFunciones & cTabla_Empresa_Calculado & " where id_control = 'btnReservas' and id_empleado = " & msCatalog & msLogin & " and estado_salon = 1")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    btnActivarReservas.Valor = True
                End If
            End If

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        btnActivarVisor.Valor = False

        ' Same lookup for the display control. The click handler for this switch writes to the
        ' database only after a Yes answer.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_OnOffFunciones & cTabla_Empresa_Calculado & " where id_control = 'BtnVisor' and id_empleado = " & msCatalog & msLogin & " and estado_salon = 1")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    btnActivarVisor.Valor = True
                End If
            End If

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffComensales.Valor = False

        ' Any row in this table turns the diners switch on.
        dt = ConsultaBD_DataTableReader("select * from temp_onoff_comensales_calculado")

        If dt.Read() Then
            BtnOnOffComensales.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffVentasSinStock.Valor = False

        ' Any row turns the sell-without-stock switch on.
        dt = ConsultaBD_DataTableReader("select * from temp_onoff_ventas_sinstock")

        If dt.Read() Then
            BtnOnOffVentasSinStock.Valor = True
        End If
        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffNroPedido.Valor = False

        ' This property is keyed by name and id_control 30. The first time the screen runs it
        ' finds no row, stores 'Si' and shows the switch on, so the default for this option is on.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_Num_Pedido_Tactil_Off & "' and id_control=30")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    BtnOnOffNroPedido.Valor = True
                End If
            End If

        Else
            ' The insert makes the next load take the Read branch, where the stored 'Si' turns the
            ' switch on again.
            GrabacionBD("insert into " & cTabla_Propiedades_Control & " (id_propiedad_control,valor,id_control) values('" & mc_Num_Pedido_Tactil_Off & "','Si',30)")
            ''pongo la propiedad
            BtnOnOffNroPedido.Valor = True
        End If

        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffMostrarImporteComensal.Valor = False

        ' The row's value is not checked here. If the property row exists for control 5, the
        ' switch shows on even when the value is not "Si".
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_Msg_Importe_Comensal_Off & "' and id_control=5")

        If dt.Read Then

            BtnOnOffMostrarImporteComensal.Valor = True

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffLineaXproducto.Valor = False

        ' As above, the existence of the row for control 55 is enough to show the switch on.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_UnaLineaXproducto_Off & "' and id_control=55")

        If dt.Read Then

            BtnOnOffLineaXproducto.Valor = True

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffSepararTicketCocina.Valor = False

        ' Unlike its neighbours, this query has no id_control filter, so a row for this property
        ' under any control turns the switch on.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_SeparaTicketCocina_Off & "'")

        If dt.Read Then

            BtnOnOffSepararTicketCocina.Valor = True

        End If

        dt.Close()

        '/////////////////////////////////////////////////
        BtnOnOffOrdenarPosicion.Valor = False

        ' A missing row is created with value 'N' and the switch stays off. Later loads compare
        ' against "Si", so 'N' keeps reading as off.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_ordenar_secciones & "' and id_control=56")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    BtnOnOffOrdenarPosicion.Valor = True
                End If
            End If

        Else
            GrabacionBD("insert into " & cTabla_Propiedades_Control & " (id_propiedad_control,valor,id_control) values('" & mc_ordenar_secciones & "','N',56)")
            ''pongo la propiedad
            BtnOnOffOrdenarPosicion.Valor = False
        End If

        dt.Close()


        '/////////////////////////////////////////////////
        BtnOnOffOrdenarNombre.Valor = False

        ' Same create-if-missing pattern as the section ordering switch, with control 57 and a
        ' default of 'N', which reads as off.
        dt = ConsultaBD_DataTableReader("select valor from " & cTabla_Propiedades_Control & " where id_propiedad_control = '" & mc_ordenar_secciones_nombre & "' and id_control=57")

        If dt.Read Then

            If Not (IsDBNull(dt("valor"))) Then
                If dt("valor") = "Si" Then
                    BtnOnOffOrdenarNombre.Valor = True
                End If
            End If

        Else
            GrabacionBD("insert into " & cTabla_Propiedades_Control & " (id_propiedad_control,valor,id_control) values('" & mc_ordenar_secciones_nombre & "','N',57)")
            ''pongo la propiedad
            BtnOnOffOrdenarNombre.Valor = False
        End If

        dt.Close()


    End Sub

    ''' <summary>
    ''' Saves only the salon switch. The confirmation text depends on whether salons are being
    ''' turned on or off, and choosing Cancel in either dialog leaves the database unchanged.
    ''' </summary>
    Private Sub btnAceptar_Click()

        '//////////////////////PIDO CONFIRMACION PARA PONER LOS SALONES//////////////////

        Dim censo As Boolean = True
        If bt_utilizarsalones.Valor = True Then

            Dim result As MsgBoxResult = MsgBox("Va a utilizar la población de SALONES en esta TPV" & vbCrLf & "Si acepta tendrá que tener poblaciones de salones." & vbCrLf & "¿Desea continuar?", MsgBoxStyle.OkCancel, "Aceptar CAMBIOS")
            If result = MsgBoxResult.Ok Then
                censo = True
            Else
                censo = False
            End If
        Else
            Dim result As MsgBoxResult = MsgBox("No va a utilizar los salones en esta empresa." & vbCrLf & "Queda preparado para utilizar la población TODAS y POR SERIES en esta caja." & vbCrLf & "¿Desea continuar?", MsgBoxStyle.OkCancel, "Aceptar CAMBIOS")
            If result = MsgBoxResult.Ok Then
                censo = True
            Else
                censo = False
            End If
        End If

        '//////////////////////PIDO CONFIRMACION PARA PONER LOS SALONES//////////////////

        If censo = False Then
            Exit Sub
        End If

        Dim lsPendiente As Integer
        Dim lsCampos As String
        Dim lsdt As DataTableReader
        lsPendiente = 0

        ' This is the same lookup that CargarDatosPermisosEmpleados uses, so the row it finds is
        ' the one whose estado_salon the loader reads.
        lsCampos = "select * from " & cTabla_DutyP & " " & cTabla_Empresa_Calculado & " where id_empleado = " & msCatalog & msLogin

        ' The switch is stored as 1 for on and 0 for off. The loader treats only 1 as on and a
        ' missing row as on.
        If bt_utilizarsalones.Valor = True Then
            lsPendiente = 1
        Else
            lsPendiente = 0
        End If

        lsdt = ConsultaBD_DataTableReader(lsCampos)
        ' If a row already exists it is updated through Update_BD_Local; otherwise one row is
        ' inserted. This keeps a single row for each company and login instead of adding
        ' duplicates.
        If lsdt.Read Then
            Dim lswhereUpdate As String = "UPDATE " & cTabla_DutyP & " SET estado_salon = " & lsPendiente & ""
            Dim lsCamposWhere As String = "update " & cTabla_DutyP & " where id_empleado = " & msCatalog & msLogin
            Update_BD_Local("update_Salones", lswhereUpdate, "", False, lsCamposWhere)
        Else
            GrabacionBD("insert into " & cTabla_DutyP & " (estado_salon,id_empleado) values(" & lsPendiente & "," & msCatalog & msLogin & ")")
        End If
        lsdt.Close()

    End Sub

    ''' <summary>
    ''' Clears the shared reference before closing, so later code does not reuse a form that has
    ''' been closed.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        mfrmPermisosCaja = Nothing
        Me.Close()
    End Sub


    Private Sub btnCancelar_Click_1()

    End Sub

    Private Sub CambioPwdDireccion_Click(sender As Object, e As EventArgs)
        ' The form is obtained through Instance with the current connection values and shown
        ' without blocking, so this screen stays usable.
        Dim frmpwd_Direccion As frm_CambioPWDireccion = frm_CambioPWDireccion.Instance(msHost, msCatalog, msLogin, msId_Empleado, msPwd)
        frmpwd_Direccion.Show()
    End Sub

    ''' <summary>
    ''' Returns True when the mail confirmation table holds at least one row and False when it is
    ''' empty. The reader is closed before returning.
    ''' </summary>
    Public Function tieneCorreo() As Boolean
        Dim Correo As Boolean = False
        Dim dt As DataTableReader = ConsultaBD_DataTableReader("select * from " & cTabla_Confirmacion_Reserva_Correo)
        If dt.Read Then
            Correo = True
        End If
        dt.Close()
        Return Correo
    End Function

    Private Sub btnAceptarPermisosCaja_Click()

        ' The delete always runs first, so the table ends up with no rows when the switch is off
        ' and with exactly one row when it is on. This matches the any-row check at load.
        If btnConfirmacionReserva.Valor = False Then

            GrabacionBD("delete from " & cTabla_ConfirmarReserva)

        Else
            GrabacionBD("delete from " & cTabla_ConfirmarReserva)
            GrabacionBD("insert into " & cTabla_ConfirmarReserva & " (bt_activado) values(1)")

        End If

    End Sub

    ''' <summary>
    ''' frmPwdDirector returns OK only when the typed text equals its fourth argument, msPwd, and
    ''' that value is not empty. A wrong password keeps the dialog open, and Cancel closes this
    ''' screen as well.
    ''' </summary>
    Private Sub btnPwdDirector_Click(sender As Object, e As EventArgs)

        Dim frmPwd As New frmPwdDirector(msHost, msCatalog, msLogin, msPwd, Me.Location, Me.Size)

        Dim loResult As DialogResult = frmPwd.ShowDialog

        If loResult = DialogResult.Cancel Then

            Me.Close()

        Else

            ' After a correct password, the main form is fetched through Instance and shown
            ' without blocking. This screen stays open.
            Dim frmprinc As frmPrincipal = frmPrincipal.Instance(msHost, msCatalog, msLogin, msId_Grupo_Empleados, msPwd)

            frmprinc.Show()

        End If
    End Sub

    ''' <summary>
    ''' Shared by the three ticket buttons. All three are repainted to the normal colour and then
    ''' only the clicked one is highlighted. The stored mode is taken from the clicked button's Tag,
    ''' so each button's Tag must hold its mode number for the loader to highlight the same button
    ''' next time.
    ''' </summary>
    Private Sub btnTicket1_Click(sender As Object, e As EventArgs)
        btnTicket1.BackColor = ObtenercolorFondoBoton
        btnTicket2.BackColor = ObtenercolorFondoBoton
        btnTicket3.BackColor = ObtenercolorFondoBoton
        sender.BackColor = ObtenerColor_Foco
        ' The first update writes 1, and the second then overwrites it with the Tag. For example,
        ' clicking a button whose Tag is 3 leaves num_modo_permisos_caja at 3.
        GrabacionBD("update configuracion set num_modo_permisos_caja = 1")
        GrabacionBD("update configuracion set num_modo_permisos_caja = " & sender.Tag)
    End Sub

    ''' <summary>
    ''' Works the same way as the ticket handler, but for num_modo_preticket_caja: it highlights the
    ''' clicked button and stores its Tag.
    ''' </summary>
    Private Sub btnPreticket1_Click(sender As Object, e As EventArgs)
        btnPreticket1.BackColor = ObtenercolorFondoBoton
        btnPreticket2.BackColor = ObtenercolorFondoBoton
        btnPreticket3.BackColor = ObtenercolorFondoBoton
        sender.BackColor = ObtenerColor_Foco

        GrabacionBD("update configuracion set num_modo_preticket_caja = 1")

        GrabacionBD("update configuracion set num_modo_preticket_caja = " & sender.Tag)
    End Sub

    Private Sub BtHelp_Num_Pedido_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Habilita que el cliente pueda ver el número de pedido en el tactil."
    End Sub

    Private Sub btHelp_Mostrar_Importe_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Al cerrar las comandasse mostrara el importe que le corresponde al comensal"
    End Sub

    Private Sub ChBoxTicketCocina_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Si esta activado, en la cocina los productos se imprimirán en ticket separado"
    End Sub

    Private Sub ChBoxTicketCocina_MouseEnter_1(sender As Object, e As MouseEventArgs)
        txtHelp.Text = "Ordenará los productos de la misma sección, en el orden que esta tengan establecido"
    End Sub

    ''' <summary>
    ''' These options have no help text, so the box is cleared instead of still showing the last
    ''' option's text.
    ''' </summary>
    Private Sub Ayuda_5_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    Private Sub Ayuda_6_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = ""
    End Sub
End Class
