// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): turns one T-SQL statement, as read by Microsoft's
// T-SQL parser (ScriptDom), into SQLite SQL. It follows the SQL Server type of every expression (from the declared
// column types, the variables and the parameters) so that it converts where SQL Server converts: text against
// numbers and datetimes, + on strings, CONVERT styles, CHAR padding, case-insensitive comparisons.
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServer;

/// <summary>A column of a table or of a result.</summary>
sealed record Col(string Nombre, T Tipo);

/// <summary>The tables a query reads (by alias), inside the queries around it. A grouped query whose subqueries use
/// its aggregates (MAX(CO.X) inside a subquery) is run in two levels: the aggregates ("izados") are computed
/// in an inner query and the subqueries read them from there, since SQLite has no outer aggregates.</summary>
sealed class Ambito(Ambito padre)
{
    public readonly Ambito Padre = padre;
    public readonly int Nivel = padre == null ? 0 : padre.Nivel + 1;
    public readonly List<(string Alias, List<Col> Cols)> Fuentes = [];
    public bool Izar;
    public readonly List<string> Izados = [];
    public string Grupo => "_g" + Nivel;
}

sealed class Izar(Ambito ambito) : Exception
{
    public Ambito Ambito { get; } = ambito;
}

/// <summary>A statement as SQLite runs it: the text, the batch variables it reads (bound as $v1, $v2, ...) and
/// the columns of its result.</summary>
sealed record Traducido(string Sql, List<string> Vars, List<Col> Salida);

sealed class Traductor(Catalogo catalogo, Func<string, T> tipoVariable)
{
    readonly List<string> vars = [];
    static readonly HashSet<string> Agregados = ["SUM", "MAX", "MIN", "AVG", "COUNT"];

    public Traducido Consulta(QueryExpression q, IList<T> destino = null)
    {
        var sql = Consulta(q, null, out var cols, destino);
        return new(sql, vars, cols);
    }

    public Traducido Expresion(ScalarExpression e, out T t) => new("SELECT " + Expr(e, new Ambito(null), out t), vars, null);

    public Traducido Condicion(BooleanExpression b) =>
        new("SELECT CASE WHEN " + Cond(b, new Ambito(null)) + " THEN 1 ELSE 0 END", vars, null);

    public Traducido Insertar(InsertSpecification s)
    {
        var (tabla, _) = Destino(s.Target);
        var cols = s.Columns.Count == 0 ? tabla.Columnas : s.Columns.Select(c => tabla.Columna(Ultimo(c))).ToList();
        var tipos = cols.Select(c => c.Tipo).ToList();
        string fuente;
        switch (s.InsertSource)
        {
            case ValuesInsertSource v:
                fuente = "VALUES " + string.Join(", ", v.RowValues.Select(fila =>
                {
                    if (fila.ColumnValues.Count != cols.Count)
                        throw new ErrorSql(110, "Hay menos columnas en la instrucción INSERT que valores especificados en la cláusula VALUES.");
                    return "(" + string.Join(", ", fila.ColumnValues.Select((e, i) => Conv(Expr(e, new Ambito(null), out var t), t, tipos[i]))) + ")";
                }));
                break;
            case SelectInsertSource sel:
                fuente = Consulta(sel.Select, null, out var salida, tipos);
                if (salida.Count != cols.Count)
                    throw new ErrorSql(121, "La lista de selección de la instrucción INSERT contiene un número de elementos distinto de la lista de inserción.");
                break;
            default:
                throw NoSoportado(s.InsertSource);
        }
        return new($"INSERT INTO {Q(tabla.Nombre)} ({string.Join(", ", cols.Select(c => Q(c.Nombre)))}) {fuente}", vars, null);
    }

    public Traducido Actualizar(UpdateSpecification s)
    {
        if (s.FromClause != null) throw NoSoportado(s.FromClause);
        var (tabla, amb) = Destino(s.Target);
        var sets = s.SetClauses.Select(c =>
        {
            if (c is not AssignmentSetClause a || a.Column == null || a.AssignmentKind != AssignmentKind.Equals) throw NoSoportado(c);
            var col = tabla.Columna(Ultimo(a.Column));
            return $"{Q(col.Nombre)} = {Conv(Expr(a.NewValue, amb, out var t), t, col.Tipo)}";
        });
        return new($"UPDATE {Q(tabla.Nombre)} AS {Q(amb.Fuentes[0].Alias)} SET {string.Join(", ", sets)}{Donde(s.WhereClause, amb)}", vars, null);
    }

