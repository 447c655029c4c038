// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): the TDS 7.4 protocol as System.Data.SqlClient
// speaks it. PRELOGIN (no encryption), LOGIN7 (any login), SQL batches, RPC sp_executesql with its typed
// parameters, transaction-manager requests (begin, commit, rollback by name) and attention; results go back as
// COLMETADATA/ROW typed from the SQL Server types of the columns, DONE tokens with row counts, and ERROR tokens.
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServer;

sealed class Conexion(TcpClient cliente, Func<Sesion> abrir)
{
    readonly NetworkStream red = cliente.GetStream();
    int tamPaquete = 4096;
    byte numPaquete;
    long numTransaccion;
    byte[] transaccion;
    Sesion sesion;
    internal static readonly byte[] Colacion = [0x0A, 0x0C, 0xD0, 0x00, 0x00]; // Modern_Spanish_CI_AS

    public void Atender()
    {
        try
        {
            while (Leer(out var tipo, out var estado, out var datos))
            {
                var w = new Escritor();
                if ((estado & 0x08) != 0) sesion?.Reiniciar();
                switch (tipo)
                {
                    case 0x12: Prelogin(w); break;
                    case 0x10: Login(datos, w); break;
                    case 0x01: Ejecutar(w, false, s => sesion.Lote(Encoding.Unicode.GetString(datos, Encabezados(datos), datos.Length - Encabezados(datos)), [], s)); break;
                    case 0x03: Rpc(datos, w); break;
                    case 0x0E: Transaccion(datos, w); break;
                    case 0x06: w.Hecho(0xFD, 0x20, 0, 0); break;
                    default: return;
                }
                Enviar(w.ToArray());
            }
        }
        catch (Exception e)
        {
            if (e is not IOException) Console.Error.WriteLine(e);
        }
        finally
        {
            sesion?.Dispose();
            cliente.Close();
        }
    }

    bool Leer(out byte tipo, out byte estado, out byte[] datos)
    {
        var m = new MemoryStream();
        var h = new byte[8];
        tipo = estado = 0;
        datos = null;
        do
        {
            if (!Completo(h)) return false;
            tipo = h[0];
            estado |= h[1];
            var cuerpo = new byte[(h[2] << 8 | h[3]) - 8];
            if (!Completo(cuerpo)) return false;
            m.Write(cuerpo);
        } while ((h[1] & 1) == 0);
        datos = m.ToArray();
        return true;
    }

    bool Completo(byte[] b)
    {
        for (int n = 0, r; n < b.Length; n += r)
            if ((r = red.Read(b, n, b.Length - n)) == 0) return false;
        return true;
    }

