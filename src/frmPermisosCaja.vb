' Windows form that keeps OleDb connections to Access databases. The user picks the products
' database in a file dialog, and that connection in cn is then used by form translation and by the
' database-name lookup. A second connection is built for a fixed reporting file but is never
' opened here. A separate routine reads the disk and processor values from PERMISOSCAJA in
' CAJA.mdb beside the executable.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmPermisosCaja
    Inherits System.Windows.Forms.Form
    Dim cn As OleDbConnection
    Dim conInformes As OleDbConnection
    Dim traduccion As UtilidadesNet.IdiomasNet

    Private Sub TraducirFormulario()
        ' The root user sees the form untranslated; any other user gets a translator built against
        ' cn.
        If strUsuario <> "root" Then
            traduccion = New UtilidadesNet.IdiomasNet
            traduccion.TraducirFormulario(cn, Me)
        End If
    End Sub

    Public Sub AbroConexionInformes()
        Dim StrConnection As String
        StrConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=CAJERODATA.MDB"
        ' The connection is only created, not opened; a relative Data Source resolves against the
        ' process's current directory.
        conInformes = New OleDbConnection(StrConnection)
    End Sub

    Private Sub MeterArticulos()
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Title = "Selecciona la BB.DD. de productos"
        openFileDialog1.InitialDirectory = "C:\"
        openFileDialog1.Filter = "Bases de datos Access (*.mdb)|*.mdb|Todos los archivos (*.*)|*.*"
        ' FilterIndex is 1-based, so 2 preselects the all-files filter rather than the .mdb one.
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Dim Archivo As String = openFileDialog1.FileName

                If Archivo.Length > 0 Then
                    Dim StrConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=" + Archivo
                    ' Each call replaces cn; if Open throws, cn keeps the new unopened connection
                    ' and the message box reports the error.
                    cn = New OleDbConnection(StrConnection)
                    cn.Open()
                End If
            Catch ex As Exception
                MessageBox.Show("No se puede leer la Base de datos de Productos: " + ex.Message)
            End Try
        Else
        End If
    End Sub

    Public Function obtenerNombreBD() As String
        Dim archivo As String = ""

        ' Keeps the file name up to its first dot, e.g. "C:\datos\Tienda.v2.mdb" gives "Tienda",
        ' returned as "TIENDA".
        archivo = Split(Path.GetFileName(cn.DataSource), ".")(0)
        Return UCase(archivo)
    End Function

    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim cadenaConexion = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=" + Application.StartupPath + "\CAJA.mdb"
        Dim conexion As New OleDbConnection(cadenaConexion)
        ' Open sits outside Try, so a failed open has nothing for Finally to close.
        conexion.Open()
        Try
            Dim conexionSQL As New UtilidadesNet.ConexionNet(conexion)
            Dim dtreader As DataTableReader
            dtreader = conexionSQL.ConsultaBD_DataTableReader("SELECT * FROM PERMISOSCAJA WHERE DISCO=TRUE")
            ' Only the first matching row is read; with none, both outputs stay empty strings.
            If dtreader.Read() Then
                disco = CStr(dtreader("DISCO"))
                procesador = CStr(dtreader("PROCESADOR"))
            End If
        Finally
            conexion.Close()
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Child components are released only on explicit disposal, not from finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

End Class
