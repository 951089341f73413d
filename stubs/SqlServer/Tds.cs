// Stand-in for SQL Server: the TDS pieces (packets, tokens, types) that Mono's SqlClient uses.
using System.Buffers.Binary;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

/// <summary>A whole TDS message read from the client.</summary>
sealed class TdsMessage
{
    public byte Type;
    public byte Status;
    public byte[] Data;

    /// <summary>Reads packets up to the one marked end-of-message; null when the client has gone.</summary>
    public static TdsMessage Read(Stream s)
    {
        var head = new byte[8];
        var body = new MemoryStream();
        var msg = new TdsMessage();
        bool first = true;
        while (true)
        {
            if (!Fill(s, head, 8)) return null;
            int len = BinaryPrimitives.ReadUInt16BigEndian(head.AsSpan(2));
            var part = new byte[len - 8];
            if (!Fill(s, part, part.Length)) return null;
            body.Write(part);
            if (first) { msg.Type = head[0]; msg.Status = head[1]; first = false; }
            if ((head[1] & 1) != 0) break;
        }
        msg.Data = body.ToArray();
        return msg;
    }

    static bool Fill(Stream s, byte[] buf, int n)
    {
        int got = 0;
        while (got < n)
        {
            int r = s.Read(buf, got, n - got);
            if (r <= 0) return false;
            got += r;
        }
        return true;
    }
}

/// <summary>Reads little-endian TDS fields from a request.</summary>
sealed class TdsIn
{
    readonly byte[] m_b;
    public int Pos;
    public TdsIn(byte[] b, int pos = 0) { m_b = b; Pos = pos; }
    public bool End => Pos >= m_b.Length;
    public byte U8() => m_b[Pos++];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(m_b.AsSpan(Pos)); Pos += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(m_b.AsSpan(Pos)); Pos += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(m_b.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var v = m_b.AsSpan(Pos, n).ToArray(); Pos += n; return v; }
    public string Ucs2(int chars) { var v = Encoding.Unicode.GetString(m_b, Pos, chars * 2); Pos += chars * 2; return v; }
    public string BVarChar() => Ucs2(U8());

    /// <summary>Skips ALL_HEADERS (TDS 7.2+) at the start of a batch, RPC or transaction request.</summary>
    public void SkipAllHeaders() { int total = BinaryPrimitives.ReadInt32LittleEndian(m_b.AsSpan(Pos)); Pos += total; }

    /// <summary>Reads TYPE_INFO and the value of an RPC parameter into a .NET value (DBNull for NULL).</summary>
    public object TypedValue(out TdsType t)
    {
        t = new TdsType { Code = U8() };
        switch (t.Code)
        {
            case 0x1F: return DBNull.Value;
            case 0x30: return (short)U8();
            case 0x32: return U8() != 0;
            case 0x34: return (short)U16();
            case 0x38: return I32();
            case 0x7F: return I64();
            case 0x3E: return BitConverter.Int64BitsToDouble(I64());
            case 0x3B: return (double)BitConverter.Int32BitsToSingle(I32());
            case 0x3D: return DateTimeValue(8);
            case 0x3A: return DateTimeValue(4);
            case 0x3C: return MoneyValue(8);
            case 0x7A: return MoneyValue(4);
            case 0x28: return U8() == 0 ? DBNull.Value : DateTime.MinValue.AddDays(U24());
            case 0x29: { t.Scale = U8(); int n = U8(); return n == 0 ? DBNull.Value : TimeValue(n, t.Scale); }
            case 0x2A: { t.Scale = U8(); int n = U8(); if (n == 0) return DBNull.Value; var tm = TimeValue(n - 3, t.Scale); return DateTime.MinValue.AddDays(U24()) + tm; }
            case 0x2B: { t.Scale = U8(); int n = U8(); if (n == 0) return DBNull.Value; var tm = TimeValue(n - 5, t.Scale); var d = DateTime.MinValue.AddDays(U24()) + tm; int off = (short)U16(); return DateTime.SpecifyKind(d.AddMinutes(off), DateTimeKind.Unspecified); }
        }
        if (t.Code is 0x6A or 0x6C or 0x37 or 0x3F)
        {
            t.MaxLen = U8(); t.Precision = U8(); t.Scale = U8();
            int n = U8();
            if (n == 0) return DBNull.Value;
            bool positive = U8() == 1;
            var mag = new BigInteger(Bytes(n - 1), isUnsigned: true);
            var v = (decimal)mag / (decimal)BigInteger.Pow(10, t.Scale);
            return positive ? v : -v;
        }
        if (t.Code is 0x26 or 0x68 or 0x6D or 0x6E or 0x6F or 0x24 or 0x2F or 0x27 or 0x2D or 0x25)
        {
            t.MaxLen = U8();
            int n = U8();
            if (n == 0) return DBNull.Value;
            switch (t.Code)
            {
                case 0x26: return n switch { 1 => (short)U8(), 2 => (short)U16(), 4 => I32(), _ => (object)I64() };
                case 0x68: return U8() != 0;
                case 0x6D: return n == 4 ? (double)BitConverter.Int32BitsToSingle(I32()) : BitConverter.Int64BitsToDouble(I64());
                case 0x6E: return MoneyValue(n);
                case 0x6F: return DateTimeValue(n);
                case 0x24: return new Guid(Bytes(16));
                case 0x2F: case 0x27: return Encoding.Latin1.GetString(Bytes(n));
                default: return Bytes(n);
            }
        }
        if (t.Code is 0xA5 or 0xA7 or 0xAD or 0xAF or 0xE7 or 0xEF)
        {
            t.MaxLen = U16();
            bool text = t.Code is 0xA7 or 0xAF or 0xE7 or 0xEF;
            if (text) Pos += 5;
            byte[] data;
            if (t.MaxLen == 0xFFFF) data = Plp();
            else { int n = U16(); data = n == 0xFFFF ? null : Bytes(n); }
            return Decode(t.Code, data);
        }
        if (t.Code is 0x22 or 0x23 or 0x63)
        {
            t.MaxLen = I32();
            if (t.Code != 0x22) Pos += 5;
            int n = I32();
            return Decode(t.Code, n < 0 ? null : Bytes(n));
        }
        if (t.Code == 0xF1)
        {
            if (U8() != 0) { BVarChar(); BVarChar(); Ucs2(U16()); }
            return Decode(0xE7, Plp());
        }
        throw new NotSupportedException($"TDS type 0x{t.Code:X2} in a parameter");
    }

