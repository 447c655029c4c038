// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): one client connection's session. It runs a batch
// statement by statement as SQL Server does (DECLARE/SET/SELECT @var, IF, WHILE, BEGIN...END, the cursor
// statements, CREATE TABLE) and hands each query or change to SQLite as the Traductor writes it. It also keeps
// the connection's named transaction, and the catalogue of tables with their SQL Server column types.
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServer;

/// <summary>Where a batch's results go: result sets and the DONE of each statement (cmd: SQL Server's code of the
/// statement, 0xC1 SELECT, 0xC3 INSERT, 0xC4 DELETE, 0xC5 UPDATE).</summary>
interface ISalida
{
    void Filas(List<Col> cols, List<object[]> filas);
    void Hecho(int cmd, long filas);
}

sealed class Tabla(string nombre, List<Col> columnas)
{
    public string Nombre { get; } = nombre;
    public List<Col> Columnas { get; } = columnas;

    public Col Columna(string nombre) =>
        Columnas.FirstOrDefault(c => string.Equals(c.Nombre, nombre, StringComparison.OrdinalIgnoreCase))
        ?? throw new ErrorSql(207, $"El nombre de columna '{nombre}' no es válido.");
}

/// <summary>The tables of the data file, read from SQLite's own definitions (the declared types are SQL Server's).</summary>
sealed class Catalogo
{
    readonly Dictionary<string, Tabla> tablas = new(StringComparer.OrdinalIgnoreCase);

    public void Cargar(SqliteConnection bd)
    {
        var nombres = new List<string>();
        using (var c = bd.CreateCommand())
        {
            c.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table'";
            using var r = c.ExecuteReader();
            while (r.Read()) nombres.Add(r.GetString(0));
        }
        foreach (var n in nombres)
        {
            var cols = new List<Col>();
            using var c = bd.CreateCommand();
            c.CommandText = $"PRAGMA table_info({Traductor.Q(n)})";
            using var r = c.ExecuteReader();
            while (r.Read()) cols.Add(new Col(r.GetString(1), T.Leer(r.GetString(2))));
            lock (tablas) tablas[n] = new Tabla(n, cols);
        }
    }

    public Tabla Buscar(string nombre)
    {
        lock (tablas)
            return tablas.TryGetValue(nombre, out var t) ? t : throw new ErrorSql(208, $"El nombre de objeto '{nombre}' no es válido.");
    }
}

sealed class Sesion : IDisposable
{
    readonly SqliteConnection bd;
    readonly Catalogo catalogo;
    readonly Dictionary<string, (T Tipo, object Valor)> vars = new(StringComparer.OrdinalIgnoreCase);
    readonly Dictionary<string, Cur> cursores = new(StringComparer.OrdinalIgnoreCase);

    /// <summary>The name of the open transaction ("" when unnamed), or null.</summary>
    public string Transaccion { get; private set; }

    sealed class Cur(SelectStatement consulta)
    {
        public readonly SelectStatement Consulta = consulta;
        public List<Col> Cols;
        public List<object[]> Filas;
        public int Pos;
    }

    public Sesion(string archivo, Catalogo catalogo)
    {
        this.catalogo = catalogo;
        bd = new SqliteConnection($"Data Source={archivo};Pooling=False");
        bd.Open();
        Fn.Registrar(bd);
    }

    public SqliteConnection Conexion => bd;

    /// <summary>A pooled connection handed to a new user: its transaction and cursors go.</summary>
    public void Reiniciar()
    {
        if (Transaccion != null) Revertir(null);
        cursores.Clear();
    }

    public void Dispose() => bd.Dispose();

    /// <summary>Runs a batch; pars are sp_executesql's parameters (name, type, value).</summary>
    public void Lote(string texto, IEnumerable<(string Nombre, T Tipo, object Valor)> pars, ISalida salida)
    {
        vars.Clear();
        vars["@@FETCH_STATUS"] = (T.Int, -1L);
        vars["@@ROWCOUNT"] = (T.Int, 0L);
        vars["@@TRANCOUNT"] = (T.Int, Transaccion == null ? 0L : 1L);
        foreach (var (n, t, v) in pars) vars[n] = (t, v);
        var guion = (TSqlScript)new TSql160Parser(true).Parse(new StringReader(texto), out var errores);
        if (errores.Count > 0)
            throw new ErrorSql(102, $"Sintaxis incorrecta cerca de la línea {errores[0].Line}: {errores[0].Message}");
        foreach (var lote in guion.Batches)
            foreach (var s in lote.Statements) Ejecutar(s, salida);
    }

    public object Variable(string nombre) => vars[nombre].Valor;

    void Ejecutar(TSqlStatement s, ISalida salida)
    {
        try { Sentencia(s, salida); }
        catch (SqliteException e) { throw Error(e); }
    }

