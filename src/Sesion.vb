''' <summary>
''' The session values that both screens read: who is working, on which terminal, and the suite's
''' shared connection. Inicio fills them from the settings file.
''' </summary>
Public Module Sesion
    Public dm As UtilidadesNet.ConexionNet
    Public gPc As String
    Public gUsuario_Logeado As String
    Public usuario As String
    Public PwdPermisoCodigo As String
    ''' <summary>The suite's licence code: not in this program, and no setting gives it.</summary>
    Public M_Licencia As String
    Public Usuario_Permiso_Codigo As String
    Public msHost As String
    Public msCatalog As String
    Public msLogin As String
    Public msPwd As String
    Public msId_Empleado As String
    Public msId_Grupo_Empleados As String
    ''' <summary>The open administration screen; it clears this when it closes.</summary>
    Public FORMULARIO As Form
    ''' <summary>The open cash-register screen; its Cancelar button clears this.</summary>
    Public mfrmPermisosCaja As frmPermisosCaja
End Module
