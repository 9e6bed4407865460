' Stand-in for Configuracion, the suite's settings library, which is not in this repository: the
' numbered texts, a plain window in place of the management-password screen, and the table and
' property names of CapaNegocio, matching src/Caja.sql.
Namespace Configuracion

    Public Class Idioma
        ''' <summary>The text numbered n in Traducciones, or an empty string where there is none.</summary>
        Public Shared Function Traduccion_Idioma(n As Integer) As String
            Dim texto = New UtilidadesNet.ConexionNet("Permisos").Consulta("SELECT texto FROM Traducciones WHERE numero = @p0", n)
            Return If(texto.Read(), CStr(texto("texto")), "")
        End Function
    End Class

    Public Class frm_CambioPWDireccion
        Inherits Form

        Private Shared abierta As frm_CambioPWDireccion

        Public Sub New(usuario As String, clave As String, licencia As String, terminal As String, usuarioLogeado As String)
            Sustituto.Preparar(Me, "Cambio de contraseña de dirección")
        End Sub

        Public Shared Function Instance(host As String, catalogo As String, login As String, empleado As String, clave As String) As frm_CambioPWDireccion
            If abierta Is Nothing OrElse abierta.IsDisposed Then abierta = New frm_CambioPWDireccion(host, catalogo, login, empleado, clave)
            Return abierta
        End Function
    End Class

    Public Module CapaNegocio
        Public Const cTabla_DutyP As String = "DutyP"
        Public Const cTabla_Empresa_Calculado As String = "empresa_calculado"
        Public Const cTabla_OnOffFunciones As String = "onoff_funciones_"
        Public Const cTabla_PWDEmpleadosEntrar As String = "pwd_empleados_entrar"
        Public Const cTabla_ConfirmarReserva As String = "confirmar_reserva"
        Public Const cTabla_CortePrograma As String = "corte_programa"
        Public Const cTabla_Propiedades_Control As String = "propiedades_control"
        Public Const cTabla_Confirmacion_Reserva_Correo As String = "confirmacion_reserva_correo"
        Public Const mc_Num_Pedido_Tactil_Off As String = "Num_Pedido_Tactil_Off"
        Public Const mc_Msg_Importe_Comensal_Off As String = "Msg_Importe_Comensal_Off"
        Public Const mc_UnaLineaXproducto_Off As String = "UnaLineaXproducto_Off"
        Public Const mc_SeparaTicketCocina_Off As String = "SeparaTicketCocina_Off"
        Public Const mc_ordenar_secciones As String = "ordenar_secciones"
        Public Const mc_ordenar_secciones_nombre As String = "ordenar_secciones_nombre"
    End Module

End Namespace