    public Traducido Borrar(DeleteSpecification s)
    {
        if (s.FromClause != null) throw NoSoportado(s.FromClause);
        var (tabla, amb) = Destino(s.Target);
        return new($"DELETE FROM {Q(tabla.Nombre)} AS {Q(amb.Fuentes[0].Alias)}{Donde(s.WhereClause, amb)}", vars, null);
    }

    (Tabla, Ambito) Destino(TableReference r)
    {
        if (r is not NamedTableReference n) throw NoSoportado(r);
        var tabla = catalogo.Buscar(n.SchemaObject.BaseIdentifier.Value);
        var amb = new Ambito(null);
        amb.Fuentes.Add((n.Alias?.Value ?? tabla.Nombre, tabla.Columnas));
        return (tabla, amb);
    }

    string Donde(WhereClause w, Ambito amb) => w == null ? "" : " WHERE " + Cond(w.SearchCondition, amb);

    // ---- queries ----

    string Consulta(QueryExpression q, Ambito padre, out List<Col> cols, IList<T> destino)
    {
        switch (q)
        {
            case QuerySpecification qs:
                return Especificacion(qs, padre, out cols, destino);
            case QueryParenthesisExpression p when p.OrderByClause == null:
                return Consulta(p.QueryExpression, padre, out cols, destino);
            case BinaryQueryExpression b:
                var tipos = destino ?? Tipos(b, padre);
                var a = Consulta(b.FirstQueryExpression, padre, out cols, tipos);
                var c = Consulta(b.SecondQueryExpression, padre, out _, tipos);
                var op = b.BinaryQueryExpressionType switch
                {
                    BinaryQueryExpressionType.Union => b.All ? "UNION ALL" : "UNION",
                    BinaryQueryExpressionType.Except => "EXCEPT",
                    _ => "INTERSECT",
                };
                return $"{a} {op} {c}{Orden(b.OrderByClause, new Ambito(padre), cols)}";
            default:
                throw NoSoportado(q);
        }
    }

    /// <summary>The types of a query's columns; those of a UNION, EXCEPT or INTERSECT from all its branches, as
    /// SQL Server types them (the type of higher precedence, the greatest length, precision and scale).</summary>
    List<T> Tipos(QueryExpression q, Ambito padre)
    {
        if (q is BinaryQueryExpression b)
            return Tipos(b.FirstQueryExpression, padre).Zip(Tipos(b.SecondQueryExpression, padre), T.Mayor).ToList();
        Consulta(q, padre, out var cols, null);
        return cols.Select(x => x.Tipo).ToList();
    }

