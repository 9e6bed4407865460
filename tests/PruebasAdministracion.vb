Imports System.IO
Imports Permisos

Public Class PruebasAdministracion
    Inherits Prueba

    ''' <summary>
    ''' The colour that a highlighted print-mode button is expected to carry, taken from the same
    ''' colour source the screen is given, so the comparisons follow it if it changes.
    ''' </summary>
    Private ReadOnly Foco As Color = New UtilidadesNet.ColorearNet().ObtenerColor_Foco

    <Fact>
    Public Sub Abrir_PideLaClaveYMuestraLoQueGuardaLaBase()
        ' Seeds what the screen should read on opening; the admin7 key is gUsuario_Logeado "admin"
        ' joined to msId_Empleado "7" as Prueba sets them, and the inactivity value '3' is
        ' expected to show as 60 minutes, twenty per step as the inactivity test also shows.
        Ejecutar("INSERT INTO permisosEmpleados VALUES ('ADMINISTRACION_PUEDE_CERRAR_CAJA', '1', NULL), ('ADMINISTRACION_PEDIR_EMPLEADO_DESPUES_DE_INACTIVIDAD', 'SI', '3'),
                                                   ('admin7_CAJA_PIDE_EMPLEADO', 'NO', NULL), ('ENTRAR_AJUSTES', '0', NULL);
                  INSERT INTO permisos VALUES ('ADMINISTRACION_TICKET', '2'), ('ADMINISTRACION_PROPINA', 'SI');
                  UPDATE permisos SET activado = '3' WHERE tipoPermiso = 'ADMINISTRACION_USA_IMPRESION_COCINA'")
        ' The base class also grants ADMINISTRACION_PTELEFONICO_RESERVAS; leaving only the IVA
        ' group is what makes btnActivarPTelefonico hidden and btnPrecioTipoVenta visible below.
        msId_Grupo_Empleados = "ADMINISTRACION_PRECIO_CON_IVA"
        Dim pantalla = NuevaAdministracion()
        ' A wrong password "otra" comes first, then the right one; the options and help must stay
        ' hidden until the director's dialog accepts.
        Assert.True(MostrarTrasClaveErrada(pantalla, pantalla.Panel2, pantalla.txtHelp))

        Assert.True(pantalla.btnCierrecaja.Valor)
        Assert.False(pantalla.btnCierreCiegoParcial.Valor)
        Assert.False(pantalla.btnPedirEmpleadoCaja.Valor)
        Assert.False(pantalla.btnPedirClaveGerencia.Valor)
        Assert.True(pantalla.bt_pedirempleado.Valor)
        Assert.True(pantalla.btnActivarPropina.Valor)
        Assert.True(pantalla.btnPedirEmpleadoInactividad.Valor)
        Assert.Equal("60", pantalla.lblMinutos.Text)
        ' Ticket 2 and cocina 3 come from the seeded permisos rows; preticket 1 is expected with
        ' no row seeded for it.
        Assert.Equal(Foco, pantalla.btnTicket2.BackColor)
        Assert.Equal(Foco, pantalla.btnPreticket1.BackColor)
        Assert.Equal(Foco, pantalla.btnCocina3.BackColor)
        Assert.False(pantalla.btnActivarPTelefonico.Visible)
        Assert.True(pantalla.btnPrecioTipoVenta.Visible)
    End Sub

    <Fact>
    Public Sub Abrir_CancelarLaClaveCierraLaPantalla()
        ' Cancelling the director's dialog must dispose the screen and also clear FORMULARIO,
        ' which NuevaAdministracion set.
        Dim pantalla = NuevaAdministracion()
        Responder(Pulsar("Cancelar"))
        pantalla.Show()
        Esperar(Function() pantalla.IsDisposed)
        Assert.Null(FORMULARIO)
    End Sub

    <Fact>
    Public Sub Interruptor_ElClicCambiaYAvisaUnaVez_ElCodigoSoloMuestra()
        ' A click both flips the switch and saves it, raising ValorCambiado once; setting Valor
        ' from code only redraws it, so the count and Activar_Propinas stay at 1.
        Dim pantalla = AbrirAdministracion()
        Dim avisos = 0
        AddHandler pantalla.btnActivarPropina.ValorCambiado, Sub() avisos += 1

        pantalla.btnActivarPropina.PerformClick()
        Assert.True(pantalla.btnActivarPropina.Valor)
        Assert.Equal("ON", pantalla.btnActivarPropina.Text)
        Assert.Equal(1, avisos)
        Assert.Equal(1, Parametro("Activar_Propinas"))

        pantalla.btnActivarPropina.Valor = False
        Assert.Equal("OFF", pantalla.btnActivarPropina.Text)
        Assert.Equal(1, avisos)
        Assert.Equal(1, Parametro("Activar_Propinas"))
    End Sub

    <Fact>
    Public Sub EntradaYSalida_EmpleadoYContrasenaSeExcluyenYSeGuardan()
        ' The row starts at 1 so that the password switch can be seen setting Entrar to 0.
        Ejecutar("INSERT INTO Pwd_UsuarioEntrarSalir VALUES (1)")
        Dim pantalla = AbrirAdministracion()
        pantalla.bt_pedircontrasena.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Contraseña_Entrar_Salir"))
        Assert.Equal(0L, Valor("SELECT Entrar FROM Pwd_UsuarioEntrarSalir"))
        ' Employee and password for entering and leaving exclude each other: turning on the
        ' employee switch turns the password switch off and stores 0 for it.
        pantalla.bt_pedirempleado.PerformClick()
        Assert.False(pantalla.bt_pedircontrasena.Valor)
        Assert.Equal(1, Parametro("Pedir_Empleado_Entrar_Salir"))
        Assert.Equal(0, Parametro("Pedir_Contraseña_Entrar_Salir"))

        pantalla.btnPedirPwdEntrar.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Contraseña_Entrar_Salir"))
        pantalla.btnActivarPwdCajetin.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Contraseña_Venta"))
        ' This switch is expected to store -1 when on and 0 when off, unlike the others here,
        ' which store 1.
        pantalla.btnPedirClaveGerencia.PerformClick()
        Assert.Equal(-1, Parametro("Pedir_Contraseña_Permiso_Gerencia"))
        pantalla.btnPedirClaveGerencia.PerformClick()
        Assert.Equal(0, Parametro("Pedir_Contraseña_Permiso_Gerencia"))
        pantalla.btnPedirEmpleadoCaja.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Empleado_Caja_Cambio_PVP"))
    End Sub

    <Fact>
    Public Sub CierreDeCaja_CadaInterruptorGuardaLoSuyo()
        ' Both parameters start at 1 and TblInformes holds a row, so the test can see the
        ' cash-close switch clear them and the midnight cut switch empty the table.
        Ejecutar("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro IN ('Cierre_Caja_Parcial_Ciego', 'Pedir_Contraseña_Permiso_Gerencia');
                  INSERT INTO TblInformes VALUES ('Cierre programado')")
        Dim pantalla = AbrirAdministracion()
        ' Set from code so nothing is saved; the click on btnCierrecaja must still turn it off and
        ' store 0.
        pantalla.btnCierreCiegoParcial.Valor = True
        pantalla.btnCierrecaja.PerformClick()
        Assert.Equal(1, Parametro("Cierre_Caja"))
        Assert.Equal(0, Parametro("Cierre_Caja_Parcial_Ciego"))
        Assert.Equal(0, Parametro("Pedir_Contraseña_Permiso_Gerencia"))
        Assert.False(pantalla.btnCierreCiegoParcial.Valor)

        pantalla.btnCierreCiegoParcial.PerformClick()
        Assert.Equal(1, Parametro("Cierre_Caja_Parcial_Ciego"))
        Assert.Equal(1, Parametro("Vuelve_A_Seleccion"))
        Assert.False(pantalla.btnCierrecaja.Valor)

        ' Each switch of this kind adds its Configuracion row when turned on and removes it when
        ' turned off; the counts are read back directly.
        pantalla.btnCierreTotalizado.PerformClick()
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Configuracion WHERE claveConfiguracion = 42002"))
        pantalla.btnCierreTotalizado.PerformClick()
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Configuracion WHERE claveConfiguracion = 42002"))

        pantalla.BtnCortePrograma.PerformClick()
        Assert.True(pantalla.BtnCortePrograma.Valor)
        ' NotEqual rather than Equal to 1: only the presence of rows with this key is required
        ' while on.
        Assert.NotEqual(0L, Valor("SELECT COUNT(*) FROM Configuracion WHERE claveConfiguracion = 42000"))
        pantalla.BtnCortePrograma.PerformClick()
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Configuracion WHERE claveConfiguracion = 42000"))
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM TblInformes"))

        ' The answer is queued before the click because the window opens modally; Respondido waits
        ' until Cerrar has been pressed.
        Responder(Pulsar("Cerrar"))
        pantalla.btnEmailcierre.PerformClick()
        Respondido()
        Assert.Equal(1, Parametro("Email_Cierre_Automatico"))

        pantalla.btnConfirmacionReserva.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Pwd_Confirmar_Reserva"))
    End Sub

    <Fact>
    Public Sub ModosDeImpresion_SeGuardanYSeResaltan()
        Dim pantalla = AbrirAdministracion()
        ' Pasar raises MouseEnter then MouseMove, so merely hovering a print mode is expected to
        ' save it as Habitual and highlight only that button.
        Pasar(pantalla.btnTicket2)
        Assert.Equal(2L, Valor("SELECT Habitual FROM Tickets"))
        Assert.Equal(Foco, pantalla.btnTicket2.BackColor)
        Assert.NotEqual(Foco, pantalla.btnTicket1.BackColor)
        Pasar(pantalla.btnPreticket3)
        Assert.Equal(3L, Valor("SELECT Habitual FROM PreTickets"))
        Assert.Equal(Foco, pantalla.btnPreticket3.BackColor)

        ' Kitchen mode is chosen by click; reopening a fresh screen shows it was saved, not just
        ' painted.
        pantalla.btnCocina3.PerformClick()
        Assert.Equal(Foco, pantalla.btnCocina3.BackColor)
        Assert.NotEqual(Foco, pantalla.btnCocina1.BackColor)
        pantalla.Close()
        Assert.Equal(Foco, AbrirAdministracion().btnCocina3.BackColor)
    End Sub

    <Fact>
    Public Sub Precios_SalonTerminalYTipoDeVentaSeExcluyen()
        Dim pantalla = AbrirAdministracion()
        ' Salon, terminal and sale-type pricing are mutually exclusive: turning one on clears the
        ' others, whatever order they were set in.
        pantalla.btnPrecioterminal.Valor = True
        pantalla.btnPrecioTipoVenta.Valor = True
        pantalla.btnPrecioSalon.PerformClick()
        Assert.False(pantalla.btnPrecioterminal.Valor)
        Assert.False(pantalla.btnPrecioTipoVenta.Valor)
        Assert.Equal(1, Parametro("Precio_Salon"))

        pantalla.btnPrecioterminal.PerformClick()
        Assert.False(pantalla.btnPrecioSalon.Valor)
        pantalla.btnPrecioTipoVenta.PerformClick()
        Assert.False(pantalla.btnPrecioterminal.Valor)
        Assert.Equal(1, Parametro("Precio_Antes_De_Cobrar"))

        ' One click must write both Pedir_Clave_Precio and Clave_Precio.
        pantalla.btnPedirClavePrecio.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Clave_Precio"))
        Assert.Equal(1, Parametro("Clave_Precio"))
    End Sub

    <Fact>
    Public Sub Servicio_PropinasTelefonoCocinaPrecuentaYMesas()
        ' The row's third column is gPc "TPV1" joined to usuario "admin", the key this terminal's
        ' phone-order setting is read under.
        Ejecutar("INSERT INTO Parametros_Configuracion VALUES ('Telefonico', 0, 'TPV1admin')")
        Dim pantalla = AbrirAdministracion()
        pantalla.btnActivarPTelefonico.PerformClick()
        Assert.Equal(1, Parametro("Telefonico"))
        ' Turning phone orders off shows a message box whose OK must be pressed before the value
        ' reads 0.
        Responder(Pulsar("OK"))
        pantalla.btnActivarPTelefonico.PerformClick()
        Respondido()
        Assert.Equal(0, Parametro("Telefonico"))

        ' Each of these switches saves two parameters at once.
        pantalla.btnEmpleadosEnviarCocina.PerformClick()
        Assert.Equal(1, Parametro("Empleados_Enviar_Cocina"))
        Assert.Equal(1, Parametro("Empleados_Rest_Enviar_Cocina"))
        pantalla.btnDespuesImprimir.PerformClick()
        Assert.Equal(1, Parametro("Despues_Imprimir"))
        Assert.Equal(1, Parametro("Despues_Tienda"))

        ' Turning on salons shows a message and leaves the switch off.
        Responder(Pulsar("OK"))
        pantalla.bt_utilizarsalones.PerformClick()
        Respondido()
        Assert.False(pantalla.bt_utilizarsalones.Valor)
    End Sub

    <Fact>
    Public Sub Inactividad_ElInterruptorYLosMinutosSeGuardan()
        Dim pantalla = AbrirAdministracion()
        ' Turning the switch on also saves 20 minutes; the slider then saves twenty per step, so 4
        ' gives 80.
        pantalla.btnPedirEmpleadoInactividad.PerformClick()
        Assert.Equal(1, Parametro("Pedir_Jornada_Inactividad"))
        Assert.Equal(20, Parametro("Tiempo_Inactividad"))
        pantalla.TrackBarMinutos.Value = 4
        Assert.Equal("80", pantalla.lblMinutos.Text)
        Assert.Equal(80, Parametro("Tiempo_Inactividad"))

        ' While the switch is off the slider still updates the label, to 40 for step 2, but leaves
        ' the saved 80 untouched.
        pantalla.btnPedirEmpleadoInactividad.PerformClick()
        Assert.Equal(0, Parametro("Pedir_Jornada_Inactividad"))
        pantalla.TrackBarMinutos.Value = 2
        Assert.Equal("40", pantalla.lblMinutos.Text)
        Assert.Equal(80, Parametro("Tiempo_Inactividad"))
    End Sub

    <Fact>
    Public Sub Licencias_ReservasYVisorEscribenYCopianElVisor()
        ' Estado and EstadoVisor are expected to become "CTADIR", the "CTA" and "DIR" that
        ' NuevaAdministracion passes; CTSL's Valor falls from 5 to 1 and then to 0.
        Ejecutar("INSERT INTO DirectorPtoVenta VALUES ('', ''); INSERT INTO CTSL VALUES ('CTADIR', 5)")
        Dim escritorio = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "escritorio-pruebas")).FullName
        ' Points the desktop at a temporary folder so the copy of the viewer can be checked and
        ' removed.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", escritorio)
        Dim visor = Path.Combine(Application.StartupPath, "VisorDatosUT_CES")
        File.WriteAllText(visor, "visor")
        Try
            Dim pantalla = AbrirAdministracion()
            pantalla.btnActivarReservas.PerformClick()
            Assert.Equal("CTADIR", Valor("SELECT Estado FROM DirectorPtoVenta"))
            Assert.Equal(1L, Valor("SELECT Valor FROM CTSL"))

            ' Yes turns the viewer on and copies the file to the desktop; OK then turns it off and
            ' deletes the copy; No leaves it off.
            Responder(Pulsar("Yes"))
            pantalla.btnActivarVisor.PerformClick()
            Respondido()
            Assert.Equal("CTADIR", Valor("SELECT EstadoVisor FROM DirectorPtoVenta"))
            Assert.Equal(0L, Valor("SELECT Valor FROM CTSL"))
            Assert.True(File.Exists(Path.Combine(escritorio, "VisorDatosUT_CES")))

            Responder(Pulsar("OK"))
            pantalla.btnActivarVisor.PerformClick()
            Respondido()
            Assert.False(File.Exists(Path.Combine(escritorio, "VisorDatosUT_CES")))

            Responder(Pulsar("No"))
            pantalla.btnActivarVisor.PerformClick()
            Respondido()
            Assert.False(pantalla.btnActivarVisor.Valor)
        Finally
            File.Delete(visor)
        End Try
    End Sub

    <Fact>
    Public Sub Ayuda_PasarPorUnaOpcionMuestraSuAyuda()
        ' The cash-close help is read from Traducciones by this number, so the row's text must
        ' appear as the help.
        Ejecutar("INSERT INTO Traducciones VALUES (10141, 'Ayuda del cierre de caja')")
        Dim pantalla = AbrirAdministracion()
        Pasar(pantalla.btnCierrecaja)
        Assert.Equal("Ayuda del cierre de caja", pantalla.txtHelp.Text)
        Pasar(pantalla.btnPrecioTipoVenta)
        Assert.Equal(enumPermisos.helpPrecioTipoVenta, pantalla.txtHelp.Text)
        ' Hovering a label, not only a button, is expected to show the kitchen help.
        Pasar(pantalla.Label13)
        Assert.Equal(enumPermisos.helpCocina, pantalla.txtHelp.Text)
        Pasar(pantalla.BtnCortePrograma)
        Assert.Equal("Establece si se debe de hacer el autocorte a medianoche", pantalla.txtHelp.Text)
    End Sub

    <Fact>
    Public Sub Direccion_CambioDeClaveYPermisosDeUsuarios()
        Dim pantalla = AbrirAdministracion()
        ' Only one password-change window may be open, as its Instance reuses the open one.
        pantalla.btnDireccionpwd.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Configuracion.frm_CambioPWDireccion))

        ' Without the suite's licence code no password opens the users' permissions screen.
        Responder(ConClave(""), Pulsar("Cancelar"))
        pantalla.btnPedirPwdCajetinFormula.PerformClick()
        Esperar(Function() pantalla.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of PermisosUsuarios.frmPrincipal))
    End Sub

    <Fact>
    Public Sub Salir_AtrasYCerrarOlvidanLaPantalla()
        ' Both leaving by Atras and closing the window must clear FORMULARIO.
        AbrirAdministracion().btnAtras.PerformClick()
        Assert.Null(FORMULARIO)
        Dim pantalla = AbrirAdministracion()
        pantalla.Close()
        Assert.Null(FORMULARIO)
    End Sub

    <Fact>
    Public Sub LlamadasPublicas_CorreoArchivoYEnlace()
        ' No mail configuration, or one whose date has passed, means no mail; only a future date
        ' counts.
        Dim pantalla = NuevaAdministracion()
        Assert.False(pantalla.tieneCorreo())
        Ejecutar("INSERT INTO Correos_Servicio_Config VALUES (0, '2000-01-01 00:00:00', 0)")
        Assert.False(pantalla.tieneCorreo())
        Ejecutar("INSERT INTO Correos_Servicio_Config VALUES (0, '2999-01-01 00:00:00', 0)")
        Assert.True(pantalla.tieneCorreo())

        Dim archivo = Path.Combine(Path.GetTempPath(), "crearArchivo-pruebas")
        Assert.True(pantalla.crearArchivo(archivo))
        ' Opening with FileShare.None fails if the screen still holds the file it created.
        File.Open(archivo, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Assert.False(pantalla.crearArchivo(Path.Combine(archivo, "no", "existe")))

        ' CambiarEnlace swaps the program file with an alternative: the first call keeps the
        ' current one as _L5_4_2a2 and puts _L5_4_2 in place, the next call undoes it.
        Dim enlace = Function(nombre As String) Path.Combine(Application.StartupPath, "ProgramaInterfaces" & nombre & ".exe")
        File.WriteAllText(enlace(""), "actual")
        File.WriteAllText(enlace("_L5_4_2"), "anterior")
        Try
            pantalla.CambiarEnlace()
            Assert.Equal("actual", File.ReadAllText(enlace("_L5_4_2a2")))
            Assert.Equal("anterior", File.ReadAllText(enlace("")))
            pantalla.CambiarEnlace()
            Assert.Equal("actual", File.ReadAllText(enlace("")))
            Assert.False(File.Exists(enlace("_L5_4_2a2")))
            pantalla.CambiarEnlace()
            Assert.Equal("anterior", File.ReadAllText(enlace("")))

            ' With the plain file and _L5_4_2a2 gone, the _L5_4_4 pair is expected to be the one
            ' swapped.
            File.Delete(enlace(""))
            File.Delete(enlace("_L5_4_2a2"))
            File.WriteAllText(enlace("_L5_4_4"), "actual")
            ' The swap is done before Shell, which starts no text file.
            Assert.Throws(Of FileNotFoundException)(Sub() pantalla.CambiarEnlace())
            Assert.Equal("actual", File.ReadAllText(enlace("_L5_4_4a2")))
            Assert.Equal("anterior", File.ReadAllText(enlace("_L5_4_4")))
        Finally
            ' Deletes every name whatever state the swaps left, so later runs start clean.
            For Each nombre In {"", "_L5_4_2", "_L5_4_2a2", "_L5_4_4", "_L5_4_4a2"}
                File.Delete(enlace(nombre))
            Next
        End Try
    End Sub
End Class
