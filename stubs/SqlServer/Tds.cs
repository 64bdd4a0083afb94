// Stand-in for SQL Server: TDS token writer (results, errors, env changes) and request reader.
using System.Data.Common;
using System.Numerics;
using System.Text;

class Tds
{
    public const ushort DoneMore = 1, DoneError = 2, DoneCount = 0x10, DoneAttn = 0x20;
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    readonly MemoryStream ms = new();
    public byte[] ToArray() => ms.ToArray();
    public void B(byte b) => ms.WriteByte(b);
    public void U16(int v) { B((byte)v); B((byte)(v >> 8)); }
    public void I32(int v) { U16(v); U16(v >> 16); }
    public void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
    public void Bytes(byte[] b) => ms.Write(b);
    public void BStr(string s) { B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsStr(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    /// <summary>
    /// The client's request is ignored, so every client receives the same options, whereas SQL
    /// Server answers according to the options the client sent.
    /// </summary>
    public static byte[] PreloginResponse(byte[] req)
    {
        // VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS
        var opts = new (byte, byte[])[] { (0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, Array.Empty<byte>()), (4, new byte[] { 1 }) };
        var o = new MemoryStream(); int off = opts.Length * 5 + 1;
        foreach (var (t, v) in opts) { o.WriteByte(t); o.WriteByte((byte)(off >> 8)); o.WriteByte((byte)off); o.WriteByte(0); o.WriteByte((byte)v.Length); off += v.Length; }
        o.WriteByte(0xFF);
        foreach (var (_, v) in opts) o.Write(v);
        return o.ToArray();
    }

    public void Env(byte type, string nv, string ov)
    {
        B(0xE3); U16(3 + 2 * nv.Length + 2 * ov.Length); B(type); BStr(nv); BStr(ov);
    }

    public void EnvCollation() { B(0xE3); U16(8); B(7); B(5); Bytes(Collation); B(0); }

    public void EnvTran(byte type, long nv, long ov)
    {
        B(0xE3); U16(3 + (nv != 0 ? 8 : 0) + (ov != 0 ? 8 : 0)); B(type);
        if (nv != 0) { B(8); I64(nv); } else B(0);
        if (ov != 0) { B(8); I64(ov); } else B(0);
    }

    public void LoginAck()
    {
        const string prog = "Microsoft SQL Server";
        B(0xAD); U16(1 + 4 + 1 + 2 * prog.Length + 4); B(1); Bytes(new byte[] { 0x74, 0, 0, 4 }); BStr(prog); Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
    }

    public void Error(int number, string msg, byte cls = 16, byte token = 0xAA)
    {
        if (msg.Length > 4000) msg = msg[..4000];
        B(token); U16(2 + 4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * 9 + 1 + 4);
        // The server name is always localhost and the line number always 1, whereas SQL Server
        // reports its own name and the line of the batch that raised the error.
        I32(number); B(1); B(cls); UsStr(msg); BStr("localhost"); B(0); I32(1);
    }

    public void Done(ushort status, ushort cmd, long count, byte token = 0xFD) { B(token); U16(status); U16(cmd); I64(count); }
    public void ReturnStatus(int v) { B(0x79); I32(v); }

    // Column kinds: i=int n, b=bit, d=decimal, f=float, t=datetime, D=date, T=time, g=guid, s=nvarchar(max), x=varbinary(max)
    public record Col(string Name, char Kind, int Size, byte Prec, byte Scale);

    public static Col Describe(DbDataReader r, int i, List<object[]> rows)
    {
        var name = r.GetName(i); if (name == "?column?") name = "";
        var t = r.GetFieldType(i); var pg = r.GetDataTypeName(i);
        if (t == typeof(int)) return new(name, 'i', 4, 0, 0);
        if (t == typeof(long)) return new(name, 'i', 8, 0, 0);
        if (t == typeof(short)) return new(name, 'i', 2, 0, 0);
        if (t == typeof(byte)) return new(name, 'i', 1, 0, 0);
        if (t == typeof(bool)) return new(name, 'b', 1, 0, 0);
        if (t == typeof(double)) return new(name, 'f', 8, 0, 0);
        if (t == typeof(float)) return new(name, 'f', 4, 0, 0);
        if (t == typeof(Guid)) return new(name, 'g', 16, 0, 0);
        if (t == typeof(byte[])) return new(name, 'x', 0, 0, 0);
        if (t == typeof(DateOnly)) return new(name, 'D', 3, 0, 0);
        if (t == typeof(TimeSpan) || t == typeof(TimeOnly)) return new(name, 'T', 0, 7, 7);
        if (t == typeof(DateTime)) return new(name, pg == "date" ? 'D' : 't', 8, 0, 0);
        if (t == typeof(decimal))
        {
            var m = System.Text.RegularExpressions.Regex.Match(pg, @"\((\d+),(\d+)\)");
            if (m.Success) return new(name, 'd', 17, byte.Parse(m.Groups[1].Value), byte.Parse(m.Groups[2].Value));
            int sc = 0;
            foreach (var row in rows) if (row[i] is decimal v) sc = Math.Max(sc, v.Scale);
            // With no precision in the type name, precision is always 38 and scale is the largest
            // scale found in the buffered rows, whereas SQL Server sends the precision and scale
            // declared for the column.
            return new(name, 'd', 17, 38, (byte)sc);
        }
        // Every type not matched above, strings included, is sent as nvarchar(max), whereas SQL
        // Server describes char, varchar and nvarchar columns with their declared lengths.
        return new(name, 's', 0, 0, 0);
    }

    public void ColMetadata(List<Col> cols)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            // Every column is sent with user type 0 and only the nullable flag set, whereas SQL
            // Server sends each column's real flags, such as whether it is nullable, an identity
            // or updatable.
            I32(0); U16(1);
            switch (c.Kind)
            {
                case 'i': B(0x26); B((byte)c.Size); break;
                case 'b': B(0x68); B(1); break;
                case 'f': B(0x6D); B((byte)c.Size); break;
                case 'g': B(0x24); B(16); break;
                case 't': B(0x6F); B(8); break;
                case 'D': B(0x28); break;
                case 'T': B(0x29); B(7); break;
                case 'd': B(0x6A); B(17); B(c.Prec); B(c.Scale); break;
                case 'x': B(0xA5); U16(0xFFFF); break;
                default: B(0xE7); U16(0xFFFF); Bytes(Collation); break;
            }
            BStr(c.Name);
        }
    }

