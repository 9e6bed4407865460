Imports System.IO
Imports Mono.Data.Sqlite
Imports Permisos

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test shares: both databases made afresh from src/Permisos.sql and src/Caja.sql, the
''' session values as Inicio fills them, and answers, in order, for the modal windows that the
''' screens open.
''' </summary>
Public MustInherit Class Prueba
    Implements IDisposable

    Protected Const Clave As String = "1234"
    Private Shared ReadOnly Carpeta As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly respuestas As New Queue(Of Func(Of Form, Action))
    Private WithEvents reloj As New Timer With {.Interval = 30}

    Protected Sub New()
        For Each base In {"Permisos", "Caja"}
            File.Delete(Path.Combine(Carpeta, base.ToLower() & "-tests.db"))
            Using cn As New SqliteConnection("Data Source=" & Path.Combine(Carpeta, base.ToLower() & "-tests.db")),
                  cmd As New SqliteCommand(File.ReadAllText(Path.Combine(Carpeta, base & ".sql")), cn)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Next
        dm = New UtilidadesNet.ConexionNet(Nothing)
        gPc = "TPV1" : gUsuario_Logeado = "admin" : usuario = "admin"
        PwdPermisoCodigo = "" : M_Licencia = Nothing : Usuario_Permiso_Codigo = ""
        msHost = "localhost" : msCatalog = "1" : msLogin = "0" : msPwd = "pwd" : msId_Empleado = "7"
        msId_Grupo_Empleados = "ADMINISTRACION_PTELEFONICO_RESERVAS ADMINISTRACION_PRECIO_CON_IVA"
        reloj.Start()
    End Sub

    ''' <summary>
    ''' The administration screen's database with the cash register's attached as caja: a table
    ''' that only one of them holds needs no prefix.
    ''' </summary>
    Private Shared Function Bases() As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" & Path.Combine(Carpeta, "permisos-tests.db"))
        cn.Open()
        Using cmd As New SqliteCommand("ATTACH DATABASE @p0 AS caja", cn)
            cmd.Parameters.AddWithValue("@p0", Path.Combine(Carpeta, "caja-tests.db"))
            cmd.ExecuteNonQuery()
        End Using
        Return cn
    End Function

    Protected Shared Sub Ejecutar(sql As String)
        Using cn = Bases(), cmd As New SqliteCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The first value of a query whose values go in as parameters @p0, @p1 and so on.</summary>
    Protected Shared Function Valor(sql As String, ParamArray valores() As Object) As Object
        Using cn = Bases(), cmd As New SqliteCommand(sql, cn)
            For i = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Protected Shared Function Parametro(nombre As String) As Long
        Return Valor("SELECT Valor FROM Parametros_Configuracion WHERE Parametro = @p0", nombre)
    End Function

    ''' <summary>Queues answers for the next modal windows, each given to the first window it fits.</summary>
    Protected Sub Responder(ParamArray answers() As Func(Of Form, Action))
        For Each respuesta In answers
            respuestas.Enqueue(respuesta)
        Next
    End Sub

    ''' <summary>Types a password into the director's dialog and presses Aceptar.</summary>
    Protected Shared Function ConClave(texto As String) As Func(Of Form, Action)
        Return Function(f) If(TypeOf f Is frmPwdDirector, Sub()
                                                               f.Controls.OfType(Of TextBox).Single().Text = texto
                                                               Boton(f, "Aceptar").PerformClick()
                                                           End Sub, Nothing)
    End Function

    ''' <summary>Presses the button of that text in the modal window that has one (a MsgBox's OK, Cancel, Yes or No).</summary>
    Protected Shared Function Pulsar(texto As String) As Func(Of Form, Action)
        Return Function(f) If(Boton(f, texto) Is Nothing, Nothing, Sub() Boton(f, texto).PerformClick())
    End Function

    Private Shared Function Boton(padre As Control, texto As String) As Button
        For Each hijo As Control In padre.Controls
            If TypeOf hijo Is Button AndAlso hijo.Text.Replace("&", "") = texto Then Return hijo
            Dim dentro = Boton(hijo, texto)
            If dentro IsNot Nothing Then Return dentro
        Next
        Return Nothing
    End Function

    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
            Dim accion = If(respuestas.Count > 0, respuestas.Peek()(f), Nothing)
            If accion IsNot Nothing Then
                respuestas.Dequeue()
                accion()
            End If
        Next
    End Sub

    ''' <summary>Lets the screens run until the condition holds; fails after ten seconds.</summary>
    Protected Shared Sub Esperar(condicion As Func(Of Boolean))
        Dim limite = DateTime.Now.AddSeconds(10)
        While Not condicion() AndAlso DateTime.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(condicion())
    End Sub

    ''' <summary>Lets the screens run until every queued answer has been given.</summary>
    Protected Sub Respondido()
        Esperar(Function() respuestas.Count = 0)
    End Sub

    ''' <summary>
    ''' Shows a screen past a wrong password, then the right one; tells whether its options and help
    ''' stayed hidden while the director's dialog was open.
    ''' </summary>
    Protected Function MostrarTrasClaveErrada(pantalla As Form, opciones As Control, ayuda As Control) As Boolean
        Dim ocultas As Boolean
        Responder(Function(f) If(TypeOf f Is frmPwdDirector, Sub()
                                                                 ocultas = Not opciones.Visible AndAlso Not ayuda.Visible
                                                                 ConClave("otra")(f)()
                                                             End Sub, Nothing),
                  ConClave(Clave))
        pantalla.Show()
        Esperar(Function() opciones.Visible AndAlso ayuda.Visible)
        Return ocultas
    End Function

    ''' <summary>The administration screen as Inicio opens it, past its director password.</summary>
    Protected Function AbrirAdministracion() As frmPermisosAdministracion
        Dim pantalla = NuevaAdministracion()
        Responder(ConClave(Clave))
        pantalla.Show()
        Esperar(Function() pantalla.Panel2.Visible)
        Return pantalla
    End Function

    Protected Shared Function NuevaAdministracion() As frmPermisosAdministracion
        FORMULARIO = New frmPermisosAdministracion(Nothing, New UtilidadesNet.ColorearNet, gUsuario_Logeado, msId_Empleado, msId_Grupo_Empleados,
                                                   Nothing, "CTA", "DIR", "38", Clave)
        Return FORMULARIO
    End Function

    ''' <summary>The cash-register screen as Inicio opens it, past its director password.</summary>
    Protected Function AbrirCaja() As frmPermisosCaja
        mfrmPermisosCaja = New frmPermisosCaja(Nothing, "EMP", "admin", Clave, "38")
        Responder(ConClave(Clave))
        mfrmPermisosCaja.Show()
        Esperar(Function() mfrmPermisosCaja.Panel2.Visible)
        Return mfrmPermisosCaja
    End Function

    ''' <summary>Moves the mouse onto a control: MouseEnter, then MouseMove.</summary>
    Protected Shared Sub Pasar(control As Control)
        Dim metodo = Function(nombre As String) control.GetType().GetMethod(nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        metodo("OnMouseEnter").Invoke(control, {EventArgs.Empty})
        metodo("OnMouseMove").Invoke(control, {New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0)})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Assert.Empty(respuestas)
    End Sub
End Class