    string Especificacion(QuerySpecification qs, Ambito padre, out List<Col> cols, IList<T> destino)
    {
        // TOP n (not PERCENT or WITH TIES) is SQLite's LIMIT n, after the ORDER BY.
        if (qs.TopRowFilter != null && (qs.TopRowFilter.Percent || qs.TopRowFilter.WithTies)) throw NoSoportado(qs.TopRowFilter);
        var limite = qs.TopRowFilter == null ? "" : " LIMIT " + Expr(qs.TopRowFilter.Expression, new Ambito(padre), out _);
        var amb = new Ambito(padre);
        var desde = qs.FromClause == null ? "" : " FROM " + string.Join(", ", qs.FromClause.TableReferences.Select(r => Fuente(r, amb)));
        var donde = Donde(qs.WhereClause, amb);
        var elems = new List<(string Sql, bool Izado)>();
        cols = [];
        foreach (var el in qs.SelectElements)
        {
            if (el is SelectStarExpression st)
            {
                var calif = st.Qualifier?.Identifiers.Last().Value;
                var fuentes = amb.Fuentes.Where(f => calif == null || Igual(f.Alias, calif)).ToList();
                if (fuentes.Count == 0) throw new ErrorSql(4104, $"No se puede enlazar el identificador de varias partes \"{calif}\".");
                foreach (var (alias, cs) in fuentes)
                    foreach (var c in cs) { elems.Add(($"{Q(alias)}.{Q(c.Nombre)}", false)); cols.Add(c); }
                continue;
            }
            ScalarExpression e;
            string nombre;
            switch (el)
            {
                case SelectScalarExpression se:
                    e = se.Expression;
                    nombre = se.ColumnName?.Value ?? (e is ColumnReferenceExpression cr && cr.ColumnType == ColumnType.Regular ? Ultimo(cr) : "");
                    break;
                case SelectSetVariable sv:
                    e = sv.Expression;
                    nombre = sv.Variable.Name;
                    break;
                default:
                    throw NoSoportado(el);
            }
            string sql;
            T t;
            bool izado = false;
            try { sql = Expr(e, amb, out t); }
            catch (Izar iz) when (iz.Ambito == amb && !amb.Izar)
            {
                amb.Izar = izado = true;
                sql = Expr(e, amb, out t);
                amb.Izar = false;
            }
            if (destino != null && cols.Count < destino.Count) { sql = Conv(sql, t, destino[cols.Count]); t = destino[cols.Count]; }
            elems.Add((sql, izado));
            cols.Add(new Col(nombre, t));
        }
        var grupo = qs.GroupByClause == null ? "" : " GROUP BY " + string.Join(", ", qs.GroupByClause.GroupingSpecifications.Select(g =>
            g is ExpressionGroupingSpecification eg ? Expr(eg.Expression, amb, out _) : throw NoSoportado(g)));
        string tener = "", tenerIzado = "";
        if (qs.HavingClause != null)
        {
            // A HAVING whose subqueries use the aggregates is checked on the outer level, over the
            // aggregates computed in the inner query.
            try { tener = " HAVING " + Cond(qs.HavingClause.SearchCondition, amb); }
            catch (Izar iz) when (iz.Ambito == amb && !amb.Izar)
            {
                amb.Izar = true;
                tenerIzado = " WHERE " + Cond(qs.HavingClause.SearchCondition, amb);
                amb.Izar = false;
            }
        }
        var distinto = qs.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "";
        var salida = cols;
        string Alias(int i) => salida[i].Nombre.Length > 0 ? " AS " + Q(salida[i].Nombre) : "";
        if (!elems.Any(x => x.Izado) && tenerIzado == "")
        {
            var lista = string.Join(", ", elems.Select((x, i) => x.Sql + Alias(i)));
            return $"SELECT {distinto}{lista}{desde}{donde}{grupo}{tener}{Orden(qs.OrderByClause, amb, cols)}{limite}";
        }
        amb.Izar = true;
        var orden = Orden(qs.OrderByClause, amb, cols);
        amb.Izar = false;
        var interior = elems.Select((x, i) => (x, i)).Where(p => !p.x.Izado).Select(p => $"{p.x.Sql} AS \"_e{p.i}\"")
            .Concat(amb.Izados.Select((h, i) => $"{h} AS \"_h{i}\""));
        var exterior = elems.Select((x, i) => (x.Izado ? x.Sql : $"{Q(amb.Grupo)}.\"_e{i}\"") + Alias(i));
        return $"SELECT {distinto}{string.Join(", ", exterior)} FROM (SELECT {string.Join(", ", interior)}{desde}{donde}{grupo}{tener}) AS {Q(amb.Grupo)}{tenerIzado}{orden}{limite}";
    }

    string Orden(OrderByClause o, Ambito amb, List<Col> cols)
    {
        if (o == null) return "";
        return " ORDER BY " + string.Join(", ", o.OrderByElements.Select(el =>
        {
            string sql;
            T t;
            if (el.Expression is ColumnReferenceExpression cr && cr.MultiPartIdentifier.Count == 1
                && cols.FirstOrDefault(c => Igual(c.Nombre, Ultimo(cr))) is { } c)
            {
                sql = Q(c.Nombre);
                t = c.Tipo;
            }
            else sql = Expr(el.Expression, amb, out t);
            return sql + (t.K == K.Cad ? " COLLATE TS" : "") + (el.SortOrder == SortOrder.Descending ? " DESC" : "");
        }));
    }

    string Fuente(TableReference r, Ambito amb)
    {
        switch (r)
        {
            case NamedTableReference n:
                var tabla = catalogo.Buscar(n.SchemaObject.BaseIdentifier.Value);
                var alias = n.Alias?.Value ?? tabla.Nombre;
                amb.Fuentes.Add((alias, tabla.Columnas));
                return $"{Q(tabla.Nombre)} AS {Q(alias)}";
            case QualifiedJoin j:
                var izq = Fuente(j.FirstTableReference, amb);
                var der = Fuente(j.SecondTableReference, amb);
                var tipo = j.QualifiedJoinType switch
                {
                    QualifiedJoinType.Inner => "JOIN",
                    QualifiedJoinType.LeftOuter => "LEFT JOIN",
                    QualifiedJoinType.RightOuter => "RIGHT JOIN",
                    _ => "FULL JOIN",
                };
                return $"{izq} {tipo} {der} ON {Cond(j.SearchCondition, amb)}";
            case UnqualifiedJoin u when u.UnqualifiedJoinType == UnqualifiedJoinType.CrossJoin:
                return $"{Fuente(u.FirstTableReference, amb)} CROSS JOIN {Fuente(u.SecondTableReference, amb)}";
            case JoinParenthesisTableReference p:
                return "(" + Fuente(p.Join, amb) + ")";
            case QueryDerivedTable d:
                var sub = Consulta(d.QueryExpression, amb.Padre, out var cols, null);
                amb.Fuentes.Add((d.Alias.Value, cols));
                return $"({sub}) AS {Q(d.Alias.Value)}";
            default:
                throw NoSoportado(r);
        }
    }