    public void Row(List<Col> cols, object[] vals)
    {
        B(0xD1);
        for (int i = 0; i < cols.Count; i++)
        {
            var c = cols[i]; var v = vals[i];
            if (v == null || v is DBNull)
            {
                if (c.Kind is 's' or 'x') I64(-1); else B(0);
                continue;
            }
            switch (c.Kind)
            {
                case 'i': B((byte)c.Size); var l = Convert.ToInt64(v); for (int k = 0; k < c.Size; k++) B((byte)(l >> (8 * k))); break;
                case 'b': B(1); B((bool)v ? (byte)1 : (byte)0); break;
                case 'f': if (c.Size == 8) { B(8); I64(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v))); } else { B(4); I32(BitConverter.SingleToInt32Bits((float)v)); } break;
                case 'g': B(16); Bytes(((Guid)v).ToByteArray()); break;
                case 't':
                    {
                        var d = (DateTime)v; var b = new DateTime(1900, 1, 1);
                        int days = (int)Math.Floor((d - b).TotalDays);
                        long ticks = (d - b.AddDays(days)).Ticks;
                        long t300 = (long)Math.Round(ticks * 300.0 / TimeSpan.TicksPerSecond);
                        if (t300 >= 25920000) { days++; t300 = 0; }
                        B(8); I32(days); I32((int)t300); break;
                    }
                case 'D': B(3); U24((v is DateOnly dd ? dd.DayNumber : ((DateTime)v).Date.Ticks / TimeSpan.TicksPerDay)); break;
                case 'T': B(5); var tk = v is TimeOnly to ? to.Ticks : ((TimeSpan)v).Ticks; for (int k = 0; k < 5; k++) B((byte)(tk >> (8 * k))); break;
                case 'd':
                    {
                        var dv = (decimal)v; var bits = decimal.GetBits(dv);
                        int sc = (bits[3] >> 16) & 0xFF;
                        var mag = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                        mag = sc <= c.Scale ? mag * BigInteger.Pow(10, c.Scale - sc) : mag / BigInteger.Pow(10, sc - c.Scale);
                        B(17); B(dv < 0 ? (byte)0 : (byte)1);
                        var mb = new byte[16]; mag.TryWriteBytes(mb, out _, isUnsigned: true); Bytes(mb); break;
                    }
                case 'x': Plp((byte[])v); break;
                default: Plp(Encoding.Unicode.GetBytes(v is string s ? s : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture))); break;
            }
        }
    }

    void U24(long v) { B((byte)v); B((byte)(v >> 8)); B((byte)(v >> 16)); }
    void Plp(byte[] b) { I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
}