    static object Decode(byte code, byte[] data)
    {
        if (data == null) return DBNull.Value;
        if (code is 0xE7 or 0xEF or 0x63) return Encoding.Unicode.GetString(data);
        if (code is 0xA7 or 0xAF or 0x23) return Encoding.Latin1.GetString(data);
        return data;
    }

    byte[] Plp()
    {
        long total = I64();
        if (total == -1) return null;
        var ms = new MemoryStream();
        for (int n = I32(); n != 0; n = I32()) ms.Write(Bytes(n));
        return ms.ToArray();
    }

    int U24() { int v = m_b[Pos] | m_b[Pos + 1] << 8 | m_b[Pos + 2] << 16; Pos += 3; return v; }

    TimeSpan TimeValue(int n, int scale)
    {
        long v = 0;
        for (int i = 0; i < n; i++) v |= (long)m_b[Pos + i] << (8 * i);
        Pos += n;
        for (int i = scale; i < 7; i++) v *= 10;
        return new TimeSpan(v);
    }

    object DateTimeValue(int n)
    {
        var b = new DateTime(1900, 1, 1);
        if (n == 4) { int days = U16(); int mins = U16(); return b.AddDays(days).AddMinutes(mins); }
        int d = I32(); uint t = (uint)I32();
        return b.AddDays(d).AddTicks((long)t * TimeSpan.TicksPerSecond / 300);
    }

    object MoneyValue(int n)
    {
        long v = n == 4 ? I32() : ((long)I32() << 32) | (uint)I32();
        return v / 10000m;
    }
}

/// <summary>The type a parameter arrived with, kept to send an output value back in the same type.</summary>
sealed class TdsType
{
    public byte Code;
    public int MaxLen;
    public byte Precision, Scale;
}

/// <summary>The kinds of column and output value that go back to the client.</summary>
enum Kind { Int2, Int4, Int8, Bit, Dec, Flt4, Flt8, Money, DateTime2, Date, Time, NVarChar, Guid, VarBinary }

/// <summary>A result column or output value: its kind, size and name.</summary>
sealed class TdsColumn
{
    public string Name;
    public Kind Kind;
    public int Size;                 // chars for NVarChar (0 = max)
    public byte Precision = 38, Scale;
    public bool Identity;            // an identity column of a table (fIdentity), reported to schema requests
    public string BaseTable, BaseColumn;   // the table column it comes from, and whether it is of the primary key:
    public bool Key;                       // browse information (TABNAME, COLINFO) for schema requests

