// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): SQL Server's data types and its conversions
// between them (dates as dd/MM/yyyy text under DATEFORMAT dmy, numbers as text, CHAR padding, CONVERT styles),
// and the built-in functions that SQLite lacks, registered on each SQLite connection as ts_* functions.
using System.Globalization;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServer;

/// <summary>Kinds of value, in SQL Server's order of precedence (lowest first).</summary>
enum K { Nulo, Cad, Bit, Ent, Dec, Flt, Fecha }

/// <summary>A SQL Server type: N is the size in bytes of an integer or float, or the length of a string
/// (-1 for max); P and S the precision and scale of a decimal.</summary>
readonly record struct T(K K, int N = 0, int P = 0, int S = 0, bool Fijo = false, bool SoloFecha = false)
{
    public static readonly T Nulo = new(K.Nulo), Int = new(K.Ent, 4), Big = new(K.Ent, 8), Bit = new(K.Bit),
        Float = new(K.Flt, 8), Fecha = new(K.Fecha);
    public static T Dec(int p, int s) => new(K.Dec, 0, Math.Min(p, 38), Math.Min(s, 38));
    public static T Cad(int n, bool fijo = false) => new(K.Cad, n, 0, 0, fijo);
    public bool EsNum => K is K.Bit or K.Ent or K.Dec or K.Flt;

    /// <summary>As a decimal, for the arithmetic of decimals with integers.</summary>
    public T ComoDec() => K switch { K.Dec => this, K.Ent => Dec(N == 8 ? 19 : 10, 0), _ => Dec(1, 0) };

    /// <summary>The type of higher precedence, widened to hold both.</summary>
    public static T Mayor(T a, T b)
    {
        if (a.K == K.Nulo) return b;
        if (b.K == K.Nulo || a.K > b.K) return a;
        if (b.K > a.K) return b;
        return a.K switch
        {
            K.Cad => Cad(a.N < 0 || b.N < 0 ? -1 : Math.Max(a.N, b.N), a.Fijo && b.Fijo),
            K.Dec => Dec(Math.Max(a.P - a.S, b.P - b.S) + Math.Max(a.S, b.S), Math.Max(a.S, b.S)),
            _ => a.N >= b.N ? a : b,
        };
    }

    /// <summary>The type named, as in CREATE TABLE, DECLARE or CAST (largoPorDefecto: 1 there, 30 in CAST).</summary>
    public static T Desde(string nombre, IList<string> args, int largoPorDefecto = 1)
    {
        int A(int i, int d) => args.Count > i ? (args[i].Equals("max", StringComparison.OrdinalIgnoreCase) ? -1 : int.Parse(args[i])) : d;
        return nombre.ToUpperInvariant() switch
        {
            "INT" or "INTEGER" => Int,
            "BIGINT" => Big,
            "SMALLINT" => new(K.Ent, 2),
            "TINYINT" => new(K.Ent, 1),
            "BIT" => Bit,
            "DECIMAL" or "NUMERIC" or "DEC" => Dec(A(0, 18), A(1, 0)),
            "MONEY" => Dec(19, 4),
            "SMALLMONEY" => Dec(10, 4),
            "FLOAT" => Float,
            "REAL" => new(K.Flt, 4),
            "DATETIME" or "SMALLDATETIME" or "DATETIME2" => Fecha,
            "DATE" => new(K.Fecha, SoloFecha: true),
            "CHAR" or "NCHAR" => Cad(A(0, largoPorDefecto), true),
            "VARCHAR" or "NVARCHAR" => Cad(A(0, largoPorDefecto)),
            "TEXT" or "NTEXT" => Cad(-1),
            "UNIQUEIDENTIFIER" => Cad(36),
            _ => throw new ErrorSql(2715, $"Columna, parámetro o variable: no se encuentra el tipo de datos {nombre}."),
        };
    }

    /// <summary>The declared type kept in SQLite's table definition; Leer reads it back.</summary>
    public string Declarado() => K switch
    {
        K.Ent => N switch { 1 => "TINYINT", 2 => "SMALLINT", 8 => "BIGINT", _ => "INT" },
        K.Bit => "BIT",
        K.Dec => $"NUMERIC({P},{S})",
        K.Flt => N == 4 ? "REAL" : "FLOAT",
        K.Fecha => SoloFecha ? "DATE" : "DATETIME",
        _ => (Fijo ? "CHAR" : "VARCHAR") + (N < 0 ? "(max)" : $"({N})"),
    };

    public static T Leer(string declarado)
    {
        var m = Regex.Match(declarado, @"^(\w+)\s*(?:\((\w+)(?:,(\w+))?\))?");
        var args = new List<string>();
        if (m.Groups[2].Success) args.Add(m.Groups[2].Value);
        if (m.Groups[3].Success) args.Add(m.Groups[3].Value);
        return Desde(m.Groups[1].Value, args);
    }
}