// Reads the request payloads (little-endian).
class Rd
{
    readonly byte[] b; public int P;
    public Rd(byte[] data, int pos = 0) { b = data; P = pos; }
    public bool More => P < b.Length;
    public byte Peek => b[P];
    public byte B() => b[P++];
    public ushort U16() { var v = BitConverter.ToUInt16(b, P); P += 2; return v; }
    public int I32() { var v = BitConverter.ToInt32(b, P); P += 4; return v; }
    public long I64() { var v = BitConverter.ToInt64(b, P); P += 8; return v; }
    public byte[] Take(int n) { var r = b[P..(P + n)]; P += n; return r; }
    public string Ucs(int chars) => Encoding.Unicode.GetString(Take(chars * 2));
    public string BStr() => Ucs(B());

    // Skips ALL_HEADERS; returns the transaction descriptor found there.
    public long Headers()
    {
        int total = BitConverter.ToInt32(b, P), end = P + total; long desc = 0;
        for (int p = P + 4; p < end;)
        {
            int len = BitConverter.ToInt32(b, p);
            if (BitConverter.ToUInt16(b, p + 4) == 2) desc = BitConverter.ToInt64(b, p + 6);
            p += len;
        }
        P = end; return desc;
    }

    byte[] Plp()
    {
        long total = I64(); if (total == -1) return null;
        var ms = new MemoryStream();
        for (int n; (n = I32()) != 0;) ms.Write(Take(n));
        return ms.ToArray();
    }

    static decimal Dec(byte sign, byte[] mag, int scale)
    {
        var v = (decimal)new BigInteger(mag, isUnsigned: true);
        for (int i = 0; i < scale; i++) v /= 10;
        return sign == 1 ? v : -v;
    }