    /// <summary>The kind for a PostgreSQL type as Npgsql names it, e.g. "numeric(9,2)", "character varying(50)".</summary>
    public static TdsColumn ForPostgres(string name, string pgType)
    {
        var c = new TdsColumn { Name = name };
        int p = pgType.IndexOf('(');
        string baseName = p < 0 ? pgType : pgType.Substring(0, p);
        var args = p < 0 ? Array.Empty<int>() : pgType.Substring(p + 1).TrimEnd(')').Split(',').Select(x => int.TryParse(x, out var v) ? v : 0).ToArray();
        switch (baseName)
        {
            case "smallint": c.Kind = Kind.Int2; break;
            case "integer": c.Kind = Kind.Int4; break;
            case "bigint": c.Kind = Kind.Int8; break;
            case "boolean": c.Kind = Kind.Bit; break;
            case "numeric":
                c.Kind = Kind.Dec;
                if (args.Length > 0) { c.Precision = (byte)Math.Min(38, args[0]); c.Scale = (byte)(args.Length > 1 ? args[1] : 0); }
                else c.Scale = 255;    // unconstrained: the rows decide
                break;
            case "money": c.Kind = Kind.Money; break;
            case "real": c.Kind = Kind.Flt4; break;
            case "double precision": c.Kind = Kind.Flt8; break;
            case "date": c.Kind = Kind.Date; break;
            case "time without time zone": c.Kind = Kind.Time; break;
            case "timestamp without time zone": case "timestamp with time zone": c.Kind = Kind.DateTime2; break;
            case "uuid": c.Kind = Kind.Guid; break;
            case "bytea": c.Kind = Kind.VarBinary; break;
            case "character varying": case "character":
                c.Kind = Kind.NVarChar;
                c.Size = args.Length > 0 && args[0] <= 4000 ? args[0] : 0;
                break;
            default: c.Kind = Kind.NVarChar; break;
        }
        return c;
    }

    /// <summary>The kind to send an output parameter back in, from the type the client sent it with.</summary>
    public static TdsColumn ForClientType(string name, TdsType t)
    {
        var c = new TdsColumn { Name = name };
        switch (t.Code)
        {
            case 0x26: case 0x30: case 0x34: case 0x38: case 0x7F:
                int n = t.Code switch { 0x30 or 0x34 => 2, 0x38 => 4, 0x7F => 8, _ => t.MaxLen };
                c.Kind = n == 8 ? Kind.Int8 : n == 4 ? Kind.Int4 : Kind.Int2; break;
            case 0x32: case 0x68: c.Kind = Kind.Bit; break;
            case 0x6A: case 0x6C: case 0x37: case 0x3F: c.Kind = Kind.Dec; c.Precision = t.Precision; c.Scale = t.Scale; break;
            case 0x3B: c.Kind = Kind.Flt4; break;
            case 0x3E: c.Kind = Kind.Flt8; break;
            case 0x6D: c.Kind = t.MaxLen == 4 ? Kind.Flt4 : Kind.Flt8; break;
            case 0x3C: case 0x7A: case 0x6E: c.Kind = Kind.Money; break;
            case 0x3A: case 0x3D: case 0x6F: case 0x2A: case 0x2B: c.Kind = Kind.DateTime2; break;
            case 0x28: c.Kind = Kind.Date; break;
            case 0x29: c.Kind = Kind.Time; break;
            case 0x24: c.Kind = Kind.Guid; break;
            case 0xA5: case 0xAD: case 0x22: case 0x25: case 0x2D: c.Kind = Kind.VarBinary; break;
            default: c.Kind = Kind.NVarChar; c.Size = t.MaxLen is > 0 and <= 8000 ? 4000 : 0; break;
        }
        return c;
    }
}

/// <summary>Builds a server response (token stream) and sends it as packets of type 4.</summary>
sealed class TdsOut
{
    static readonly byte[] s_collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // Latin1_General_CI_AS
    readonly MemoryStream m_ms = new();
    int m_lastDone = -1;