    // ---- conditions ----

    string Cond(BooleanExpression b, Ambito amb)
    {
        switch (b)
        {
            case BooleanComparisonExpression c:
                var op = c.ComparisonType switch
                {
                    BooleanComparisonType.Equals => "=",
                    BooleanComparisonType.GreaterThan => ">",
                    BooleanComparisonType.LessThan => "<",
                    BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => ">=",
                    BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => "<=",
                    BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => "<>",
                    _ => throw NoSoportado(c),
                };
                var (x, y, cad) = Comparables(Expr(c.FirstExpression, amb, out var tx), tx, Expr(c.SecondExpression, amb, out var ty), ty);
                return $"{x} {op} {y}{cad}";
            case BooleanBinaryExpression bb:
                return $"({Cond(bb.FirstExpression, amb)}) {(bb.BinaryExpressionType == BooleanBinaryExpressionType.And ? "AND" : "OR")} ({Cond(bb.SecondExpression, amb)})";
            case BooleanNotExpression n:
                return $"NOT ({Cond(n.Expression, amb)})";
            case BooleanParenthesisExpression p:
                return $"({Cond(p.Expression, amb)})";
            case BooleanIsNullExpression isn:
                return $"{Expr(isn.Expression, amb, out _)} IS {(isn.IsNot ? "NOT " : "")}NULL";
            case ExistsPredicate ex:
                return $"EXISTS ({Consulta(ex.Subquery.QueryExpression, amb, out _, null)})";
            case InPredicate inp:
                var v = Expr(inp.Expression, amb, out var tv);
                var no = inp.NotDefined ? "NOT " : "";
                if (inp.Subquery != null)
                    return $"{v}{(tv.K == K.Cad ? " COLLATE TS" : "")} {no}IN ({Consulta(inp.Subquery.QueryExpression, amb, out _, null)})";
                var valores = inp.Values.Select(e => (Sql: Expr(e, amb, out var te), Tipo: te)).ToList();
                var tt = valores.Aggregate(tv, (a, p) => T.Mayor(a, p.Tipo));
                var lista = valores.Select(p => Conv(p.Sql, p.Tipo, tt, true));
                return $"{Conv(v, tv, tt, true)}{(tt.K == K.Cad ? " COLLATE TS" : "")} {no}IN ({string.Join(", ", lista)})";
            case LikePredicate lk:
                var s = Expr(lk.FirstExpression, amb, out var ts);
                s = ts.K == K.Cad ? (ts.Fijo ? $"rtrim({s})" : s) : Conv(s, ts, T.Cad(30));
                var pat = Texto(Expr(lk.SecondExpression, amb, out var tp), tp);
                var esc = lk.EscapeExpression == null ? "" : " ESCAPE " + Expr(lk.EscapeExpression, amb, out _);
                return $"{s} {(lk.NotDefined ? "NOT " : "")}LIKE {pat}{esc}";
            case BooleanTernaryExpression bt:
                var e1 = Expr(bt.FirstExpression, amb, out var t1);
                var e2 = Expr(bt.SecondExpression, amb, out var t2);
                var e3 = Expr(bt.ThirdExpression, amb, out var t3);
                var tb = T.Mayor(T.Mayor(t1, t2), t3);
                var entre = bt.TernaryExpressionType == BooleanTernaryExpressionType.Between ? "BETWEEN" : "NOT BETWEEN";
                return $"{Conv(e1, t1, tb, true)}{(tb.K == K.Cad ? " COLLATE TS" : "")} {entre} {Conv(e2, t2, tb, true)} AND {Conv(e3, t3, tb, true)}";
            default:
                throw NoSoportado(b);
        }
    }

    /// <summary>Both sides of a comparison, the one of lower precedence converted to the other's type, and the
    /// collation when both are text.</summary>
    (string, string, string) Comparables(string x, T tx, string y, T ty)
    {
        if (tx.K == K.Cad && ty.K == K.Cad) return (x, y, " COLLATE TS");
        if (tx.K == K.Nulo || ty.K == K.Nulo) return (x, y, "");
        var t = T.Mayor(tx, ty);
        return (Conv(x, tx, t, true), Conv(y, ty, t, true), "");
    }