    // Reads TYPE_INFO and a value: returns (.NET value or null, Npgsql type)
    public (object, NpgsqlTypes.NpgsqlDbType) Value()
    {
        byte t = B(); int len;
        switch (t)
        {
            case 0x1F: return (null, NpgsqlTypes.NpgsqlDbType.Unknown);
            case 0x30: return ((short)B(), NpgsqlTypes.NpgsqlDbType.Smallint);
            case 0x32: return (B() != 0, NpgsqlTypes.NpgsqlDbType.Boolean);
            case 0x34: return ((short)U16(), NpgsqlTypes.NpgsqlDbType.Smallint);
            case 0x38: return (I32(), NpgsqlTypes.NpgsqlDbType.Integer);
            case 0x7F: return (I64(), NpgsqlTypes.NpgsqlDbType.Bigint);
            case 0x3E: return (BitConverter.Int64BitsToDouble(I64()), NpgsqlTypes.NpgsqlDbType.Double);
            case 0x3B: return (BitConverter.Int32BitsToSingle(I32()), NpgsqlTypes.NpgsqlDbType.Real);
            case 0x3D: return (DateTime1900(I32(), (uint)I32()), NpgsqlTypes.NpgsqlDbType.Timestamp);
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    B(); len = B(); if (len == 0) return (null, t == 0x68 ? NpgsqlTypes.NpgsqlDbType.Boolean : NpgsqlTypes.NpgsqlDbType.Unknown);
                    if (t == 0x24) return (new Guid(Take(16)), NpgsqlTypes.NpgsqlDbType.Uuid);
                    if (t == 0x68) return (B() != 0, NpgsqlTypes.NpgsqlDbType.Boolean);
                    if (t == 0x6D) return len == 8 ? (BitConverter.Int64BitsToDouble(I64()), NpgsqlTypes.NpgsqlDbType.Double) : (BitConverter.Int32BitsToSingle(I32()), NpgsqlTypes.NpgsqlDbType.Real);
                    if (t == 0x6E) { long m = len == 8 ? ((long)I32() << 32) | (uint)I32() : I32(); return (m / 10000m, NpgsqlTypes.NpgsqlDbType.Numeric); }
                    if (t == 0x6F) return len == 8 ? (DateTime1900(I32(), (uint)I32()), NpgsqlTypes.NpgsqlDbType.Timestamp) : (new DateTime(1900, 1, 1).AddDays(U16()).AddMinutes(U16()), NpgsqlTypes.NpgsqlDbType.Timestamp);
                    return len switch
                    {
                        1 => ((short)B(), NpgsqlTypes.NpgsqlDbType.Smallint),
                        2 => ((short)U16(), NpgsqlTypes.NpgsqlDbType.Smallint),
                        4 => (I32(), NpgsqlTypes.NpgsqlDbType.Integer),
                        _ => (I64(), NpgsqlTypes.NpgsqlDbType.Bigint)
                    };
                }
            case 0x6A: case 0x6C:
                {
                    B(); B(); int scale = B(); len = B();
                    if (len == 0) return (null, NpgsqlTypes.NpgsqlDbType.Numeric);
                    var sign = B(); return (Dec(sign, Take(len - 1), scale), NpgsqlTypes.NpgsqlDbType.Numeric);
                }
            case 0x28: len = B(); if (len == 0) return (null, NpgsqlTypes.NpgsqlDbType.Date); return (new DateTime(U24() * TimeSpan.TicksPerDay), NpgsqlTypes.NpgsqlDbType.Date);
            case 0x29: case 0x2A: case 0x2B:
                {
                    int scale = B(); len = B();
                    var ty = t == 0x29 ? NpgsqlTypes.NpgsqlDbType.Time : NpgsqlTypes.NpgsqlDbType.Timestamp;
                    if (len == 0) return (null, ty);
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5; long tv = 0;
                    for (int k = 0; k < tl; k++) tv |= (long)B() << (8 * k);
                    for (int k = scale; k < 7; k++) tv *= 10;
                    if (t == 0x29) return (new TimeSpan(tv), ty);
                    var d = new DateTime(U24() * TimeSpan.TicksPerDay + tv);
                    // The offset is added to the stored UTC time and the result is returned as a
                    // timestamp with no offset, whereas SQL Server keeps the offset as part of a
                    // datetimeoffset value.
                    if (t == 0x2B) { d = d.AddMinutes((short)U16()); }
                    return (d, ty);
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    int max = U16(); bool text = t is 0xE7 or 0xEF or 0xA7 or 0xAF;
                    // The collation is skipped, so varchar and text values are always decoded as
                    // Latin-1 below, whereas SQL Server decodes them with the code page of the
                    // collation the client sent.
                    if (text) Take(5);
                    byte[] raw;
                    if (max == 0xFFFF) raw = Plp();
                    else { len = U16(); raw = len == 0xFFFF ? null : Take(len); }
                    if (!text) return (raw, NpgsqlTypes.NpgsqlDbType.Bytea);
                    if (raw == null) return (null, NpgsqlTypes.NpgsqlDbType.Unknown);
                    return (t is 0xE7 or 0xEF ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw), NpgsqlTypes.NpgsqlDbType.Unknown);
                }
            case 0x63: case 0x23: case 0x22: case 0xF1:
                {
                    if (t == 0xF1) { if (B() != 0) { BStr(); BStr(); Ucs(U16()); } }
                    else { I32(); if (t != 0x22) Take(5); }
                    byte[] raw;
                    if (t == 0xF1) raw = Plp();
                    else { len = I32(); raw = len == -1 ? null : Take(len); }
                    if (t == 0x22) return (raw, NpgsqlTypes.NpgsqlDbType.Bytea);
                    return (raw == null ? null : t == 0x23 ? Encoding.Latin1.GetString(raw) : Encoding.Unicode.GetString(raw), NpgsqlTypes.NpgsqlDbType.Unknown);
                }
            // Any other type code throws, whereas SQL Server also accepts further parameter types
            // such as sql_variant and table-valued parameters.
            default: throw new NotSupportedException($"parameter type 0x{t:X2}");
        }
    }

    long U24() { long v = B(); v |= (long)B() << 8; v |= (long)B() << 16; return v; }
    static DateTime DateTime1900(int days, uint t300) => new DateTime(1900, 1, 1).AddDays(days).AddTicks((long)Math.Round(t300 * (TimeSpan.TicksPerSecond / 300.0)));
}