    void Enviar(byte[] datos)
    {
        int max = tamPaquete - 8;
        for (int p = 0; p == 0 || p < datos.Length; p += max)
        {
            int n = Math.Min(max, datos.Length - p);
            bool ultimo = p + n >= datos.Length;
            red.Write([0x04, (byte)(ultimo ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0x33, numPaquete++, 0]);
            red.Write(datos, p, n);
        }
    }

    static int Encabezados(byte[] d) => BitConverter.ToInt32(d, 0);

    static void Prelogin(Escritor w)
    {
        // VERSION 11.0.3000, ENCRYPTION 2 (not supported), INSTOPT 0, MARS 0.
        byte[][] opciones = [[0x0B, 0x00, 0x0B, 0xB8, 0, 0], [2], [0], [0]];
        byte[] fichas = [0x00, 0x01, 0x02, 0x04];
        int pos = opciones.Length * 5 + 1;
        for (int i = 0; i < opciones.Length; pos += opciones[i++].Length)
        {
            w.B(fichas[i]);
            w.B((byte)(pos >> 8)); w.B((byte)pos);
            w.B(0); w.B((byte)opciones[i].Length);
        }
        w.B(0xFF);
        foreach (var o in opciones) w.Bytes(o);
    }

    void Login(byte[] d, Escritor w)
    {
        tamPaquete = Math.Clamp(BitConverter.ToInt32(d, 8), 512, 32767);
        sesion = abrir();
        w.Cambio(1, Cadena("PROVEEDORES"), Cadena("master"));
        w.Cambio(7, [5, .. Colacion], [0]);
        w.Cambio(2, Cadena("Español"), Cadena("us_english"));
        var prog = Cadena("Microsoft SQL Server");
        w.B(0xAD);
        w.U16(1 + 4 + prog.Length + 4);
        w.B(1);
        w.Bytes([0x74, 0x00, 0x00, 0x04]);
        w.Bytes(prog);
        w.Bytes([11, 0, 0x0B, 0xB8]);
        w.Cambio(4, Cadena(tamPaquete.ToString()), Cadena(tamPaquete.ToString()));
        w.Hecho(0xFD, 0, 0, 0);
    }

    static byte[] Cadena(string s) => [(byte)s.Length, .. Encoding.Unicode.GetBytes(s)];

    /// <summary>Runs a batch or an RPC: its results, then the closing DONE, or an ERROR token.</summary>
    void Ejecutar(Escritor w, bool rpc, Action<ISalida> accion)
    {
        try
        {
            accion(new Resultados(w, rpc));
            w.Hecho(rpc ? (byte)0xFE : (byte)0xFD, 0, 0, 0);
        }
        catch (Exception e)
        {
            var error = e as ErrorSql ?? new ErrorSql(50000, e.Message);
            w.Error(error.Numero, error.Texto);
            w.Hecho(rpc ? (byte)0xFE : (byte)0xFD, 0x02, 0, 0);
            if (e is not ErrorSql) Console.Error.WriteLine(e);
        }
    }

    /// <summary>An RPC: sp_executesql with the statement, the declaration of the parameters and their values.</summary>
    void Rpc(byte[] d, Escritor w) => Ejecutar(w, true, s =>
    {
        var r = new Lector(d, Encabezados(d));
        int largo = r.U16();
        var proc = largo == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : r.Texto(largo);
        r.U16();
        var pars = new List<(string Nombre, T Tipo, object Valor, int Estado)>();
        while (r.Pos < d.Length)
        {
            var nombre = r.Texto(r.B());
            var estado = r.B();
            var (t, v) = r.Valor();
            pars.Add((nombre, t, v, estado));
        }
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            throw new ErrorSql(2812, $"No se encontró el procedimiento almacenado '{proc}'.");
        if (pars.Skip(2).FirstOrDefault(p => (p.Estado & 2) != 0) is { Nombre: not null } falta)
            throw new ErrorSql(8178, $"La consulta parametrizada espera el parámetro '{falta.Nombre}', que no se ha proporcionado.");
        sesion.Lote((string)pars[0].Valor, pars.Skip(2).Select(p => (p.Nombre, p.Tipo, p.Valor)), s);
        // RETURNSTATUS, then the output parameters (the client's own "set @out = @@trancount") as RETURNVALUE.
        w.B(0x79);
        w.I32(0);
        for (int i = 2; i < pars.Count; i++)
            if ((pars[i].Estado & 1) != 0)
            {
                w.B(0xAC);
                w.U16(i);
                w.Bytes(Cadena(pars[i].Nombre));
                w.B(1);
                w.I32(0);
                w.U16(0);
                w.Tipo(pars[i].Tipo);
                w.Valor(pars[i].Tipo, sesion.Variable(pars[i].Nombre));
            }
    });

    void Transaccion(byte[] d, Escritor w)
    {
        var r = new Lector(d, Encabezados(d));
        var pedido = r.U16();
        if (pedido == 5) r.B();
        var nombre = r.Texto(r.B() / 2);
        Ejecutar(w, false, s =>
        {
            switch (pedido)
            {
                case 5:
                    sesion.Comenzar(nombre);
                    transaccion = BitConverter.GetBytes(++numTransaccion);
                    w.Cambio(8, [8, .. transaccion], [0]);
                    break;
                case 7:
                    sesion.Confirmar();
                    w.Cambio(9, [0], [8, .. transaccion]);
                    break;
                case 8:
                    sesion.Revertir(nombre);
                    w.Cambio(10, [0], [8, .. transaccion]);
                    break;
                default:
                    throw new ErrorSql(50000, $"Pedido de transacción {pedido} no admitido.");
            }
        });
    }

    /// <summary>Result sets and row counts as TDS tokens; an RPC's statements end in DONEINPROC.</summary>
    sealed class Resultados(Escritor w, bool rpc) : ISalida
    {
        public void Filas(List<Col> cols, List<object[]> filas)
        {
            var tipos = cols.Select((c, i) => c.Tipo.K != K.Nulo ? c.Tipo : Deducir(filas.Select(f => f[i]))).ToList();
            long inicio = w.Length;
            try
            {
                w.B(0x81);
                w.U16(cols.Count);
                for (int i = 0; i < cols.Count; i++)
                {
                    w.I32(0);
                    w.U16(0x0009);
                    w.Tipo(tipos[i]);
                    w.Bytes(Cadena(cols[i].Nombre));
                }
                foreach (var f in filas)
                {
                    w.B(0xD1);
                    for (int i = 0; i < f.Length; i++) w.Valor(tipos[i], f[i] is DBNull ? null : f[i]);
                }
            }
            catch
            {
                w.SetLength(inicio);
                throw;
            }
        }

        /// <summary>The type of a column SQL Server would have typed but the stand-in could not: from its values.</summary>
        static T Deducir(IEnumerable<object> valores)
        {
            var t = T.Nulo;
            foreach (var v in valores)
                t = T.Mayor(t, v switch
                {
                    long l => l is > int.MaxValue or < int.MinValue ? T.Big : T.Int,
                    double => T.Float,
                    string => T.Cad(4000),
                    _ => T.Nulo,
                });
            return t.K == K.Nulo ? T.Int : t.K == K.Cad ? T.Cad(4000) : t;
        }

        public void Hecho(int cmd, long filas) => w.Hecho(rpc ? (byte)0xFF : (byte)0xFD, 0x11, cmd, filas);
    }

    /// <summary>Reads the parts of a request: lengths, UCS-2 text and typed RPC parameter values.</summary>
    sealed class Lector(byte[] d, int pos)
    {
        public int Pos = pos;
        public byte B() => d[Pos++];
        public int U16() { Pos += 2; return BitConverter.ToUInt16(d, Pos - 2); }
        public string Texto(int caracteres) { Pos += caracteres * 2; return Encoding.Unicode.GetString(d, Pos - caracteres * 2, caracteres * 2); }
        byte[] Bytes(int n) { Pos += n; return d[(Pos - n)..Pos]; }

        public (T, object) Valor()
        {
            var tipo = B();
            switch (tipo)
            {
                case 0xE7 or 0xEF or 0xA7 or 0xAF:
                    int max = U16();
                    Pos += 5;
                    var cod = tipo >= 0xE7 ? Encoding.Unicode : Encoding.Latin1;
                    var t = T.Cad(max == 0xFFFF ? -1 : 4000, tipo is 0xEF or 0xAF);
                    if (max != 0xFFFF)
                    {
                        int n = U16();
                        return (t, n == 0xFFFF ? null : cod.GetString(Bytes(n)));
                    }
                    if (BitConverter.ToUInt64(d, Pos) == ulong.MaxValue) { Pos += 8; return (t, null); }
                    Pos += 8;
                    var m = new MemoryStream();
                    for (int trozo; (trozo = BitConverter.ToInt32(Bytes(4))) > 0;) m.Write(Bytes(trozo));
                    return (t, cod.GetString(m.ToArray()));
                case 0x63 or 0x23:
                    Pos += 4 + 5;
                    int lt = BitConverter.ToInt32(Bytes(4));
                    return (T.Cad(-1), lt < 0 ? null : (tipo == 0x63 ? Encoding.Unicode : Encoding.Latin1).GetString(Bytes(lt)));
                case 0x26 or 0x68 or 0x6D or 0x6E or 0x6F or 0x24:
                    int tam = B(), largo = B();
                    var b = Bytes(largo);
                    T tt = tipo switch
                    {
                        0x26 => new T(K.Ent, tam),
                        0x68 => T.Bit,
                        0x6D => new T(K.Flt, tam),
                        0x6E => T.Dec(19, 4),
                        0x6F => T.Fecha,
                        _ => T.Cad(36),
                    };
                    if (largo == 0) return (tt, null);
                    object v = tipo switch
                    {
                        0x26 => largo switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) },
                        0x68 => (long)b[0],
                        0x6D => largo == 4 ? (double)BitConverter.ToSingle(b) : BitConverter.ToDouble(b),
                        0x6E => Fn.Numero((largo == 4 ? BitConverter.ToInt32(b) : (long)BitConverter.ToInt32(b) << 32 | BitConverter.ToUInt32(b, 4)) / 10000m),
                        0x6F => largo == 4 ? Fn.FechaIso(new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2)).ToString("yyyy-MM-dd HH:mm:ss"), false)
                            : Fn.FechaIso(new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddMilliseconds(BitConverter.ToUInt32(b, 4) * 10 / 3.0).ToString("yyyy-MM-dd HH:mm:ss.fff"), false),
                        _ => new Guid(b).ToString(),
                    };
                    return (tt, v);
                case 0x6A or 0x6C:
                    Pos++;
                    int p = B(), s = B(), ld = B();
                    if (ld == 0) return (T.Dec(p, s), null);
                    var signo = B();
                    var entero = new BigInteger(Bytes(ld - 1), isUnsigned: true);
                    var dec = (decimal)entero / (decimal)BigInteger.Pow(10, s);
                    return (T.Dec(p, s), Fn.Numero(signo == 1 ? dec : -dec));
                default:
                    throw new ErrorSql(8016, $"El tipo de datos 0x{tipo:X2} del parámetro no es admitido por el servidor de prueba.");
            }
        }
    }
}