    // ---- expressions ----

    string Expr(ScalarExpression e, Ambito amb, out T t)
    {
        switch (e)
        {
            case IntegerLiteral i:
                t = long.TryParse(i.Value, out var l) && l > int.MaxValue ? T.Big : T.Int;
                return i.Value;
            case NumericLiteral n:
                var partes = n.Value.TrimStart('-').Split('.');
                int escala = partes.Length > 1 ? partes[1].Length : 0;
                t = T.Dec(Math.Max(partes[0].TrimStart('0').Length + escala, 1), escala);
                return n.Value.StartsWith('.') ? "0" + n.Value : n.Value.EndsWith('.') ? n.Value + "0" : n.Value;
            case RealLiteral r:
                t = T.Float;
                return r.Value;
            case MoneyLiteral m:
                t = T.Dec(19, 4);
                return m.Value.TrimStart('$');
            case StringLiteral s:
                t = T.Cad(Math.Max(s.Value.Length, 1));
                return "'" + s.Value.Replace("'", "''") + "'";
            case NullLiteral:
                t = T.Nulo;
                return "NULL";
            case VariableReference v:
                return Var(v.Name, out t);
            case GlobalVariableExpression g:
                return Var(g.Name, out t);
            case ColumnReferenceExpression c:
                return Columna(c, amb, out t);
            case ParenthesisExpression p:
                return "(" + Expr(p.Expression, amb, out t) + ")";
            case UnaryExpression u:
                var x = Expr(u.Expression, amb, out t);
                return u.UnaryExpressionType switch
                {
                    UnaryExpressionType.Negative => $"(-{x})",
                    UnaryExpressionType.Positive => x,
                    _ => $"(~{x})",
                };
            case BinaryExpression b:
                return Aritmetica(b, amb, out t);
            case FunctionCall f:
                return Funcion(f, amb, out t);
            case CastCall cc:
                t = Tipo(cc.DataType, 30);
                return Conv(Expr(cc.Parameter, amb, out var tc), tc, t);
            case ConvertCall cv:
                t = Tipo(cv.DataType, 30);
                var estilo = cv.Style == null ? 0 : int.Parse(((Literal)cv.Style).Value);
                return Conv(Expr(cv.Parameter, amb, out var tv), tv, t, estilo: estilo);
            case SearchedCaseExpression sc:
                return Caso(sc.WhenClauses.Select(w => (Cond(w.WhenExpression, amb), w.ThenExpression)).ToList(), sc.ElseExpression, amb, out t);
            case SimpleCaseExpression sc:
                var entrada = Expr(sc.InputExpression, amb, out var te);
                return Caso(sc.WhenClauses.Select(w =>
                {
                    var (a, c2, cad) = Comparables(entrada, te, Expr(w.WhenExpression, amb, out var tw), tw);
                    return ($"{a} = {c2}{cad}", w.ThenExpression);
                }).ToList(), sc.ElseExpression, amb, out t);
            case ScalarSubquery sq:
                var sub = Consulta(sq.QueryExpression, amb, out var cols, null);
                t = cols[0].Tipo;
                return "(" + sub + ")";
            default:
                throw NoSoportado(e);
        }
    }

    string Caso(List<(string Cuando, ScalarExpression Entonces)> ramas, ScalarExpression sino, Ambito amb, out T t)
    {
        var valores = ramas.Select(r => (Sql: Expr(r.Entonces, amb, out var tr), Tipo: tr)).ToList();
        var otro = sino == null ? ("NULL", T.Nulo) : (Expr(sino, amb, out var ts), ts);
        var tt = valores.Aggregate(otro.Item2, (a, v) => T.Mayor(a, v.Tipo));
        t = tt;
        return "CASE" + string.Concat(ramas.Select((r, i) => $" WHEN {r.Cuando} THEN {Conv(valores[i].Sql, valores[i].Tipo, tt)}"))
            + $" ELSE {Conv(otro.Item1, otro.Item2, tt)} END";
    }

