// Stand-in for Microsoft SQL Server, for running and testing the program where no SQL Server can be had. It listens
// on 127.0.0.1, speaks the TDS that System.Data.SqlClient speaks, and carries out the program's T-SQL on SQLite
// (Microsoft.Data.Sqlite) after reading it with Microsoft's T-SQL parser (ScriptDom). A new data file gets
// db/schema.sql and db/seed.sql. Usage:
//   dotnet SqlServer.dll --port <N> --data <file.db> [--db <folder with schema.sql and seed.sql>]
// It stops on SIGTERM, when its standard input closes, or when killed.
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using SqlServer;

var opciones = new Dictionary<string, string>();
for (int i = 0; i + 1 < args.Length; i += 2) opciones[args[i]] = args[i + 1];
if (!opciones.TryGetValue("--port", out var puerto) || !opciones.TryGetValue("--data", out var datos))
{
    Console.Error.WriteLine("Uso: SqlServer --port <N> --data <archivo.db> [--db <carpeta con schema.sql y seed.sql>]");
    return 2;
}
var catalogo = new Catalogo();
if (!File.Exists(datos))
{
    var carpeta = opciones.GetValueOrDefault("--db") ?? BuscarDb(AppContext.BaseDirectory);
    try
    {
        using var s = new Sesion(datos, catalogo);
        s.Ejecutar("PRAGMA journal_mode = WAL");
        foreach (var archivo in new[] { "schema.sql", "seed.sql" })
            foreach (var lote in Regex.Split(File.ReadAllText(Path.Combine(carpeta, archivo)), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                s.Lote(lote, [], new Nada());
    }
    catch (Exception e)
    {
        Console.Error.WriteLine($"No se pudo crear {datos}: {(e as ErrorSql)?.Texto ?? e.ToString()}");
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools();
        File.Delete(datos);
        return 1;
    }
}
using (var s = new Sesion(datos, catalogo)) catalogo.Cargar(s.Conexion);

var escucha = new TcpListener(IPAddress.Loopback, int.Parse(puerto));
escucha.Start();
Console.WriteLine($"Escuchando en 127.0.0.1:{puerto}");
Console.Out.Flush();
if (new FileInfo("/proc/self/fd/0").LinkTarget != "/dev/null")
    new Thread(() => { while (Console.In.Read() >= 0) { } Environment.Exit(0); }) { IsBackground = true }.Start();
while (true)
{
    var cliente = escucha.AcceptTcpClient();
    cliente.NoDelay = true;
    new Thread(new Conexion(cliente, () => new Sesion(datos, catalogo)).Atender) { IsBackground = true }.Start();
}

static string BuscarDb(string desde)
{
    for (var d = new DirectoryInfo(desde); d != null; d = d.Parent)
        if (File.Exists(Path.Combine(d.FullName, "db", "schema.sql"))) return Path.Combine(d.FullName, "db");
    throw new FileNotFoundException("No se encontró la carpeta db/ con schema.sql.");
}

sealed class Nada : ISalida
{
    public void Filas(List<Col> cols, List<object[]> filas) { }
    public void Hecho(int cmd, long filas) { }
}