    void Sentencia(TSqlStatement s, ISalida salida)
    {
        switch (s)
        {
            case SelectStatement sel when sel.Into == null:
                var tr = Nuevo().Consulta(sel.QueryExpression);
                var filas = Leer(tr);
                if (sel.QueryExpression is QuerySpecification qs && qs.SelectElements.Any(e => e is SelectSetVariable))
                {
                    foreach (var fila in filas)
                        for (int i = 0; i < fila.Length; i++) Asignar(tr.Salida[i].Nombre, fila[i], tr.Salida[i].Tipo);
                }
                else salida.Filas(tr.Salida, filas);
                Contar(salida, 0xC1, filas.Count);
                break;
            case InsertStatement ins:
                Cambiar(Nuevo().Insertar(ins.InsertSpecification), 0xC3, salida);
                break;
            case UpdateStatement up:
                Cambiar(Nuevo().Actualizar(up.UpdateSpecification), 0xC5, salida);
                break;
            case DeleteStatement del:
                Cambiar(Nuevo().Borrar(del.DeleteSpecification), 0xC4, salida);
                break;
            case DeclareVariableStatement d:
                foreach (var el in d.Declarations)
                {
                    var t = Traductor.Tipo(el.DataType);
                    vars[el.VariableName.Value] = (t, el.Value == null ? null : Evaluar(el.Value, t));
                }
                break;
            case SetVariableStatement sv when sv.CursorDefinition == null && sv.AssignmentKind == AssignmentKind.Equals:
                Asignar(sv.Variable.Name, Valor(Nuevo().Expresion(sv.Expression, out var te)), te);
                break;
            case IfStatement si:
                if (Verdad(si.Predicate)) Ejecutar(si.ThenStatement, salida);
                else if (si.ElseStatement != null) Ejecutar(si.ElseStatement, salida);
                break;
            case WhileStatement w:
                for (int vueltas = 0; Verdad(w.Predicate); vueltas++)
                {
                    if (vueltas == 1_000_000) throw new ErrorSql(50000, "WHILE: demasiadas vueltas.");
                    Ejecutar(w.Statement, salida);
                }
                break;
            case BeginEndBlockStatement b:
                foreach (var x in b.StatementList.Statements) Ejecutar(x, salida);
                break;
            case DeclareCursorStatement dc:
                cursores[dc.Name.Value] = new Cur(dc.CursorDefinition.Select);
                break;
            case OpenCursorStatement oc:
                var c = Cursor(oc.Cursor.Name.Value);
                var q = Nuevo().Consulta(c.Consulta.QueryExpression);
                (c.Cols, c.Filas, c.Pos) = (q.Salida, Leer(q), 0);
                break;
            case FetchCursorStatement fc when fc.FetchType == null || fc.FetchType.Orientation is FetchOrientation.Next or FetchOrientation.None:
                var cur = Cursor(fc.Cursor.Name.Value);
                var hay = cur.Filas != null && cur.Pos < cur.Filas.Count;
                if (hay)
                {
                    var fila = cur.Filas[cur.Pos++];
                    for (int i = 0; i < fc.IntoVariables.Count; i++) Asignar(fc.IntoVariables[i].Name, fila[i], cur.Cols[i].Tipo);
                }
                vars["@@FETCH_STATUS"] = (T.Int, hay ? 0L : -1L);
                break;
            case CloseCursorStatement cc:
                Cursor(cc.Cursor.Name.Value).Filas = null;
                break;
            case DeallocateCursorStatement dc:
                cursores.Remove(dc.Cursor.Name.Value);
                break;
            case CreateTableStatement ct:
                CrearTabla(ct);
                break;
            case PredicateSetStatement or SetOnOffStatement:
                break;
            default:
                throw Traductor.NoSoportado(s);
        }
    }

    Traductor Nuevo() => new(catalogo, n => vars.TryGetValue(n, out var v) ? v.Tipo
        : throw new ErrorSql(137, $"Debe declarar la variable escalar \"{n}\"."));

    Cur Cursor(string nombre) => cursores.TryGetValue(nombre, out var c) ? c
        : throw new ErrorSql(16916, $"No existe un cursor con el nombre '{nombre}'.");

    void Asignar(string nombre, object valor, T de)
    {
        if (!vars.TryGetValue(nombre, out var v)) throw new ErrorSql(137, $"Debe declarar la variable escalar \"{nombre}\".");
        vars[nombre] = (v.Tipo, Fn.Convertir(valor is DBNull ? null : valor, de, v.Tipo));
    }

    object Evaluar(ScalarExpression e, T destino) => Fn.Convertir(Valor(Nuevo().Expresion(e, out var t)), t, destino);

    bool Verdad(BooleanExpression b) => Valor(Nuevo().Condicion(b)) is 1L;

    object Valor(Traducido tr)
    {
        var filas = Leer(tr);
        return filas.Count == 0 || filas[0][0] is DBNull ? null : filas[0][0];
    }

    void Contar(ISalida salida, int cmd, long n)
    {
        vars["@@ROWCOUNT"] = (T.Int, n);
        salida.Hecho(cmd, n);
    }

    void Cambiar(Traducido tr, int cmd, ISalida salida)
    {
        using var c = Comando(tr);
        Contar(salida, cmd, c.ExecuteNonQuery());
    }