    string Aritmetica(BinaryExpression b, Ambito amb, out T t)
    {
        var x = Expr(b.FirstExpression, amb, out var tx);
        var y = Expr(b.SecondExpression, amb, out var ty);
        var op = b.BinaryExpressionType;
        if (op == BinaryExpressionType.Add && (tx.K == K.Cad && ty.K is K.Cad or K.Nulo || ty.K == K.Cad && tx.K == K.Nulo))
        {
            t = T.Cad(tx.N < 0 || ty.N < 0 ? -1 : Math.Min(tx.N + ty.N, 8000));
            return $"({x} || {y})";
        }
        if (op is BinaryExpressionType.Add or BinaryExpressionType.Subtract && (tx.K == K.Fecha || ty.K == K.Fecha))
        {
            t = T.Fecha;
            var (f, n, tn) = tx.K == K.Fecha ? (x, y, ty) : (y, x, tx);
            n = Conv(n, tn, T.Float);
            return $"ts_sumadias({f}, {(op == BinaryExpressionType.Subtract ? "-" : "")}{n})";
        }
        // Text against a number becomes the number; the result type follows SQL Server's rules for decimals.
        var ax = tx.K == K.Cad || tx.K == K.Nulo && ty.EsNum ? (ty.EsNum ? ty : T.Dec(38, 10)) : tx;
        var ay = ty.K == K.Cad || ty.K == K.Nulo && tx.EsNum ? (tx.EsNum ? tx : T.Dec(38, 10)) : ty;
        x = Conv(x, tx, ax, true);
        y = Conv(y, ty, ay, true);
        t = Numerico(ax, ay, op);
        return op switch
        {
            BinaryExpressionType.Add => $"({x} + {y})",
            BinaryExpressionType.Subtract => $"({x} - {y})",
            BinaryExpressionType.Multiply => $"({x} * {y})",
            BinaryExpressionType.Divide => $"ts_div({x}, {y}, {(t.K == K.Ent ? 1 : 0)})",
            BinaryExpressionType.Modulo => $"({x} % {y})",
            _ => throw NoSoportado(b),
        };
    }

    static T Numerico(T a, T b, BinaryExpressionType op)
    {
        if (a.K == K.Bit) a = T.Int;
        if (b.K == K.Bit) b = T.Int;
        if (a.K == K.Nulo || b.K == K.Nulo) return T.Mayor(a, b);
        if (a.K == K.Flt || b.K == K.Flt) return T.Float;
        if (a.K == K.Ent && b.K == K.Ent) return T.Mayor(a, b);
        a = a.ComoDec();
        b = b.ComoDec();
        int p, s;
        switch (op)
        {
            case BinaryExpressionType.Multiply:
                p = a.P + b.P + 1; s = a.S + b.S; break;
            case BinaryExpressionType.Divide:
                s = Math.Max(6, a.S + b.P + 1); p = a.P - a.S + b.S + s; break;
            default:
                s = Math.Max(a.S, b.S); p = Math.Max(a.P - a.S, b.P - b.S) + s + 1; break;
        }
        if (p > 38) { s = Math.Max(Math.Min(s, 38 - (p - s)), Math.Min(s, 6)); p = 38; }
        return T.Dec(p, s);
    }

