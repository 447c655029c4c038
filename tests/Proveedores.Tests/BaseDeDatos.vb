Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' The database of the tests: the SQL Server stand-in (stubs/SqlServer) started on a free port with a fresh
''' data file holding db/schema.sql and db/seed.sql. BD.ABD points at it while the collection runs; it stops at
''' the end. A test class joins with &lt;Collection("BaseDeDatos")&gt;.
''' </summary>
Public Class BaseDeDatos
    Implements IDisposable

    Private ReadOnly servidor As Process
    Private ReadOnly datos As String = Path.Combine(Path.GetTempPath(), "proveedores-" & Guid.NewGuid().ToString("N") & ".db")

    ''' <summary>The connection string the program uses, pointed at the stand-in.</summary>
    Public ReadOnly Property Conexion As String

    Public Sub New()
        Dim raiz As New DirectoryInfo(Path.GetDirectoryName(GetType(BaseDeDatos).Assembly.Location))
        Do Until Directory.Exists(Path.Combine(raiz.FullName, "stubs", "SqlServer"))
            raiz = raiz.Parent
        Loop
        Dim escucha As New TcpListener(IPAddress.Loopback, 0)
        escucha.Start()
        Dim puerto As Integer = CType(escucha.LocalEndpoint, IPEndPoint).Port
        escucha.Stop()
        Dim programa As String = Path.Combine(raiz.FullName, "stubs", "SqlServer", "bin", "Release", "net10.0", "SqlServer.dll")
        servidor = Process.Start(New ProcessStartInfo("dotnet", """" & programa & """ --port " & puerto & " --data """ & datos & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' The first line says it listens; none means it could not load the schema.
        Dim linea As String = servidor.StandardOutput.ReadLine()
        If linea Is Nothing OrElse Not linea.StartsWith("Escuchando") Then
            Throw New InvalidOperationException("El servidor de prueba no arrancó (" & programa & ").")
        End If
        Conexion = "Data Source=127.0.0.1," & puerto & ";Initial Catalog=PROVEEDORES;User ID=proveedores;Password=proveedores;Pooling=false"
        BD.ABD.Conexion = Conexion
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.StandardInput.Close()
        If Not servidor.WaitForExit(10000) Then servidor.Kill()
        For Each archivo As String In {datos, datos & "-wal", datos & "-shm"}
            If File.Exists(archivo) Then File.Delete(archivo)
        Next
    End Sub

End Class

<CollectionDefinition("BaseDeDatos")>
Public Class ColeccionBaseDeDatos
    Implements ICollectionFixture(Of BaseDeDatos)
End Class