    List<object[]> Leer(Traducido tr)
    {
        using var c = Comando(tr);
        using var r = c.ExecuteReader();
        var filas = new List<object[]>();
        while (r.Read())
        {
            var fila = new object[r.FieldCount];
            r.GetValues(fila);
            filas.Add(fila);
        }
        return filas;
    }

    SqliteCommand Comando(Traducido tr)
    {
        var c = bd.CreateCommand();
        c.CommandText = tr.Sql;
        for (int i = 0; i < tr.Vars.Count; i++)
            c.Parameters.AddWithValue("$v" + (i + 1), vars[tr.Vars[i]].Valor ?? DBNull.Value);
        return c;
    }

    /// <summary>SQLite's errors as SQL Server's (an unknown table is error 208, and so on).</summary>
    static ErrorSql Error(SqliteException e)
    {
        var m = Regex.Match(e.Message, @"'(\d+)\|(.*)'\.?$", RegexOptions.Singleline);
        if (m.Success) return new ErrorSql(int.Parse(m.Groups[1].Value), m.Groups[2].Value);
        if ((m = Regex.Match(e.Message, @"no such table: (?:\w+\.)?(\S+)'")).Success)
            return new ErrorSql(208, $"El nombre de objeto '{m.Groups[1].Value}' no es válido.");
        if ((m = Regex.Match(e.Message, @"no such column: (?:\w+\.)?([^']+)'")).Success)
            return new ErrorSql(207, $"El nombre de columna '{m.Groups[1].Value}' no es válido.");
        if ((m = Regex.Match(e.Message, @"NOT NULL constraint failed: (\w+)\.(\w+)")).Success)
            return new ErrorSql(515, $"No se puede insertar el valor NULL en la columna '{m.Groups[2].Value}', tabla '{m.Groups[1].Value}'. La columna no admite valores NULL. Error de INSERT.");
        if (e.Message.Contains("UNIQUE constraint failed"))
            return new ErrorSql(2627, "Infracción de la restricción PRIMARY KEY. No se puede insertar una clave duplicada. " + e.Message);
        return new ErrorSql(50000, e.Message);
    }

    // ---- transactions (TDS transaction-manager requests) ----

    public void Comenzar(string nombre)
    {
        if (Transaccion != null) return;
        Ejecutar("BEGIN IMMEDIATE");
        Transaccion = nombre ?? "";
    }

    public void Confirmar()
    {
        if (Transaccion == null) throw new ErrorSql(3902, "La solicitud COMMIT TRANSACTION no tiene la correspondiente BEGIN TRANSACTION.");
        Ejecutar("COMMIT");
        Transaccion = null;
    }

    /// <summary>A rollback by a name other than the open transaction's fails, and the transaction stays open.</summary>
    public void Revertir(string nombre)
    {
        if (Transaccion == null) throw new ErrorSql(3903, "La solicitud ROLLBACK TRANSACTION no tiene la correspondiente BEGIN TRANSACTION.");
        if (!string.IsNullOrEmpty(nombre) && nombre != Transaccion)
            throw new ErrorSql(6401, $"No se puede revertir {nombre}. No se encontró ninguna transacción o punto de retorno con ese nombre.");
        Ejecutar("ROLLBACK");
        Transaccion = null;
    }

    public void Ejecutar(string sql)
    {
        using var c = bd.CreateCommand();
        c.CommandText = sql;
        c.ExecuteNonQuery();
    }

    // ---- schema ----

    void CrearTabla(CreateTableStatement ct)
    {
        var nombre = ct.SchemaObjectName.BaseIdentifier.Value;
        var partes = new List<string>();
        foreach (var cd in ct.Definition.ColumnDefinitions)
        {
            var t = Traductor.Tipo(cd.DataType);
            var def = Traductor.Q(cd.ColumnIdentifier.Value) + " " + t.Declarado();
            foreach (var r in cd.Constraints)
            {
                if (r is NullableConstraintDefinition { Nullable: false }) def += " NOT NULL";
                if (r is UniqueConstraintDefinition u) def += u.IsPrimaryKey ? " PRIMARY KEY" : " UNIQUE";
            }
            if (cd.DefaultConstraint != null)
                def += $" DEFAULT ({Traductor.Conv(Nuevo().Expresion(cd.DefaultConstraint.Expression, out var td).Sql[7..], td, t)})";
            if (t.K == K.Cad) def += " COLLATE TS";
            partes.Add(def);
        }
        foreach (var r in ct.Definition.TableConstraints.OfType<UniqueConstraintDefinition>())
            partes.Add((r.IsPrimaryKey ? "PRIMARY KEY (" : "UNIQUE (") +
                string.Join(", ", r.Columns.Select(c => Traductor.Q(c.Column.MultiPartIdentifier.Identifiers[^1].Value))) + ")");
        Ejecutar($"CREATE TABLE {Traductor.Q(nombre)} ({string.Join(", ", partes)})");
        catalogo.Cargar(bd);
    }
}