    string Funcion(FunctionCall f, Ambito amb, out T t)
    {
        var nombre = f.FunctionName.Value.ToUpperInvariant();
        var ps = f.Parameters;
        string P(int i, out T tp) => Expr(ps[i], amb, out tp);
        if (f.CallTarget != null)
        {
            if (nombre != "FN_VENCIMIENTO_CHEQUE")
                throw new ErrorSql(4121, $"No se encuentra la columna \"dbo\" o la función definida por el usuario o el agregado \"dbo.{f.FunctionName.Value}\".");
            t = T.Fecha;
            return $"ts_vencimiento_cheque({Conv(P(0, out var tf), tf, T.Fecha)})";
        }
        if (Agregados.Contains(nombre))
        {
            var nivel = NivelAgregado(f, amb);
            if (nivel != amb || amb.Izar)
            {
                if (!nivel.Izar) throw new Izar(nivel);
                nivel.Izar = false;
                var sql = Agregado(nombre, f, nivel, out t);
                nivel.Izar = true;
                nivel.Izados.Add(sql);
                return $"{Q(nivel.Grupo)}.\"_h{nivel.Izados.Count - 1}\"";
            }
            return Agregado(nombre, f, amb, out t);
        }
        string a;
        T ta;
        switch (nombre)
        {
            case "ISNULL":
                a = P(0, out ta);
                var b = P(1, out var tb);
                t = ta.K == K.Nulo ? tb : ta;
                return $"ifnull({a}, {Conv(b, tb, t)})";
            case "GETDATE":
                t = T.Fecha;
                return "ts_ahora()";
            case "RTRIM" or "LTRIM":
                a = Texto(P(0, out ta), ta);
                t = ta.K == K.Cad ? T.Cad(ta.N) : T.Cad(30);
                return $"{nombre.ToLowerInvariant()}({a})";
            case "SUBSTRING":
                a = Texto(P(0, out ta), ta);
                t = T.Cad(ta.K == K.Cad ? ta.N : 30);
                return $"ts_substr({a}, {P(1, out _)}, {P(2, out _)})";
            case "LEN":
                t = T.Int;
                return $"ts_len({Texto(P(0, out ta), ta)})";
            case "REPLICATE":
                t = T.Cad(8000);
                return $"ts_replicate({Texto(P(0, out ta), ta)}, {P(1, out _)})";
            case "STR":
                var largo = ps.Count > 1 ? int.Parse(((Literal)ps[1]).Value) : 10;
                t = T.Cad(largo);
                return $"ts_str({P(0, out _)}, {largo}, {(ps.Count > 2 ? ((Literal)ps[2]).Value : "0")})";
            case "ROUND":
                a = P(0, out ta);
                t = ta.K == K.Cad || ta.K == K.Nulo ? T.Float : ta;
                return $"ts_round({a}, {P(1, out _)}, {(ps.Count > 2 ? P(2, out _) : "0")})";
            case "FLOOR":
                a = P(0, out ta);
                t = ta.K == K.Dec ? T.Dec(ta.P, 0) : ta.EsNum ? ta : T.Float;
                return $"ts_floor({a})";
            case "ABS":
                a = P(0, out t);
                return $"abs({a})";
            case "ISNUMERIC":
                t = T.Int;
                return $"ts_isnumeric({P(0, out _)})";
            case "DATENAME":
                t = T.Cad(30);
                return $"ts_datename('{Parte(ps[0])}', {Conv(P(1, out ta), ta, T.Fecha)})";
            case "YEAR" or "MONTH" or "DAY":
                t = T.Int;
                return $"ts_parte('{nombre}', {Conv(P(0, out ta), ta, T.Fecha)})";
            default:
                throw new ErrorSql(195, $"'{f.FunctionName.Value}' no es un nombre de función integrada reconocido.");
        }
    }

    string Agregado(string nombre, FunctionCall f, Ambito amb, out T t)
    {
        var distinto = f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "";
        if (f.Parameters[0] is ColumnReferenceExpression { ColumnType: ColumnType.Wildcard })
        {
            t = T.Int;
            return "count(*)";
        }
        var x = Expr(f.Parameters[0], amb, out var tx);
        var fn = nombre.ToLowerInvariant();
        switch (nombre)
        {
            case "COUNT":
                t = T.Int;
                break;
            case "SUM" or "AVG":
                if (tx.K == K.Cad) x = Conv(x, tx, tx = T.Float);
                t = tx.K == K.Dec ? T.Dec(38, nombre == "AVG" ? Math.Max(tx.S, 6) : tx.S) : tx.K is K.Ent or K.Bit ? (tx.N == 8 ? T.Big : T.Int) : tx;
                if (nombre == "AVG" && t.K == K.Ent) return $"CAST(avg({distinto}{x}) AS INTEGER)";
                break;
            default:
                t = tx;
                break;
        }
        return $"{fn}({distinto}{x})";
    }

    /// <summary>The query an aggregate belongs to: the innermost one whose columns it reads.</summary>
    Ambito NivelAgregado(FunctionCall f, Ambito amb)
    {
        var refs = new Referencias();
        foreach (var p in f.Parameters) p.Accept(refs);
        Ambito nivel = null;
        foreach (var c in refs.Columnas)
        {
            var a = Resolver(c, amb, out _, out _);
            if (a != null && (nivel == null || a.Nivel > nivel.Nivel)) nivel = a;
        }
        return nivel ?? amb;
    }

    sealed class Referencias : TSqlFragmentVisitor
    {
        public readonly List<ColumnReferenceExpression> Columnas = [];
        public override void Visit(ColumnReferenceExpression node)
        {
            if (node.ColumnType == ColumnType.Regular) Columnas.Add(node);
        }
        public override void ExplicitVisit(ScalarSubquery node) { }
    }

    static string Parte(ScalarExpression e) =>
        (e is ColumnReferenceExpression c ? Ultimo(c) : ((Literal)e).Value).ToUpperInvariant();

