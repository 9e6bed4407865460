' Event handlers for an administration form that stores each on-screen switch as soon as its Valor
' changes, mostly as 0/1 rows in Parametros_Configuracion, written through dm.GrabacionBD or
' dm.Update_BD_Local. Some pairs of options exclude each other: enabling one writes the other to 0
' in the database and also turns its switch off on screen. Mouse-enter and hover handlers put
' translated help into txtHelp. The ticket and pre-ticket buttons save a default as soon as the
' pointer enters them. FORMULARIO is set to Nothing on every close path.
Imports PermisosUsuarios
Imports UtilidadesNet
Imports ServicioCorreos
Partial Public Class frmPermisosAdministracion
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The confirmation prompt uses a different translated message for switching on and for
    ''' switching off. Pressing Cancel returns before anything is written.
    ''' </summary>
    Private Sub btn_utilizarsalones_ValorCambiado()
        Dim valido As Boolean = True
        Dim valor As Integer
        Dim cad As String
        Dim dtr As DataTableReader
        If bt_utilizarsalones.Valor = True Then
            Dim resp As MsgBoxResult = MsgBox(Configuracion.Idioma.Traduccion_Idioma(9999), MsgBoxStyle.OkCancel, Configuracion.Idioma.Traduccion_Idioma(10187))
            If resp = MsgBoxResult.Ok Then
                valido = True
            Else
                valido = False
            End If
        Else
            Dim resp As MsgBoxResult = MsgBox(Configuracion.Idioma.Traduccion_Idioma(10000), MsgBoxStyle.OkCancel, Configuracion.Idioma.Traduccion_Idioma(10187))
            If resp = MsgBoxResult.Ok Then
                valido = True
            Else
                valido = False
            End If
        End If
        If valido = False Then Exit Sub

        ' The switch state becomes 1 when on and 0 when off, and this number is what gets stored.
        valor = 0
        cad = "" & gPc & gUsuario_Logeado & ""
        If bt_utilizarsalones.Valor = True Then
            valor = 1
        Else
            valor = 0
        End If
        ' The row is updated if the lookup returns one and inserted otherwise, so there is at most
        ' one write per call. The reader is closed on both paths.
        dtr = dm.ConsultaBD_DataTableReader(cad)
        If dtr.Read Then
            Dim cad_upd As String = "" & valor & ""
            Dim cad_where As String = "" & gPc & gUsuario_Logeado & ""
            dm.Update_BD_Local("", cad_upd, "", False, cad_where, False, "", "", "", -1)
        Else
            dm.GrabacionBD("" & valor & "" & gPc & gUsuario_Logeado & "")
        End If
        dtr.Close()

    End Sub

    ''' <summary>
    ''' Turning this on also stores 0 for the password-on-entry option, sets Entrar to 0 in every
    ''' Pwd_UsuarioEntrarSalir row (the statement has no WHERE), and clears the password switch on
    ''' screen. This keeps the two entry checks exclusive.
    ''' </summary>
    Private Sub bt_pedirempleado_ValorCambiado()
        If bt_pedirempleado.Valor = False Then
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro ='Pedir_Empleado_Entrar_Salir' ")
        Else
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro ='Pedir_Empleado_Entrar_Salir' ")
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro ='Pedir_Contraseña_Entrar_Salir' ")
            dm.GrabacionBD(" UPDATE Pwd_UsuarioEntrarSalir SET Entrar = 0 ")
            bt_pedircontrasena.Valor = False
        End If


    End Sub


    ''' <summary>
    ''' This is the mirror of bt_pedirempleado_ValorCambiado: enabling password-on-entry clears the
    ''' employee-on-entry option, its switch and every Entrar flag.
    ''' </summary>
    Private Sub bt_pedircontrasena_ValorCambiado()
        If bt_pedircontrasena.Valor = False Then
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro ='Pedir_Contraseña_Entrar_Salir' ")
        Else
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro ='Pedir_Contraseña_Entrar_Salir' ")
            dm.GrabacionBD(" UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro ='Pedir_Empleado_Entrar_Salir' ")
            dm.GrabacionBD(" UPDATE Pwd_UsuarioEntrarSalir SET Entrar = 0 ")
            bt_pedirempleado.Valor = False
        End If
    End Sub

    ''' <summary>
    ''' Valor is a Boolean concatenated into the SQL, so the text holds True or False instead of the
    ''' 0/1 that the other handlers write. This handler does not clear the employee-on-entry option.
    ''' </summary>
    Private Sub btnPedirPwdEntrar_ValorCambiado()

        Dim cad_id As String = "UPDATE Parametros_Configuracion SET Valor = " & btnPedirPwdEntrar.Valor & " WHERE Parametro ='Pedir_Contraseña_Entrar_Salir' "


        dm.Update_BD_Local("Parametros_Configuracion", cad_id, "", False, "", False, "", "", "", -1)

    End Sub

    ''' <summary>
    ''' This writes Pedir_Contraseña_Venta with the same Boolean-to-text concatenation as
    ''' btnPedirPwdEntrar_ValorCambiado.
    ''' </summary>
    Private Sub btnActivarPwdCajetin_ValorCambiado()

        Dim cad_id As String = "UPDATE Parametros_Configuracion SET Valor = " & btnActivarPwdCajetin.Valor & " WHERE Parametro ='Pedir_Contraseña_Venta' "


        dm.Update_BD_Local("Parametros_Configuracion", cad_id, "", False, "", False, "", "", "", -1)

    End Sub

    ''' <summary>
    ''' On is stored as -1, which is CInt(True) in VB, and off is stored as 0. For example,
    ''' switching on gives "SET Valor = -1".
    ''' </summary>
    Private Sub btnPedirClaveGerencia_ValorCambiado()
        Dim valor As Integer
        If btnPedirClaveGerencia.Valor = True Then
            valor = -1
        Else
            valor = 0
        End If

        Dim cad_id As String = "UPDATE Parametros_Configuracion SET Valor = " & valor & " WHERE Parametro ='Pedir_Contraseña_Permiso_Gerencia' "


        dm.Update_BD_Local("Parametros_Configuracion", cad_id, "", False, "", False, "", "", "", -1)
    End Sub


    ''' <summary>
    ''' FORMULARIO is cleared before Close. FormClosing clears it as well, so it ends up Nothing
    ''' whichever way the form is closed.
    ''' </summary>
    Private Sub btnAtras_Click(ByVal sender As Object, ByVal e As EventArgs)
        FORMULARIO = Nothing
        Me.Close()
    End Sub


    Private Sub FrmExportacion_Load()


    End Sub


    ''' <summary>
    ''' The password-change form opens non-modally and receives the current session values, so this
    ''' form stays usable while it is open.
    ''' </summary>
    Private Sub btnDireccionpwd_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Direccion_pwd As New Configuracion.frm_CambioPWDireccion(usuario, PwdPermisoCodigo, M_Licencia, gPc, gUsuario_Logeado)
        Direccion_pwd.Show()
    End Sub


    ''' <summary>
    ''' Both branches first run the same Cajetin_Cabeceras update, filtered by gPc and
    ''' gUsuario_Logeado. Only the value stored for Pedir_Empleado_Caja_Cambio_PVP differs.
    ''' </summary>
    Private Sub btnPedirEmpleadoCaja_ValorCambiado()
        If btnPedirEmpleadoCaja.Valor = True Then
            Dim cad_empcaja As String = ""
            Dim cad_where As String = "" & gPc & gUsuario_Logeado & "' "
            dm.Update_BD_Local("Cajetin_Cabeceras", cad_empcaja, "", False, cad_where, False, "", "", "", -1)

            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Pedir_Empleado_Caja_Cambio_PVP'")
            dm.GrabacionBD("")
        Else
            Dim cad_empcaja As String = ""
            Dim cad_where As String = "" & gPc & gUsuario_Logeado & "' "
            dm.Update_BD_Local("Cajetin_Cabeceras", cad_empcaja, "", False, cad_where, False, "", "", "", -1)
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Pedir_Empleado_Caja_Cambio_PVP'")
        End If


    End Sub

    ''' <summary>
    ''' Enabling cash closing stores 0 for blind partial closing and for the management-password
    ''' option. Only btnCierreCiegoParcial is changed on screen; btnPedirClaveGerencia keeps the
    ''' state it shows.
    ''' </summary>
    Private Sub btnCierrecaja_ValorCambiado()
        If btnCierrecaja.Valor = False Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Cierre_Caja'")
        Else
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Cierre_Caja'")

            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Cierre_Caja_Parcial_Ciego'")
            btnCierreCiegoParcial.Valor = False

            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Pedir_Contraseña_Permiso_Gerencia'")
        End If


    End Sub
    ''' <summary>
    ''' Turning this off writes 0 and returns. Turning it on writes 1 and clears blind partial
    ''' closing. If tieneCorreo finds no usable mail service, the setup form opens modally, and the
    ''' setting stays 1 whatever that dialog returns.
    ''' </summary>
    Private Sub btnEmailcierre_ValorCambiado()
        If btnEmailcierre.Valor = False Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Email_Cierre_Automatico'")
            Return
        End If
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Email_Cierre_Automatico'")
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Cierre_Caja_Parcial_Ciego'")
        If tieneCorreo() = False Then
            'Tiene que configurar su email
            Dim form As New ServicioCorreos.FrmAltaServicio(usuario, PwdPermisoCodigo, M_Licencia, gPc, gUsuario_Logeado)
            form.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' The result is True when any configuration row is free (Gratis = 1) or has FechaFin later
    ''' than the server's current time. TOP 1 and the ORDER BY only choose which row is returned;
    ''' only whether a row exists matters. The reader is closed before the function returns.
    ''' </summary>
    Public Function tieneCorreo() As Boolean
        tieneCorreo = False
        Dim dtr As DataTableReader
        dtr = dm.ConsultaBD_DataTableReader("SELECT TOP 1 * FROM Correos_Servicio_Config WHERE Gratis = 1 OR FechaFin > Getdate() ORDER BY NoBorrar DESC ")
        If dtr.Read Then
            tieneCorreo = True
        End If
        dtr.Close()
    End Function
    ''' <summary>
    ''' Enabling reservation confirmation also stores 0 for blind partial closing, as the other
    ''' closing-related switches do.
    ''' </summary>
    Private Sub btnConfirmacionReserva_ValorCambiado()
        If btnConfirmacionReserva.Valor = False Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Pedir_Pwd_Confirmar_Reserva'")
            Return
        End If
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Cierre_Caja_Parcial_Ciego'")
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Pedir_Pwd_Confirmar_Reserva'")


    End Sub

    ''' <summary>
    ''' Cancelling the password dialog closes this whole administration form. Any other result opens
    ''' the PermisosUsuarios main form obtained through Instance.
    ''' </summary>
    Private Sub btnPedirPwdCajetinFormula_ValorCambiado(sender As Object, e As EventArgs)

        Dim OPWDformula As New frmPwdDirector(usuario, gUsuario_Logeado, PwdPermisoCodigo, M_Licencia, Me.Location, Me.Size)
        Dim res As DialogResult = OPWDformula.ShowDialog
        If res = DialogResult.Cancel Then
            ' Not valid
            Me.Close()

        Else
            ' Valido
            Dim drFormula As PermisosUsuarios.frmPrincipal = PermisosUsuarios.frmPrincipal.Instance(usuario, PwdPermisoCodigo, M_Licencia, Usuario_Permiso_Codigo, gUsuario_Logeado)
            drFormula.Show()
        End If
    End Sub

    ''' <summary>
    ''' All three buttons are reset to the normal colour first, so only the entered button is
    ''' highlighted. The selection is saved when the pointer enters the button, not on click.
    ''' Neither UPDATE has a WHERE clause, so every Tickets row gets 0 and then the entered button's
    ''' Text. The late-bound sender.BackColor and sender.Text rely on Option Strict being off.
    ''' </summary>
    Private Sub btnTicket_MouseEnter(sender As Object, e As EventArgs)
        btnTicket1.BackColor = objColorear.ObtenercolorFondoBoton
        btnTicket2.BackColor = objColorear.ObtenercolorFondoBoton
        btnTicket3.BackColor = objColorear.ObtenercolorFondoBoton
        sender.BackColor = objColorear.ObtenerColor_Foco

        dm.GrabacionBD("UPDATE Tickets set Habitual=0 ")
        dm.GrabacionBD("UPDATE Tickets set Habitual= " & sender.Text & " ")
    End Sub

    ''' <summary>
    ''' This does the same as btnTicket_MouseEnter, but for the PreTickets table and the pre-ticket
    ''' buttons.
    ''' </summary>
    Private Sub btnPreticket_MouseEnter(sender As Object, e As EventArgs)
        btnPreticket1.BackColor = objColorear.ObtenercolorFondoBoton
        btnPreticket2.BackColor = objColorear.ObtenercolorFondoBoton
        btnPreticket3.BackColor = objColorear.ObtenercolorFondoBoton
        sender.BackColor = objColorear.ObtenerColor_Foco
        dm.GrabacionBD("UPDATE PreTickets set Habitual=0 ")
        dm.GrabacionBD("UPDATE PreTickets set Habitual= " & sender.Text & " ")
    End Sub

    Private Sub btnTicket1_MouseHover(sender As Object, e As MouseEventArgs)

        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10302)

    End Sub

    Private Sub btnPreticket1_MouseHover(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10303)
    End Sub

    ''' <summary>
    ''' Two translated entries are joined with a line break so the help box shows them on separate
    ''' lines.
    ''' </summary>
    Private Sub btnConfirmacionReserva_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10061) & vbCrLf & Configuracion.Idioma.Traduccion_Idioma(10074)

    End Sub

    Private Sub btnPedirPwdCajetinFormula_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10133) & vbCrLf & Configuracion.Idioma.Traduccion_Idioma(10134)
    End Sub
    Private Sub btnPwdCajetinJornada_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(20153) & vbCrLf & Configuracion.Idioma.Traduccion_Idioma(20154)

    End Sub
    Private Sub btnActivarPwdCajetin_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10112) & vbCrLf & Configuracion.Idioma.Traduccion_Idioma(10113)
    End Sub
    ''' <summary>
    ''' Leaving the button empties the help box, so text from the last hovered control does not stay
    ''' behind.
    ''' </summary>
    Private Sub btnActivarPwdCajetin_MouseLeave(sender As Object, e As MouseEventArgs)
        txtHelp.Text = ""
    End Sub
    Private Sub btnPedirClaveGerencia_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10234) & Environment.NewLine & Configuracion.Idioma.Traduccion_Idioma(10235)
    End Sub

    Private Sub btnEmailcierre_MouseEnter(sender As Object, e As MouseEventArgs)

        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10305)

    End Sub

    Private Sub btnCierreCiegoParcial_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10116)
    End Sub

    Private Sub btnCierrecaja_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10141)
    End Sub

    Private Sub btnPedirEmpleadoCaja_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(10988)
    End Sub

    ''' <summary>
    ''' Entering this button shows no help and clears any earlier text.
    ''' </summary>
    Private Sub btnPedirPwdEntrar_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = ""
    End Sub

    ''' <summary>
    ''' Disabling tips writes 0 and returns early. Enabling writes 1 and then issues a second
    ''' GrabacionBD call.
    ''' </summary>
    Private Sub btnActivarPropina_ValorCambiado()
        If btnActivarPropina.Valor = False Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Activar_Propinas'")
            Return
        End If
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Activar_Propinas'")
        dm.GrabacionBD("")

    End Sub

    ''' <summary>
    ''' Clicking the form background shows bt_saliropciones.
    ''' </summary>
    Private Sub frmPermisosAdministracion_Click(sender As Object, e As EventArgs)

        bt_saliropciones.Visible = True

    End Sub

    ''' <summary>
    ''' This also covers closes that do not go through btnAtras, such as the window's close box.
    ''' </summary>
    Private Sub frmPermisosAdministracion_FormClosing(sender As Object, e As FormClosingEventArgs)
        FORMULARIO = Nothing

    End Sub

    ''' <summary>
    ''' Enabling saves the flag together with the minutes currently shown in lblMinutos. Disabling
    ''' leaves Tiempo_Inactividad at its last stored value.
    ''' </summary>
    Private Sub btnPedirEmpleadoInactividad_ValorCambiado()
        If btnPedirEmpleadoInactividad.Valor = False Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Pedir_Jornada_Inactividad'")
            Return
        End If
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Pedir_Jornada_Inactividad'")
        dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = " & lblMinutos.Text & " WHERE Parametro = 'Tiempo_Inactividad'")

    End Sub

    Private Sub BtnActivarPwdCajetin_ValorCambiado(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The label shows 20 minutes per track-bar step; for example, Value 3 shows 60. The minutes
    ''' are stored only while the inactivity switch is on. If it is off, they are saved later when
    ''' the switch is turned on.
    ''' </summary>
    Private Sub TrackBarMinutos_ValueChanged(sender As Object, e As EventArgs)

        lblMinutos.Text = TrackBarMinutos.Value * 20

        If btnPedirEmpleadoInactividad.Valor = True Then
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro ='Pedir_Jornada_Inactividad' ")
            dm.GrabacionBD("UPDATE Parametros_Configuracion SET Valor = " & lblMinutos.Text & " WHERE Parametro ='Tiempo_Inactividad' ")
        End If

    End Sub

    Private Sub btnActivarPTelefonico_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(20994)
    End Sub

    Private Sub btnActivarPropina_MouseEnter(sender As Object, e As MouseEventArgs)
        txtHelp.Text = Configuracion.Idioma.Traduccion_Idioma(20779)
    End Sub

    ''' <summary>
    ''' Both statements match on codigoEmpresa and not on Parametro, so they touch every matching
    ''' row. Switching off shows a message and writes 0. Switching on writes 0 and then 1, so the
    ''' rows end at 1.
    ''' </summary>
    Private Sub btnActivarPTelefonico_ValorCambiado()
        If btnActivarPTelefonico.Valor = False Then
            MsgBox(Configuracion.Idioma.Traduccion_Idioma(20939))

            dm.GrabacionBD("UPDATE Parametros_Configuracion SEt Valor= 0 where codigoEmpresa='" & gPc & gUsuario_Logeado & "'")

        Else
            dm.GrabacionBD("UPDATE Parametros_Configuracion SEt Valor= 0 where codigoEmpresa='" & gPc & gUsuario_Logeado & "'")

            dm.GrabacionBD("UPDATE parametros_Configuracion SET valor= 1 where codigoEmpresa='" & gPc & gUsuario_Logeado & "'")
        End If

    End Sub

End Class
