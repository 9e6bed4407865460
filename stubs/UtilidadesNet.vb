' Stand-in for UtilidadesNet, the suite's utility library, which is not in this repository: only
' the members that the screens call. Mono has no OleDb, so ConexionNet ignores the OleDbConnection
' it is handed and opens, through Mono.Data.Sqlite, the SQLite file named by the "Permisos"
' connection string of the program's .config file. cls_Utilidades, the cash register's own local
' database, opens the one named by the "Caja" connection string.
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace UtilidadesNet

    Public Class ConexionNet
        Private ReadOnly cadena As String

        Public Sub New(cn As OleDbConnection)
            Me.New("Permisos")
        End Sub

        ''' <summary>The SQLite file named by that connection string of the .config file.</summary>
        Friend Sub New(nombre As String)
            cadena = ConfigurationManager.ConnectionStrings(nombre).ConnectionString
        End Sub

        ''' <summary>The rows of a query; a query that fails gives an empty reader.</summary>
        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Try
                Return Consulta(ASqlite(sql))
            Catch ex As Exception
                Return New DataTable().CreateDataReader()
            End Try
        End Function

        ''' <summary>A query whose values go in as parameters @p0, @p1 and so on.</summary>
        Friend Function Consulta(sql As String, ParamArray valores() As Object) As DataTableReader
            Using cn As New SqliteConnection(cadena), cmd As New SqliteCommand(sql, cn), adaptador As New SqliteDataAdapter(cmd)
                For i = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                Dim tabla As New DataTable()
                adaptador.Fill(tabla)
                Return tabla.CreateDataReader()
            End Using
        End Function

        ''' <summary>The rows that the statement changed, or -1 when it fails.</summary>
        Public Function GrabacionBD(sql As String) As Integer
            Try
                Using cn As New SqliteConnection(cadena), cmd As New SqliteCommand(sql, cn)
                    cn.Open()
                    Return cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Runs the statement in its second argument, on the rows that the where of its fifth names.
        ''' The others tell the suite's replication what changed; there is none here.
        ''' </summary>
        Public Function Update_BD_Local(tabla As String, sentencia As String, campos As String, insercion As Boolean, condicion As String,
                                        replicar As Boolean, origen As String, destino As String, clave As String, id As Integer) As Integer
            Return GrabacionBD(sentencia & Regex.Match(condicion, "\swhere\s.*", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Value)
        End Function

        ''' <summary>SQL Server's SELECT TOP n and Getdate() in SQLite's form.</summary>
        Private Shared Function ASqlite(sql As String) As String
            Dim top = Regex.Match(sql, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If top.Success Then sql = "SELECT " & top.Groups(2).Value & " LIMIT " & top.Groups(1).Value
            Return Regex.Replace(sql, "Getdate\(\)", "datetime('now', 'localtime')", RegexOptions.IgnoreCase)
        End Function
    End Class

    ''' <summary>The suite's colours.</summary>
    Public Class ColorearNet
        Public Function ObtenercolorHijo() As Color
            Return Color.FromArgb(236, 240, 245)
        End Function

        Public Function ObtenerColor_Barras() As Color
            Return Color.FromArgb(38, 70, 110)
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return Color.FromArgb(250, 185, 60)
        End Function

        Public Function ObtenercolorFondoBoton() As Color
            Return Color.FromArgb(225, 225, 225)
        End Function
    End Class

    Public Class IdiomasNet
        ''' <summary>
        ''' Sets the text of each control of the form that Traducciones_Formularios holds a text
        ''' for, keyed by the form's and the control's names.
        ''' </summary>
        Public Sub TraducirFormulario(cn As OleDbConnection, formulario As Form)
            Dim textos = New ConexionNet(cn).Consulta("SELECT control, texto FROM Traducciones_Formularios WHERE formulario = @p0", formulario.Name)
            While textos.Read()
                For Each control In formulario.Controls.Find(textos("control"), True)
                    control.Text = textos("texto")
                Next
            End While
        End Sub
    End Class

    ''' <summary>The cash register's own database and the suite's colours, for the screens that import it.</summary>
    Public Module cls_Utilidades
        Private ReadOnly conexion As New ConexionNet("Caja")
        Private ReadOnly colores As New ColorearNet

        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Return conexion.ConsultaBD_DataTableReader(sql)
        End Function

        Public Function GrabacionBD(sql As String) As Integer
            Return conexion.GrabacionBD(sql)
        End Function

        Public Function Update_BD_Local(tabla As String, sentencia As String, campos As String, insercion As Boolean, condicion As String) As Integer
            Return conexion.Update_BD_Local(tabla, sentencia, campos, insercion, condicion, False, "", "", "", -1)
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return colores.ObtenerColor_Foco()
        End Function

        Public Function ObtenercolorFondoBoton() As Color
            Return colores.ObtenercolorFondoBoton()
        End Function
    End Module

End Namespace
