Imports System.Configuration

''' <summary>
''' The start: fills the session values from the settings file (App.config) and opens
''' frmPermisosAdministracion, or frmPermisosCaja when started with the argument caja. Mono cannot
''' make an OleDbConnection, so the screens are handed Nothing and reach the database through
''' UtilidadesNet.ConexionNet.
''' </summary>
Module Inicio
    Sub Main(args As String())
        Dim ajustes = ConfigurationManager.AppSettings
        dm = New UtilidadesNet.ConexionNet(Nothing)
        gPc = ajustes("gPc")
        gUsuario_Logeado = ajustes("gUsuario_Logeado")
        usuario = ajustes("usuario")
        PwdPermisoCodigo = ajustes("PwdPermisoCodigo")
        Usuario_Permiso_Codigo = ajustes("Usuario_Permiso_Codigo")
        msHost = ajustes("msHost")
        msCatalog = ajustes("msCatalog")
        msLogin = ajustes("msLogin")
        msPwd = ajustes("msPwd")
        msId_Empleado = ajustes("msId_Empleado")
        msId_Grupo_Empleados = ajustes("msId_Grupo_Empleados")

        Application.EnableVisualStyles()
        If args.Length > 0 AndAlso args(0).ToLower() = "caja" Then
            ' The screen's director password dialog asks for its fourth value.
            mfrmPermisosCaja = New frmPermisosCaja(Nothing, ajustes("Empresa"), gUsuario_Logeado, ajustes("PwdDirector"), ajustes("PtoVenta"))
            Application.Run(mfrmPermisosCaja)
        Else
            FORMULARIO = New frmPermisosAdministracion(Nothing, New UtilidadesNet.ColorearNet, gUsuario_Logeado, msId_Empleado, msId_Grupo_Empleados,
                                                       Nothing, ajustes("Cta"), ajustes("Dir"), ajustes("PtoVenta"), ajustes("PwdDirector"))
            Application.Run(FORMULARIO)
        End If
    End Sub
End Module
