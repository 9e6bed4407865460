Imports System.IO
Imports Permisos

''' <summary>
''' Tests for the frmPermisosCaja screen; each test drives it through its buttons and then checks
''' the controls and the database rows.
''' </summary>
Public Class PruebasCaja
    Inherits Prueba

    ''' <summary>
    ''' Every BackColor assertion compares against this highlight colour, so the tests use the same
    ''' value that the colouring utility returns.
    ''' </summary>
    Private ReadOnly Foco As Color = New UtilidadesNet.ColorearNet().ObtenerColor_Foco

    <Fact>
    Public Sub Abrir_PideLaClaveTraduceYMuestraLoQueGuardaLaBase()
        ' Seeds one row for each source the screen reads: the entry password, the visor function,
        ' diners, a 'No' property for the order-number option, and a translated caption for the
        ' accept button.
        Ejecutar("INSERT INTO pwd_empleados_entrar VALUES (1);
                  INSERT INTO onoff_funciones_empresa_calculado VALUES ('BtnVisor', 10, 1, 'Si');
                  INSERT INTO temp_onoff_comensales_calculado VALUES (1);
                  INSERT INTO propiedades_control VALUES ('Num_Pedido_Tactil_Off', 'No', 30);
                  INSERT INTO Traducciones_Formularios VALUES ('frmPermisosCaja', 'btnAceptar', 'Aceptar salones')")
        ' Opened as admin; at the end of the test the same constructor with root expects a
        ' different caption, so the user changes what btnAceptar shows.
        Dim pantalla = New frmPermisosCaja(Nothing, "EMP", "admin", Clave, "38")
        ' Passes only if MostrarTrasClaveErrada returns True for this screen, its Panel2 and its
        ' help box.
        Assert.True(MostrarTrasClaveErrada(pantalla, pantalla.Panel2, pantalla.txtHelp))

        Assert.Equal("Aceptar salones", pantalla.btnAceptar.Text)
        Assert.True(pantalla.bt_utilizarsalones.Valor)
        Assert.True(pantalla.btnPedirPwdEmpEntrar.Valor)
        Assert.False(pantalla.btnConfirmacionReserva.Valor)
        Assert.False(pantalla.BtnCortePrograma.Valor)
        Assert.True(pantalla.btnActivarVisor.Valor)
        Assert.False(pantalla.btnActivarReservas.Valor)
        Assert.True(pantalla.BtnOnOffComensales.Valor)
        ' Off because the seeded Num_Pedido_Tactil_Off property holds 'No'.
        Assert.False(pantalla.BtnOnOffNroPedido.Valor)
        Assert.False(pantalla.BtnOnOffOrdenarPosicion.Valor)
        Assert.Equal("N", Valor("SELECT valor FROM propiedades_control WHERE id_propiedad_control = 'ordenar_secciones' AND id_control = 56"))
        ' With every property row gone, the order-number option reads as on, and the result is the
        ' same when the screen is opened a second time.
        Ejecutar("DELETE FROM propiedades_control")
        Assert.True(AbrirCaja().BtnOnOffNroPedido.Valor)
        Assert.True(AbrirCaja().BtnOnOffNroPedido.Valor)

        ' For root the caption is 'Guardar salones' rather than the admin translation.
        Assert.Equal("Guardar salones", New frmPermisosCaja(Nothing, "EMP", "root", Clave, "38").btnAceptar.Text)
    End Sub

    <Fact>
    Public Sub Abrir_CancelarLaClaveCierraLaPantalla()
        ' Kept in the shared field so the test can wait for this exact instance to be disposed.
        mfrmPermisosCaja = New frmPermisosCaja(Nothing, "EMP", "admin", Clave, "38")
        Responder(Pulsar("Cancelar"))
        mfrmPermisosCaja.Show()
        Esperar(Function() mfrmPermisosCaja.IsDisposed)
    End Sub

    <Fact>
    Public Sub Salones_SeGuardanSoloAlConfirmar()
        Dim pantalla = AbrirCaja()
        ' Unchecking salons and then cancelling the confirmation must leave DutyP empty, so
        ' nothing is written before OK.
        pantalla.bt_utilizarsalones.Valor = False
        Responder(Pulsar("Cancel"))
        pantalla.btnAceptar.PerformClick()
        Respondido()
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM DutyP"))

        ' After OK, employee 10's row holds estado_salon 0, and reopening the screen shows the
        ' option off, so the screen loads its state from that row.
        Responder(Pulsar("OK"))
        pantalla.btnAceptar.PerformClick()
        Respondido()
        Assert.Equal(0L, Valor("SELECT estado_salon FROM DutyP WHERE id_empleado = 10"))
        pantalla.Close()
        pantalla = AbrirCaja()
        Assert.False(pantalla.bt_utilizarsalones.Valor)

        ' Turning the option back on updates the same row instead of adding one: the count stays 1
        ' and estado_salon becomes 1.
        pantalla.bt_utilizarsalones.Valor = True
        Responder(Pulsar("OK"))
        pantalla.btnAceptar.PerformClick()
        Respondido()
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM DutyP"))
        Assert.Equal(1L, Valor("SELECT estado_salon FROM DutyP WHERE id_empleado = 10"))
    End Sub

    <Fact>
    Public Sub ConfirmacionDeReservas_SeGuarda()
        Dim pantalla = AbrirCaja()
        ' Accepting with the option on stores bt_activado 1; accepting with it off deletes the
        ' row, so off is stored as no row.
        pantalla.btnConfirmacionReserva.Valor = True
        pantalla.btnAceptarPermisosCaja.PerformClick()
        Assert.Equal(1L, Valor("SELECT bt_activado FROM confirmar_reserva"))
        pantalla.btnConfirmacionReserva.Valor = False
        pantalla.btnAceptarPermisosCaja.PerformClick()
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM confirmar_reserva"))
    End Sub

    <Fact>
    Public Sub ModosDeImpresion_ResaltanElPulsado()
        Dim pantalla = AbrirCaja()
        ' Each print mode has numbered buttons; a click highlights that button, clears its sibling
        ' and stores its number, so btnTicket3 gives num_modo_permisos_caja 3.
        pantalla.btnTicket3.PerformClick()
        Assert.Equal(Foco, pantalla.btnTicket3.BackColor)
        Assert.NotEqual(Foco, pantalla.btnTicket1.BackColor)
        Assert.Equal(3L, Valor("SELECT num_modo_permisos_caja FROM caja.configuracion"))
        pantalla.btnPreticket2.PerformClick()
        Assert.Equal(Foco, pantalla.btnPreticket2.BackColor)
        Assert.NotEqual(Foco, pantalla.btnPreticket1.BackColor)
        Assert.Equal(2L, Valor("SELECT num_modo_preticket_caja FROM caja.configuracion"))
        ' Cocina and barra are written straight to the table, so the reopen below checks that
        ' highlights come from stored values: cocina 3, barra 2.
        Ejecutar("UPDATE caja.configuracion SET num_modo_cocina_caja = 3, num_modo_barra_caja = 2")
        pantalla.Close()
        pantalla = AbrirCaja()
        Assert.Equal(Foco, pantalla.btnTicket3.BackColor)
        Assert.Equal(Foco, pantalla.btnPreticket2.BackColor)
        Assert.Equal(Foco, pantalla.btnCocina3.BackColor)
        Assert.Equal(Foco, pantalla.btnBarra2.BackColor)
        Assert.NotEqual(Foco, pantalla.btnBarra1.BackColor)
    End Sub

    <Fact>
    Public Sub Licencias_TelefonoReservasVisorYCorte()
        Dim pantalla = AbrirCaja()
        ' Each licence button is clicked once before and once after an OK reply is queued.
        pantalla.btnActivarPTelefonico.PerformClick()
        Responder(Pulsar("OK"))
        pantalla.btnActivarPTelefonico.PerformClick()
        Respondido()

        pantalla.btnActivarReservas.PerformClick()
        Responder(Pulsar("OK"))
        pantalla.btnActivarReservas.PerformClick()
        Respondido()

        ' Answering No leaves the visor off; answering Yes turns it on.
        Responder(Pulsar("No"))
        pantalla.btnActivarVisor.PerformClick()
        Respondido()
        Assert.False(pantalla.btnActivarVisor.Valor)
        Responder(Pulsar("Yes"))
        pantalla.btnActivarVisor.PerformClick()
        Respondido()
        Assert.True(pantalla.btnActivarVisor.Valor)

        ' The cut option stays off after its OK reply.
        Responder(Pulsar("OK"))
        pantalla.BtnCortePrograma.PerformClick()
        Respondido()
        Assert.False(pantalla.BtnCortePrograma.Valor)
    End Sub

    <Fact>
    Public Sub Direccion_PermisosCambioDeClaveYSalir()
        Dim pantalla = AbrirCaja()
        ' Answering the director prompt with msPwd opens exactly one
        ' PermisosUsuarios.frmPrincipal.
        Responder(ConClave(msPwd))
        pantalla.btnPwdDirector.PerformClick()
        Respondido()
        Assert.Single(Application.OpenForms.OfType(Of PermisosUsuarios.frmPrincipal))
        ' The password-change button opens exactly one frm_CambioPWDireccion.
        pantalla.CambioPwdDireccion.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Configuracion.frm_CambioPWDireccion))

        ' Cancelling the director prompt disposes the screen and leaves the non-public static
        ' PermisoCaja field Nothing; it is read by reflection because it is not public.
        Responder(Pulsar("Cancelar"))
        pantalla.btnPwdDirector.PerformClick()
        Esperar(Function() pantalla.IsDisposed)
        Assert.Null(GetType(frmPermisosCaja).GetField("PermisoCaja", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))

        ' btnCancelar also clears the shared mfrmPermisosCaja field.
        AbrirCaja().btnCancelar.PerformClick()
        Assert.Null(mfrmPermisosCaja)
    End Sub

    <Fact>
    Public Sub Ayuda_PasarPorUnaOpcionMuestraSuAyuda()
        Dim pantalla = AbrirCaja()
        ' Passing over an option writes that option's help sentence into txtHelp.
        Pasar(pantalla.BtnOnOffNroPedido)
        Assert.Equal("Habilita que el cliente pueda ver el número de pedido en el tactil.", pantalla.txtHelp.Text)
        Pasar(pantalla.BtnOnOffOrdenarPosicion)
        Assert.Equal("Ordenará los productos de la misma sección, en el orden que esta tengan establecido", pantalla.txtHelp.Text)
    End Sub

    <Fact>
    Public Sub BaseDeProductos_SinOleDbLoDiceElMensaje()
        ' An empty file with a .mdb name is enough here; the expected message below shows that
        ' reading it fails because OleDb is not implemented.
        Dim productos = Path.Combine(Path.GetTempPath(), "productos-pruebas.mdb")
        File.WriteAllText(productos, "")
        Dim mensaje = ""
        Dim pantalla = AbrirCaja()
        ' The first handler acts only on an ownerless form titled 'Selecciona la BB.DD. de
        ' productos' and returns Nothing for any other form; it types the path into the editable
        ' combo box and presses Open.
        Responder(Function(f) If(TypeOf f.Owner Is Form OrElse f.Text <> "Selecciona la BB.DD. de productos", Nothing,
                                 Sub()
                                     f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = productos
                                     f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open").PerformClick()
                                 End Sub),
                  Function(f) Sub()
                                  ' The message box text is read from its private msgbox_text
                                  ' field by reflection before OK is pressed.
                                  mensaje = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                  Pulsar("OK")(f)()
                              End Sub)
        pantalla.btnMeterArticulos.PerformClick()
        Respondido()
        Assert.Equal("No se puede leer la Base de datos de Productos: OleDb is not implemented.", mensaje)
    End Sub

    <Fact>
    Public Sub LlamadasPublicas_ComoEstanEscritas()
        ' Calls public methods directly and asserts what they return now; tieneCorreo turns True
        ' once confirmacion_reserva_correo has a row.
        Dim pantalla = New frmPermisosCaja(Nothing, "EMP", "admin", Clave, "38")
        Assert.False(pantalla.tieneCorreo())
        Ejecutar("INSERT INTO confirmacion_reserva_correo VALUES (1)")
        Assert.True(pantalla.tieneCorreo())
        Dim archivo = Path.Combine(Path.GetTempPath(), "crearArchivo-caja")
        ' crearArchivo returns True, and the file can then be opened with FileShare.None, so no
        ' handle to it is left open.
        Assert.True(pantalla.crearArchivo(archivo))
        File.Open(archivo, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        pantalla.CambiarEnlace()
        ' Each of these calls is asserted to raise the exception type shown.
        Assert.Throws(Of NotImplementedException)(Sub() pantalla.AbroConexionInformes())
        Assert.Throws(Of NotImplementedException)(Sub() pantalla.ObtenerDisco_Procesador("", ""))
        Assert.Throws(Of NullReferenceException)(Function() pantalla.obtenerNombreBD())
    End Sub
End Class
