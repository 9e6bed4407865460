''' <summary>
''' The statements and help texts of the options in frmPermisosAdministracion.PreciosYCocina.vb. A
''' switch's own statement flips its Parametros_Configuracion row, since its handler runs it whether
''' the switch goes on or off; the others set their row to what their name says.
''' </summary>
Public Class enumPermisos
    ''' <summary>
    ''' Because NOT Valor flips whatever is stored instead of writing the switch's state, the row
    ''' follows the switch only when both start equal: a stored 1 becomes 0 on the first run and 1
    ''' again on the second.
    ''' </summary>
    Public Const CierreCiegoParcial As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Cierre_Caja_Parcial_Ciego'"
    ''' <summary>
    ''' Statements with a fixed value leave the row in the same state however many times they run.
    ''' </summary>
    Public Const vuelve_a_seleccion As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Vuelve_A_Seleccion'"
    Public Const CierreAperturaSesiones As String = "UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Cierre_Apertura_Sesiones'"
    ''' <summary>
    ''' precio_salon, precio_terminal and precio_terminal_tipo_venta each flip a separate row, so
    ''' nothing in these statements stops all three from being 1 at once.
    ''' </summary>
    Public Const precio_salon As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Precio_Salon'"
    Public Const precio_salon_restaurante As String = "UPDATE Parametros_Configuracion SET Valor = 0 WHERE Parametro = 'Precio_Salon_Restaurante'"
    Public Const precio_terminal As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Precio_Terminal'"
    Public Const precio_terminal_tipo_venta As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Precio_Terminal_Tipo_Venta'"
    Public Const PrecioAntesDeCobrar As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Precio_Antes_De_Cobrar'"
    Public Const pedir_clave_precio As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Pedir_Clave_Precio'"
    Public Const clavePrecio As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Clave_Precio'"
    Public Const EmpleadosEnviarCocina As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Empleados_Enviar_Cocina'"
    Public Const EmpleadosRestEnviarCocina As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Empleados_Rest_Enviar_Cocina'"
    Public Const Despues_Imprimir As String = "UPDATE Parametros_Configuracion SET Valor = NOT Valor WHERE Parametro = 'Despues_Imprimir'"
    Public Const Despues_Tienda As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Despues_Tienda'"
    Public Const display_cocina_limite As String = "UPDATE Parametros_Configuracion SET Valor = 1 WHERE Parametro = 'Display_Cocina_Limite'"
    ''' <summary>valor_cocina, the kitchen mode, then valor_cocina_fin make one statement.</summary>
    Public Const valor_cocina As String = "UPDATE permisos SET activado = "
    ''' <summary>
    ''' The kitchen mode is placed between the two parts; mode 2 gives UPDATE permisos SET activado
    ''' = 2 WHERE tipoPermiso = 'ADMINISTRACION_USA_IMPRESION_COCINA'.
    ''' </summary>
    Public Const valor_cocina_fin As String = " WHERE tipoPermiso = 'ADMINISTRACION_USA_IMPRESION_COCINA'"

    Public Const helpCierreCiegoParcial As String = "Permite hacer cierres parciales de caja sin mostrar al empleado los importes esperados."
    Public Const helpPrecioSalon As String = "Los precios de venta salen del salón en el que se vende."
    Public Const helpPrecioTerminal As String = "Los precios de venta salen del terminal en el que se vende."
    Public Const helpPrecioTipoVenta As String = "Los precios de venta dependen del tipo de venta."
    Public Const helpPedirClavePrecio As String = "Pide la clave de dirección para cambiar el precio de un artículo."
    Public Const helpEmpleadosEnviarCocina As String = "Permite a los empleados enviar los pedidos a cocina e imprimir la precuenta."
    Public Const helpDespuesImprimir As String = "Vuelve a pedir el empleado después de imprimir."
    ''' <summary>
    ''' The three modes named here match the three buttons that Disposicion.Modos labels and tags 1,
    ''' 2 and 3.
    ''' </summary>
    Public Const helpCocina As String = "Elige el modo de impresión en cocina: 1, 2 o 3."
End Class