    /// <summary>A column reference: the query it belongs to, with the alias and the column found.</summary>
    Ambito Resolver(ColumnReferenceExpression c, Ambito amb, out string alias, out Col col)
    {
        var ids = c.MultiPartIdentifier.Identifiers;
        string nombre = ids[^1].Value, calif = ids.Count > 1 ? ids[^2].Value : null;
        for (var a = amb; a != null; a = a.Padre)
        {
            var hallados = a.Fuentes.Where(f => calif == null || Igual(f.Alias, calif))
                .SelectMany(f => f.Cols.Where(x => Igual(x.Nombre, nombre)).Select(x => (f.Alias, x))).ToList();
            if (hallados.Count > 1 && calif == null)
                throw new ErrorSql(209, $"El nombre de columna '{nombre}' es ambiguo.");
            if (hallados.Count == 1)
            {
                (alias, col) = hallados[0];
                return a;
            }
            if (calif != null && a.Fuentes.Any(f => Igual(f.Alias, calif)))
                throw new ErrorSql(207, $"El nombre de columna '{nombre}' no es válido.");
        }
        alias = null;
        col = null;
        return null;
    }

    string Columna(ColumnReferenceExpression c, Ambito amb, out T t)
    {
        if (c.ColumnType != ColumnType.Regular) throw NoSoportado(c);
        var a = Resolver(c, amb, out var alias, out var col);
        if (a == null)
        {
            if (c.MultiPartIdentifier.Count > 1)
                throw new ErrorSql(4104, $"No se puede enlazar el identificador de varias partes \"{string.Join(".", c.MultiPartIdentifier.Identifiers.Select(i => i.Value))}\".");
            if (amb.Fuentes.Count > 0 || amb.Padre != null)
                throw new ErrorSql(207, $"El nombre de columna '{Ultimo(c)}' no es válido.");
            t = T.Nulo;
            return Q(Ultimo(c));
        }
        t = col.Tipo;
        var sql = $"{Q(alias)}.{Q(col.Nombre)}";
        if (!a.Izar) return sql;
        a.Izados.Add(sql);
        return $"{Q(a.Grupo)}.\"_h{a.Izados.Count - 1}\"";
    }

    string Var(string nombre, out T t)
    {
        t = tipoVariable(nombre);
        var i = vars.FindIndex(v => Igual(v, nombre));
        if (i < 0) { vars.Add(nombre); i = vars.Count - 1; }
        return "$v" + (i + 1);
    }

    string Texto(string x, T t) => t.K is K.Cad or K.Nulo ? x : Conv(x, t, T.Cad(30));

    /// <summary>An expression of type de converted to type a, as SQL Server converts it (comparar: only as far
    /// as a comparison needs).</summary>
    public static string Conv(string x, T de, T a, bool comparar = false, int estilo = 0)
    {
        switch (a.K)
        {
            case K.Nulo:
                return x;
            case K.Cad:
                if (de.K == K.Cad)
                    return a.N > 0 && (a.Fijo || de.N <= 0 || de.N > a.N) ? $"ts_cad({x}, {a.N}, {(a.Fijo ? 1 : 0)})" : x;
                return $"ts_texto({x}, '{Fn.Origen(de)}', {estilo}, {a.N}, {(a.Fijo ? 1 : 0)})";
            case K.Fecha:
                return de.K == K.Fecha && (de.SoloFecha || !a.SoloFecha) ? x : $"ts_fecha({x}, {(a.SoloFecha ? 1 : 0)})";
            default:
                if (de.K == a.K && (a.K != K.Dec || de.S <= a.S)) return x;
                if (de.EsNum && (comparar || de.K < a.K && a.K != K.Dec || de.K == K.Ent && a.K == K.Dec)) return x;
                if (comparar) return $"ts_num({x}, '{(a.K == K.Bit ? "B" : "N")}')";
                return $"ts_num({x}, '{Fn.Destino(a)}')";
        }
    }

    public static T Tipo(DataTypeReference d, int largoPorDefecto = 1)
    {
        if (d is not SqlDataTypeReference s) return T.Desde(d.Name.BaseIdentifier.Value, [], largoPorDefecto);
        return T.Desde(s.Name.BaseIdentifier.Value, s.Parameters.Select(p => p.Value).ToList(), largoPorDefecto);
    }

    static string Ultimo(ColumnReferenceExpression c) => c.MultiPartIdentifier.Identifiers[^1].Value;
    static bool Igual(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
    public static string Q(string nombre) => "\"" + nombre.Replace("\"", "\"\"") + "\"";

    public static ErrorSql NoSoportado(TSqlFragment f) =>
        new(102, $"El servidor de prueba no admite esta construcción ({f.GetType().Name}) cerca de la línea {f.StartLine}.");
}