/// <summary>Builds the tokens of a response.</summary>
sealed class Escritor : MemoryStream
{
    public void B(byte b) => WriteByte(b);
    public void U16(int v) => Write(BitConverter.GetBytes((ushort)v));
    public void I32(int v) => Write(BitConverter.GetBytes(v));
    public void Bytes(byte[] b) => Write(b);

    public void Cambio(byte tipo, byte[] nuevo, byte[] viejo)
    {
        B(0xE3);
        U16(1 + nuevo.Length + viejo.Length);
        B(tipo);
        Bytes(nuevo);
        Bytes(viejo);
    }

    public void Hecho(byte ficha, int estado, int cmd, long filas)
    {
        B(ficha);
        U16(estado);
        U16(cmd);
        Write(BitConverter.GetBytes(filas));
    }

    public void Error(int numero, string texto)
    {
        var msg = Encoding.Unicode.GetBytes(texto);
        var srv = Encoding.Unicode.GetBytes("PRUEBA");
        B(0xAA);
        U16(4 + 1 + 1 + 2 + msg.Length + 1 + srv.Length + 1 + 4);
        I32(numero);
        B(1);
        B(16);
        U16(texto.Length);
        Bytes(msg);
        B((byte)(srv.Length / 2));
        Bytes(srv);
        B(0);
        I32(1);
    }