/// <summary>An error as SQL Server reports it (number and message); the client gets it as an ERROR token.</summary>
/// <summary>Its Message carries the number too ("208|text"), so that it survives a trip through SQLite when a
/// ts_* function throws it.</summary>
sealed class ErrorSql(int numero, string texto) : Exception(numero + "|" + texto)
{
    public int Numero { get; } = numero;
    public string Texto { get; } = texto;
}

/// <summary>SQL Server's conversions and built-in functions over SQLite's values (long, double, string, null).
/// A datetime is kept as text "yyyy-MM-dd HH:mm:ss.fff", so that it sorts and compares as text.</summary>
static class Fn
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    const string Iso = "yyyy-MM-dd HH:mm:ss.fff";
    static readonly string[] Meses = ["Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto",
        "Septiembre", "Octubre", "Noviembre", "Diciembre"];
    static readonly string[] Dias = ["Domingo", "Lunes", "Martes", "Miércoles", "Jueves", "Viernes", "Sábado"];

    /// <summary>Registers the functions and the collation TS (case-insensitive, trailing spaces ignored, as a
    /// _CI_AS collation compares CHAR columns) on a connection.</summary>
    public static void Registrar(SqliteConnection c)
    {
        c.CreateCollation("TS", (a, b) => string.Compare(a.TrimEnd(' '), b.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
        c.CreateFunction("ts_num", (object v, string a) => Num(v, a), true);
        c.CreateFunction("ts_fecha", (object v, long soloFecha) => FechaIso(v, soloFecha != 0), true);
        c.CreateFunction("ts_texto", (object v, string de, long estilo, long n, long fijo) => Texto(v, de, (int)estilo, (int)n, fijo != 0), true);
        c.CreateFunction("ts_cad", (object v, long n, long fijo) => Cad(v, (int)n, fijo != 0), true);
        c.CreateFunction("ts_ahora", () => DateTime.Now.ToString(Iso, Inv));
        c.CreateFunction("ts_div", (object a, object b, long entera) => Dividir(a, b, entera != 0), true);
        c.CreateFunction("ts_sumadias", (object f, object d) => Nulo(f) || Nulo(d) ? null
            : Fecha(f).AddDays(Convert.ToDouble(Num(d, "F"), Inv)).ToString(Iso, Inv), true);
        c.CreateFunction("ts_substr", (object s, object i, object n) => Substr(s, i, n), true);
        c.CreateFunction("ts_len", (object s) => Nulo(s) ? null : (object)(long)Convert.ToString(s, Inv).TrimEnd(' ').Length, true);
        c.CreateFunction("ts_replicate", (object s, object n) => Nulo(s) || Nulo(n) || Convert.ToInt64(n) < 0 ? null
            : string.Concat(Enumerable.Repeat(Convert.ToString(s, Inv), (int)Convert.ToInt64(n))), true);
        c.CreateFunction("ts_str", (object x, long largo, long dec) => Str(x, (int)largo, (int)dec), true);
        c.CreateFunction("ts_round", (object x, object n, long trunca) => Redondear(x, n, trunca != 0), true);
        c.CreateFunction("ts_floor", (object x) => x is double d ? Math.Floor(d) : x is string ? Math.Floor(Convert.ToDouble(Num(x, "F"))) : x, true);
        c.CreateFunction("ts_isnumeric", (object x) => x is long or double ? 1L : x is string s
            && decimal.TryParse(s.Trim().TrimStart('$'), NumberStyles.Number | NumberStyles.AllowExponent, Inv, out _) ? 1L : 0L, true);
        c.CreateFunction("ts_datename", (string parte, object f) => DateName(parte, f), true);
        c.CreateFunction("ts_parte", (string parte, object f) => Nulo(f) ? null : (object)(long)(parte switch
        {
            "MONTH" => Fecha(f).Month,
            "DAY" => Fecha(f).Day,
            _ => Fecha(f).Year,
        }), true);
        // dbo.FN_VENCIMIENTO_CHEQUE(fecha): the day a cheque falls due, its due date without the time of day.
        c.CreateFunction("ts_vencimiento_cheque", (object f) => FechaIso(f, true), true);
    }

    static bool Nulo(object v) => v is null or DBNull;

    /// <summary>A value as a number: I int (truncates), B bit, F float, D&lt;s&gt; decimal of scale s (rounds),
    /// N any number (for comparisons).</summary>
    public static object Num(object v, string a)
    {
        if (Nulo(v)) return null;
        char k = a[0];
        decimal m;
        switch (v)
        {
            case long l:
                return k == 'B' ? (l != 0 ? 1L : 0L) : k == 'F' ? (double)l : l;
            case double d:
                if (k == 'F' || k == 'N') return d;
                if (k == 'B') return d != 0 ? 1L : 0L;
                m = (decimal)d;
                break;
            case string s:
                s = s.Trim();
                if (k == 'B' && (s.Equals("true", StringComparison.OrdinalIgnoreCase) || s.Equals("false", StringComparison.OrdinalIgnoreCase)))
                    return s.Length == 4 ? 1L : 0L;
                if (s.Length == 0 && k != 'D') return k == 'F' ? 0.0 : 0L;
                if (k == 'F')
                {
                    if (double.TryParse(s, NumberStyles.Float, Inv, out var f)) return f;
                }
                else if (k == 'I')
                {
                    if (long.TryParse(s, NumberStyles.Integer, Inv, out var l2)) return l2;
                    throw new ErrorSql(245, $"Error de conversión al convertir el valor varchar '{s}' al tipo de datos int.");
                }
                else if (decimal.TryParse(s, NumberStyles.Float, Inv, out m)) { if (k == 'N') return Numero(m); break; }
                throw new ErrorSql(8114, "Error al convertir el tipo de datos varchar a numeric.");
            default:
                throw new ErrorSql(8114, "Error al convertir el tipo de datos a numeric.");
        }
        return k switch
        {
            'I' => (long)decimal.Truncate(m),
            'B' => m != 0 ? 1L : 0L,
            'D' => Numero(Math.Round(m, int.Parse(a.AsSpan(1)), MidpointRounding.AwayFromZero)),
            _ => Numero(m),
        };
    }

    /// <summary>A decimal as SQLite keeps it: an integer when it has no fraction, else a double.</summary>
    public static object Numero(decimal m) =>
        m == decimal.Truncate(m) && m >= long.MinValue && m <= long.MaxValue ? (long)m : (double)m;

    public static decimal Decimal(object v) => v switch
    {
        long l => l,
        double d => (decimal)d,
        _ => Convert.ToDecimal(Num(v, "N"), Inv),
    };

    static readonly Regex Dmy = new(@"^(\d{1,2})[/.-](\d{1,2})[/.-](\d{2,4})(?:\s+(\d{1,2}):(\d{1,2})(?::(\d{1,3}))?(?:[.:](\d{1,3}))?\s*([ap])?\.?\s*(m\.?)?)?$",
        RegexOptions.IgnoreCase | RegexOptions.CultureInvariant);
    static readonly Regex Ymd = new(@"^(\d{4})-?(\d{2})-?(\d{2})(?:[ T](\d{1,2}):(\d{1,2})(?::(\d{1,2}))?(?:\.(\d{1,7}))?)?$");

    /// <summary>A date as SQL Server reads one: text in day-month-year order (DATEFORMAT dmy) with an optional
    /// time (also "p. m."), ISO text, or a number of days since 1900-01-01; an empty string is 1900-01-01.</summary>
    public static DateTime Fecha(object v)
    {
        if (v is long or double) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v, Inv));
        var s = Convert.ToString(v, Inv).Trim();
        if (s.Length == 0) return new DateTime(1900, 1, 1);
        try
        {
            var m = Ymd.Match(s);
            if (m.Success)
                return new DateTime(I(m, 1), I(m, 2), I(m, 3), I(m, 4), I(m, 5), I(m, 6))
                    .AddTicks(m.Groups[7].Success ? long.Parse(m.Groups[7].Value.PadRight(7, '0')) : 0);
            m = Dmy.Match(s);
            if (m.Success)
            {
                int anio = I(m, 3), hora = I(m, 4);
                if (m.Groups[3].Value.Length == 2) anio += anio < 50 ? 2000 : 1900;
                if (m.Groups[8].Success) hora = hora % 12 + (char.ToLowerInvariant(m.Groups[8].Value[0]) == 'p' ? 12 : 0);
                return new DateTime(anio, I(m, 2), I(m, 1), hora, I(m, 5), 0).AddSeconds(I(m, 6)).AddMilliseconds(I(m, 7));
            }
        }
        catch (ArgumentOutOfRangeException) { }
        throw new ErrorSql(241, "Error de conversión al convertir una fecha y/u hora a partir de una cadena de caracteres.");
    }

    static int I(Match m, int g) => m.Groups[g].Success ? int.Parse(m.Groups[g].Value) : 0;

    public static object FechaIso(object v, bool soloFecha)
    {
        if (Nulo(v)) return null;
        var f = Fecha(v);
        return (soloFecha ? f.Date : f).ToString(Iso, Inv);
    }

    /// <summary>A value as text; de says what it was (T datetime, D&lt;s&gt; decimal, I int, F float, S or ? text)
    /// and estilo is CONVERT's style for dates.</summary>
    public static object Texto(object v, string de, int estilo, int n, bool fijo)
    {
        if (Nulo(v)) return null;
        string s = de[0] switch
        {
            'T' => FormatoFecha(Fecha(v), estilo),
            'D' when v is not string => Decimal(v).ToString("F" + de[1..], Inv),
            'F' when v is double d => d.ToString(Math.Abs(d) >= 1e6 || (d != 0 && Math.Abs(d) < 1e-4) ? "0.#####e+000" : "G6", Inv),
            _ => v is double d2 ? d2.ToString("R", Inv) : Convert.ToString(v, Inv),
        };
        return Cad(s, n, fijo);
    }

    public static object Cad(object v, int n, bool fijo)
    {
        if (Nulo(v)) return null;
        var s = Convert.ToString(v, Inv);
        if (n > 0 && s.Length > n) s = s[..n];
        return fijo && n > 0 ? s.PadRight(n) : s;
    }

    static string FormatoFecha(DateTime f, int estilo) => estilo switch
    {
        1 => f.ToString("MM/dd/yy", Inv),
        3 => f.ToString("dd/MM/yy", Inv),
        101 => f.ToString("MM/dd/yyyy", Inv),
        103 => f.ToString("dd/MM/yyyy", Inv),
        104 => f.ToString("dd.MM.yyyy", Inv),
        105 => f.ToString("dd-MM-yyyy", Inv),
        108 => f.ToString("HH:mm:ss", Inv),
        112 => f.ToString("yyyyMMdd", Inv),
        23 => f.ToString("yyyy-MM-dd", Inv),
        120 => f.ToString("yyyy-MM-dd HH:mm:ss", Inv),
        121 => f.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv),
        _ => f.ToString("MMM ", Inv) + f.Day.ToString(Inv).PadLeft(2) + f.ToString(" yyyy h:mmtt", Inv).Replace(" 0:", " 12:"),
    };

    static object Dividir(object a, object b, bool entera)
    {
        if (Nulo(a) || Nulo(b)) return null;
        var d = Decimal(b);
        if (d == 0) throw new ErrorSql(8134, "Se encontró un error de división entre cero.");
        if (entera) return (long)decimal.Truncate(Decimal(a) / d);
        return Convert.ToDouble(Num(a, "F"), Inv) / (double)d;
    }

    static object Substr(object s, object i, object n)
    {
        if (Nulo(s) || Nulo(i) || Nulo(n)) return null;
        var t = Convert.ToString(s, Inv);
        long ini = Convert.ToInt64(Num(i, "I")), largo = Convert.ToInt64(Num(n, "I"));
        if (largo < 0) throw new ErrorSql(537, "Se ha pasado un parámetro de longitud no válido a la función SUBSTRING.");
        long fin = Math.Min(ini + largo, t.Length + 1);
        ini = Math.Max(ini, 1);
        return fin <= ini ? "" : t.Substring((int)ini - 1, (int)(fin - ini));
    }

    static object Str(object x, int largo, int dec)
    {
        if (Nulo(x)) return null;
        var s = Math.Round(Decimal(x), Math.Min(dec, 16), MidpointRounding.AwayFromZero).ToString("F" + Math.Min(dec, 16), Inv);
        return s.Length > largo ? new string('*', largo) : s.PadLeft(largo);
    }

    static object Redondear(object x, object n, bool trunca)
    {
        if (Nulo(x) || Nulo(n)) return null;
        int d = (int)Convert.ToInt64(n);
        decimal m = Decimal(x), e = (decimal)Math.Pow(10, Math.Abs(d));
        m = d >= 0 ? (trunca ? decimal.Truncate(m * e) / e : Math.Round(m, d, MidpointRounding.AwayFromZero))
            : (trunca ? decimal.Truncate(m / e) : Math.Round(m / e, 0, MidpointRounding.AwayFromZero)) * e;
        return x is double && d < 0 ? (double)m : Numero(m);
    }

    static object DateName(string parte, object f)
    {
        if (Nulo(f)) return null;
        var d = Fecha(f);
        return parte switch
        {
            "MM" or "M" or "MONTH" => Meses[d.Month - 1],
            "DW" or "WEEKDAY" => Dias[(int)d.DayOfWeek],
            "DD" or "D" or "DAY" => d.Day.ToString(Inv),
            _ => d.Year.ToString(Inv),
        };
    }

    /// <summary>A value of type de converted to type a, as SQL Server converts on assignment.</summary>
    public static object Convertir(object v, T de, T a)
    {
        if (Nulo(v)) return null;
        return a.K switch
        {
            K.Nulo => v,
            K.Cad when de.K == K.Cad || v is string && de.K == K.Nulo => Cad(v, a.N, a.Fijo),
            K.Cad => Texto(v, Origen(de), 0, a.N, a.Fijo),
            K.Fecha => FechaIso(v, a.SoloFecha),
            _ => Num(v, Destino(a)),
        };
    }

    /// <summary>The code of a source type for Texto.</summary>
    public static string Origen(T t) => t.K switch
    {
        K.Fecha => "T",
        K.Dec => "D" + t.S,
        K.Ent or K.Bit => "I",
        K.Flt => "F",
        _ => "?",
    };

    /// <summary>The code of a numeric target type for Num.</summary>
    public static string Destino(T t) => t.K switch { K.Ent => "I", K.Bit => "B", K.Dec => "D" + t.S, _ => "F" };
}