    public void U8(int v) => m_ms.WriteByte((byte)v);
    public void U16(int v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, (ushort)v); m_ms.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); m_ms.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); m_ms.Write(b); }
    public void Bytes(byte[] b) => m_ms.Write(b);
    public void BVarChar(string s) { s ??= ""; U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVarChar(string s) { s ??= ""; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    /// <summary>Writes a token whose USHORT length follows its type byte.</summary>
    public void Token(byte type, Action<TdsOut> body)
    {
        var inner = new TdsOut();
        body(inner);
        U8(type); U16((int)inner.m_ms.Length); Bytes(inner.m_ms.ToArray());
    }

    public void EnvChange(byte type, string now, string before) => Token(0xE3, t => { t.U8(type); t.BVarChar(now); t.BVarChar(before); });
    public void EnvChangeBytes(byte type, byte[] now, byte[] before) => Token(0xE3, t => { t.U8(type); t.U8(now.Length); t.Bytes(now); t.U8(before.Length); t.Bytes(before); });
    public void Collation() => EnvChangeBytes(7, s_collation, Array.Empty<byte>());

    public void Error(int number, byte cls, string message, string proc = "") => Token(0xAA, t =>
    {
        t.I32(number); t.U8(1); t.U8(cls); t.UsVarChar(message); t.BVarChar("SqlServerStandIn"); t.BVarChar(proc); t.I32(1);
    });

    /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF); MORE is set on all and cleared on the last at Send.</summary>
    public void Done(byte token, int status, int curCmd, long count)
    {
        U8(token); m_lastDone = (int)m_ms.Position; U16(status | 0x01); U16(curCmd); I64(count);
    }

    public void ReturnStatus(int v) { U8(0x79); I32(v); }

    /// <summary>Appends another response's tokens (written apart so that a failure leaves no half token).</summary>
    public void Append(TdsOut o)
    {
        if (o.m_lastDone >= 0) m_lastDone = (int)m_ms.Position + o.m_lastDone;
        o.m_ms.Position = 0;
        o.m_ms.CopyTo(m_ms);
    }

    public bool Empty => m_ms.Length == 0;

    public void ColMetaData(IList<TdsColumn> cols)
    {
        U8(0x81); U16(cols.Count);
        foreach (var c in cols) { I32(0); U16(c.Identity ? 0x0019 : 0x0009); TypeInfo(c); BVarChar(c.Name); }
    }

    /// <summary>TABNAME and COLINFO after COLMETADATA: the tables and columns behind the result (SqlCommandBuilder reads them).</summary>
    public void BrowseInfo(IList<TdsColumn> cols)
    {
        var tables = cols.Where(c => c.BaseTable != null).Select(c => c.BaseTable).Distinct().ToList();
        if (tables.Count == 0) return;
        Token(0xA4, t => { foreach (var n in tables) { t.U8(1); t.UsVarChar(n); } });
        Token(0xA5, t =>
        {
            for (int i = 0; i < cols.Count; i++)
            {
                var c = cols[i];
                bool renamed = c.BaseColumn != null && !c.BaseColumn.Equals(c.Name, StringComparison.OrdinalIgnoreCase);
                t.U8(i + 1); t.U8(tables.IndexOf(c.BaseTable) + 1);
                t.U8((c.BaseTable == null ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (renamed ? 0x20 : 0));
                if (renamed) t.BVarChar(c.BaseColumn);
            }
        });
    }

    public void ReturnValue(int ordinal, TdsColumn c, object value)
    {
        U8(0xAC); U16(ordinal); BVarChar(c.Name); U8(0x01); I32(0); U16(0x0009); TypeInfo(c); Value(c, value);
    }

    public void TypeInfo(TdsColumn c)
    {
        switch (c.Kind)
        {
            case Kind.Int2: U8(0x26); U8(2); break;
            case Kind.Int4: U8(0x26); U8(4); break;
            case Kind.Int8: U8(0x26); U8(8); break;
            case Kind.Bit: U8(0x68); U8(1); break;
            case Kind.Dec: U8(0x6A); U8(17); U8(c.Precision); U8(c.Scale); break;
            case Kind.Flt4: U8(0x6D); U8(4); break;
            case Kind.Flt8: U8(0x6D); U8(8); break;
            case Kind.Money: U8(0x6E); U8(8); break;
            case Kind.DateTime2: U8(0x2A); U8(7); break;
            case Kind.Date: U8(0x28); break;
            case Kind.Time: U8(0x29); U8(7); break;
            case Kind.Guid: U8(0x24); U8(16); break;
            case Kind.VarBinary: U8(0xA5); U16(0xFFFF); break;
            default: U8(0xE7); U16(c.Size == 0 ? 0xFFFF : c.Size * 2); Bytes(s_collation); break;
        }
    }

    public void Value(TdsColumn c, object v)
    {
        bool nul = v == null || v is DBNull;
        switch (c.Kind)
        {
            case Kind.Int2: if (nul) U8(0); else { U8(2); U16(Convert.ToInt16(v)); } break;
            case Kind.Int4: if (nul) U8(0); else { U8(4); I32(Convert.ToInt32(v)); } break;
            case Kind.Int8: if (nul) U8(0); else { U8(8); I64(Convert.ToInt64(v)); } break;
            case Kind.Bit: if (nul) U8(0); else { U8(1); U8(Convert.ToBoolean(v) ? 1 : 0); } break;
            case Kind.Flt4: if (nul) U8(0); else { U8(4); I32(BitConverter.SingleToInt32Bits(Convert.ToSingle(v))); } break;
            case Kind.Flt8: if (nul) U8(0); else { U8(8); I64(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v))); } break;
            case Kind.Money:
                if (nul) U8(0); else { long m = (long)Math.Round(Convert.ToDecimal(v) * 10000m); U8(8); I32((int)(m >> 32)); I32((int)m); }
                break;
            case Kind.Dec:
                if (nul) { U8(0); break; }
                {
                    decimal d = Math.Round(Convert.ToDecimal(v), c.Scale, MidpointRounding.AwayFromZero);
                    var mag = BigInteger.Abs(new BigInteger(d * Pow10(c.Scale)));
                    var b = new byte[16];
                    mag.TryWriteBytes(b, out _, isUnsigned: true);
                    U8(17); U8(d < 0 ? 0 : 1); Bytes(b);
                }
                break;
            case Kind.DateTime2:
                if (nul) { U8(0); break; }
                {
                    var d = AsDateTime(v);
                    U8(8); Int40(d.TimeOfDay.Ticks); U24((int)(d.Date - DateTime.MinValue).TotalDays);
                }
                break;
            case Kind.Date: if (nul) U8(0); else { U8(3); U24((int)(AsDateTime(v).Date - DateTime.MinValue).TotalDays); } break;
            case Kind.Time: if (nul) U8(0); else { U8(5); Int40(v switch { TimeSpan ts => ts.Ticks, TimeOnly to => to.Ticks, _ => AsDateTime(v).TimeOfDay.Ticks }); } break;
            case Kind.Guid: if (nul) U8(0); else { U8(16); Bytes(v is Guid g ? g.ToByteArray() : Guid.Parse(v.ToString()).ToByteArray()); } break;
            case Kind.VarBinary: Plp(nul ? null : v as byte[] ?? Encoding.UTF8.GetBytes(v.ToString())); break;
            default:
                {
                    byte[] b = nul ? null : Encoding.Unicode.GetBytes(Text(v));
                    if (c.Size == 0) Plp(b);
                    else if (b == null) U16(0xFFFF);
                    else { U16(b.Length); Bytes(b); }
                }
                break;
        }
    }

    static decimal Pow10(int n) { decimal r = 1; for (int i = 0; i < n; i++) r *= 10; return r; }

    static DateTime AsDateTime(object v) => v switch
    {
        DateTime d when d.Kind == DateTimeKind.Utc => d.ToLocalTime(),
        DateTime d => d,
        DateTimeOffset o => o.LocalDateTime,
        DateOnly o => o.ToDateTime(TimeOnly.MinValue),
        _ => Convert.ToDateTime(v)
    };

    static string Text(object v) => v switch
    {
        bool b => b ? "1" : "0",
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff"),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    void U24(int v) { U8(v & 0xFF); U8((v >> 8) & 0xFF); U8((v >> 16) & 0xFF); }
    void Int40(long v) { for (int i = 0; i < 5; i++) U8((int)(v >> (8 * i)) & 0xFF); }

    void Plp(byte[] b)
    {
        if (b == null) { I64(-1); return; }
        I64(b.Length);
        if (b.Length > 0) { I32(b.Length); Bytes(b); }
        I32(0);
    }

    /// <summary>Sends the response, split into packets of at most packetSize bytes.</summary>
    public void Send(Stream s, int packetSize)
    {
        if (m_lastDone >= 0)
        {
            var buf0 = m_ms.GetBuffer();
            buf0[m_lastDone] &= 0xFE;
        }
        var data = m_ms.ToArray();
        int chunk = packetSize - 8, off = 0;
        byte id = 1;
        do
        {
            int n = Math.Min(chunk, data.Length - off);
            var pkt = new byte[n + 8];
            pkt[0] = 4;
            pkt[1] = (byte)(off + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(pkt.AsSpan(2), (ushort)(n + 8));
            pkt[6] = id++;
            Array.Copy(data, off, pkt, 8, n);
            s.Write(pkt);
            off += n;
        } while (off < data.Length);
        s.Flush();
    }
}