    static bool Largo(T t) => t.N < 0 || t.N > 4000;

    /// <summary>At most 15 decimals go to the client, whose decimal holds 28 or 29 digits in all.</summary>
    static int Escala(T t) => Math.Min(t.S, 15);

    public void Tipo(T t)
    {
        switch (t.K)
        {
            case K.Ent: B(0x26); B((byte)t.N); break;
            case K.Bit: B(0x68); B(1); break;
            case K.Dec: B(0x6A); B(17); B(38); B((byte)Escala(t)); break;
            case K.Flt: B(0x6D); B((byte)t.N); break;
            case K.Fecha: B(0x6F); B(8); break;
            default: B(0xE7); U16(Largo(t) ? 0xFFFF : 8000); Bytes(Conexion.Colacion); break;
        }
    }

    public void Valor(T t, object v)
    {
        if (v == null)
        {
            if (t.K == K.Cad) { if (Largo(t)) Write(BitConverter.GetBytes(ulong.MaxValue)); else U16(0xFFFF); }
            else B(0);
            return;
        }
        switch (t.K)
        {
            case K.Ent:
                B((byte)t.N);
                Write(BitConverter.GetBytes(Convert.ToInt64(Fn.Num(v, "I"))), 0, t.N);
                break;
            case K.Bit:
                B(1);
                B((byte)Convert.ToInt64(Fn.Num(v, "B")));
                break;
            case K.Dec:
                var m = Math.Round(Fn.Decimal(v), Escala(t), MidpointRounding.AwayFromZero);
                var partes = decimal.GetBits(m);
                var mant = new BigInteger((uint)partes[0]) | new BigInteger((uint)partes[1]) << 32 | new BigInteger((uint)partes[2]) << 64;
                mant *= BigInteger.Pow(10, Escala(t) - m.Scale);
                var bytes = new byte[16];
                mant.TryWriteBytes(bytes, out _, isUnsigned: true);
                B(17);
                B((byte)(m < 0 ? 0 : 1));
                Bytes(bytes);
                break;
            case K.Flt:
                B((byte)t.N);
                var d = Convert.ToDouble(Fn.Num(v, "F"));
                Write(t.N == 4 ? BitConverter.GetBytes((float)d) : BitConverter.GetBytes(d));
                break;
            case K.Fecha:
                var f = Fn.Fecha(v);
                B(8);
                I32((f.Date - new DateTime(1900, 1, 1)).Days);
                Write(BitConverter.GetBytes((uint)Math.Min(Math.Round(f.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond), 25919999)));
                break;
            default:
                var s = Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                if (Largo(t))
                {
                    Write(BitConverter.GetBytes((ulong)s.Length));
                    if (s.Length > 0) { I32(s.Length); Bytes(s); }
                    I32(0);
                }
                else
                {
                    U16(s.Length);
                    Bytes(s);
                }
                break;
        }
    }
}
