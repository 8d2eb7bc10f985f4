// Stand-in for Microsoft SQL Server: the TDS 7.x wire format (packets, tokens, types) as the
// managed SqlClient of Mono speaks it. Only what the stand-in sends or receives is here.
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

static class TdsPacket
{
    public const byte SqlBatch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, TransactionManager = 0x0E,
        Login7 = 0x10, PreLogin = 0x12;
}

/// <summary>Reads whole client messages and writes server replies split into packets.</summary>
sealed class TdsChannel
{
    readonly NetworkStream _stream;
    public int PacketSize = 4096;
    public TdsChannel(NetworkStream stream) { _stream = stream; }

    void ReadExact(byte[] buf, int count)
    {
        int read = 0;
        while (read < count)
        {
            int n = _stream.Read(buf, read, count - read);
            if (n == 0) throw new EndOfStreamException();
            read += n;
        }
    }

    public byte Status;

    public (byte type, byte[] data) ReadMessage()
    {
        var body = new MemoryStream();
        var header = new byte[8];
        byte type;
        bool first = true;
        while (true)
        {
            ReadExact(header, 8);
            type = header[0];
            if (first) { Status = header[1]; first = false; }
            int length = (header[2] << 8) | header[3];
            var chunk = new byte[length - 8];
            ReadExact(chunk, chunk.Length);
            body.Write(chunk);
            if ((header[1] & 0x01) != 0) break;
        }
        return (type, body.ToArray());
    }

    public void Send(byte[] payload)
    {
        int max = PacketSize - 8, offset = 0;
        byte id = 1;
        do
        {
            int n = Math.Min(max, payload.Length - offset);
            var packet = new byte[n + 8];
            packet[0] = TdsPacket.Reply;
            packet[1] = (byte)(offset + n >= payload.Length ? 0x01 : 0x00);
            packet[2] = (byte)((n + 8) >> 8);
            packet[3] = (byte)(n + 8);
            // Bytes 4 and 5 of each header, the session id, stay zero here, whereas SQL Server
            // fills them with the connection's SPID.
            packet[6] = id++;
            Buffer.BlockCopy(payload, offset, packet, 8, n);
            _stream.Write(packet);
            offset += n;
        } while (offset < payload.Length);
        _stream.Flush();
    }
}

enum SqlType { Int, BigInt, SmallInt, TinyInt, Bit, Decimal, Money, Float, Real, DateTime, NVarChar, VarChar, Guid, VarBinary }

sealed class ColumnInfo
{
    public string Name;
    public SqlType Type;
    public byte Precision = 38, Scale;
    public bool Long; // nvarchar(max) / varbinary(max) (PLP)
}

sealed class ResultSet
{
    public List<ColumnInfo> Columns = new();
    public List<object[]> Rows = new();
}

/// <summary>Writes the tokens of a reply.</summary>
sealed class TokenWriter
{
    public readonly MemoryStream Buffer = new();
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS

    public void Byte(byte b) => Buffer.WriteByte(b);
    public void UShort(int v) { Span<byte> s = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(s, (ushort)v); Buffer.Write(s); }
    public void Int(int v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(s, v); Buffer.Write(s); }
    public void UInt(uint v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(s, v); Buffer.Write(s); }
    public void Long(long v) { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(s, v); Buffer.Write(s); }
    public void Bytes(byte[] b) => Buffer.Write(b);
    public void BVarChar(string s) { s ??= ""; Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void USVarChar(string s) { s ??= ""; UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    byte[] Token(Action<TokenWriter> body)
    {
        var inner = new TokenWriter();
        body(inner);
        return inner.Buffer.ToArray();
    }

    public void EnvChange(byte type, string newValue, string oldValue)
    {
        var b = Token(t => { t.Byte(type); t.BVarChar(newValue); t.BVarChar(oldValue); });
        Byte(0xE3); UShort(b.Length); Bytes(b);
    }

    public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
    {
        var b = Token(t => { t.Byte(type); t.Byte((byte)newValue.Length); t.Bytes(newValue); t.Byte((byte)oldValue.Length); t.Bytes(oldValue); });
        Byte(0xE3); UShort(b.Length); Bytes(b);
    }

    public void Message(bool error, int number, byte state, byte severity, string text, string server, string proc, int line)
    {
        var b = Token(t => { t.Int(number); t.Byte(state); t.Byte(severity); t.USVarChar(text); t.BVarChar(server); t.BVarChar(proc); t.Int(line); });
        Byte(error ? (byte)0xAA : (byte)0xAB); UShort(b.Length); Bytes(b);
    }

    public void LoginAck(string progName)
    {
        var b = Token(t =>
        {
            t.Byte(1);
            // These bytes are fixed whatever TDS version the client's LOGIN7 asked for, whereas
            // SQL Server answers with the version it negotiated.
            t.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            t.BVarChar(progName);
            t.Bytes(new byte[] { 12, 0, 0x07, 0xD0 }); // 12.0.2000
        });
        Byte(0xAD); UShort(b.Length); Bytes(b);
    }

    public const int DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
    public const int CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;

    public void Done(byte token, int status, int curCmd, long rows)
    {
        Byte(token); UShort(status); UShort(curCmd); Long(rows);
    }

    public void ReturnStatus(int value) { Byte(0x79); Int(value); }

    void TypeInfo(ColumnInfo c)
    {
        switch (c.Type)
        {
            case SqlType.Int: Byte(0x26); Byte(4); break;
            case SqlType.BigInt: Byte(0x26); Byte(8); break;
            case SqlType.SmallInt: Byte(0x26); Byte(2); break;
            case SqlType.TinyInt: Byte(0x26); Byte(1); break;
            case SqlType.Bit: Byte(0x68); Byte(1); break;
            case SqlType.Decimal: Byte(0x6A); Byte(17); Byte(c.Precision); Byte(c.Scale); break;
            case SqlType.Money: Byte(0x6E); Byte(8); break;
            case SqlType.Float: Byte(0x6D); Byte(8); break;
            case SqlType.Real: Byte(0x6D); Byte(4); break;
            case SqlType.DateTime: Byte(0x6F); Byte(8); break;
            case SqlType.Guid: Byte(0x24); Byte(16); break;
            case SqlType.VarBinary: Byte(0xA5); UShort(c.Long ? 0xFFFF : 8000); break;
            // Every character column carries this one collation, whereas SQL Server sends each
            // column's own collation.
            case SqlType.VarChar: Byte(0xA7); UShort(c.Long ? 0xFFFF : 8000); Bytes(Collation); break;
            default: Byte(0xE7); UShort(c.Long ? 0xFFFF : 8000); Bytes(Collation); break;
        }
    }

    public void ColMetadata(List<ColumnInfo> cols)
    {
        Byte(0x81); UShort(cols.Count);
        foreach (var c in cols)
        {
            // Every column gets user type 0 and the same fixed flags, whereas SQL Server reports
            // each column's own nullability, identity and updatability.
            UInt(0); UShort(0x0009);
            TypeInfo(c);
            BVarChar(c.Name);
        }
    }

    public void Row(List<ColumnInfo> cols, object[] values)
    {
        Byte(0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i], values[i]);
    }

    public void ReturnValue(int ordinal, string name, ColumnInfo c, object value)
    {
        Byte(0xAC); UShort(ordinal); BVarChar(name); Byte(0x01); UInt(0); UShort(0x0009);
        TypeInfo(c); Value(c, value);
    }

    static readonly DateTime SqlEpoch = new(1900, 1, 1);

    void Plp(byte[] data)
    {
        Long(data.Length);
        if (data.Length > 0) { Int(data.Length); Bytes(data); }
        Int(0);
    }

    public void Value(ColumnInfo c, object v)
    {
        bool isNull = v == null || v is DBNull;
        switch (c.Type)
        {
            case SqlType.Int: if (isNull) Byte(0); else { Byte(4); Int(Convert.ToInt32(v)); } break;
            case SqlType.BigInt: if (isNull) Byte(0); else { Byte(8); Long(Convert.ToInt64(v)); } break;
            case SqlType.SmallInt: if (isNull) Byte(0); else { Byte(2); UShort((ushort)Convert.ToInt16(v)); } break;
            case SqlType.TinyInt: if (isNull) Byte(0); else { Byte(1); Byte(Convert.ToByte(v)); } break;
            case SqlType.Bit: if (isNull) Byte(0); else { Byte(1); Byte(v is bool b ? (byte)(b ? 1 : 0) : (byte)(Convert.ToInt64(v) != 0 ? 1 : 0)); } break;
            case SqlType.Float: if (isNull) Byte(0); else { Byte(8); Long(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v))); } break;
            case SqlType.Real: if (isNull) Byte(0); else { Byte(4); Int(BitConverter.SingleToInt32Bits(Convert.ToSingle(v))); } break;
            case SqlType.Money:
                if (isNull) Byte(0);
                else { Byte(8); long m = (long)Math.Round(Convert.ToDecimal(v) * 10000m); Int((int)(m >> 32)); UInt((uint)m); }
                break;
            case SqlType.Decimal:
                if (isNull) { Byte(0); break; }
                {
                    var unscaled = Unscale(Convert.ToDecimal(v), c.Scale);
                    byte sign = unscaled.Sign < 0 ? (byte)0 : (byte)1;
                    var mag = BigInteger.Abs(unscaled).ToByteArray(isUnsigned: true, isBigEndian: false);
                    var bytes = new byte[16];
                    Array.Copy(mag, bytes, Math.Min(16, mag.Length));
                    Byte(17); Byte(sign); Bytes(bytes);
                }
                break;
            case SqlType.DateTime:
                if (isNull) { Byte(0); break; }
                {
                    var dt = v switch { DateTime d => d, DateOnly d => d.ToDateTime(TimeOnly.MinValue), DateTimeOffset o => o.DateTime, _ => Convert.ToDateTime(v) };
                    // Dates before 1900 are raised to 1900-01-01 here, whereas SQL Server's
                    // datetime reaches back to 1753 by storing a negative day count.
                    if (dt < SqlEpoch) dt = SqlEpoch;
                    int days = (dt.Date - SqlEpoch).Days;
                    long ticks = (long)Math.Round(dt.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
                    if (ticks >= 300L * 86400) { days++; ticks = 0; }
                    Byte(8); Int(days); UInt((uint)ticks);
                }
                break;
            case SqlType.Guid:
                if (isNull) Byte(0); else { Byte(16); Bytes(v is Guid g ? g.ToByteArray() : Guid.Parse(v.ToString()).ToByteArray()); }
                break;
            case SqlType.VarBinary:
                if (isNull) { if (c.Long) Long(-1); else UShort(0xFFFF); break; }
                { var data = (byte[])v; if (c.Long) Plp(data); else { UShort(data.Length); Bytes(data); } }
                break;
            default:
                if (isNull) { if (c.Long) Long(-1); else UShort(0xFFFF); break; }
                {
                    var data = c.Type == SqlType.VarChar ? Encoding.Latin1.GetBytes(Text(v)) : Encoding.Unicode.GetBytes(Text(v));
                    if (c.Long) Plp(data); else { UShort(data.Length); Bytes(data); }
                }
                break;
        }
    }

    public static string Text(object v) => v switch
    {
        string s => s,
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff"),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    public static BigInteger Unscale(decimal d, int scale)
    {
        int[] bits = decimal.GetBits(d);
        var mant = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
        int s = (bits[3] >> 16) & 0xFF;
        if ((bits[3] & unchecked((int)0x80000000)) != 0) mant = -mant;
        if (s < scale) mant *= BigInteger.Pow(10, scale - s);
        else if (s > scale) mant = BigInteger.Divide(mant + (mant.Sign * BigInteger.Pow(10, s - scale) / 2), BigInteger.Pow(10, s - scale));
        return mant;
    }

    public static int DecimalScale(decimal d) => (decimal.GetBits(d)[3] >> 16) & 0xFF;
}

/// <summary>Reads the fields of client messages (LOGIN7, RPC parameters).</summary>
sealed class TdsReader
{
    readonly byte[] _b;
    public int Pos;
    public TdsReader(byte[] b, int pos = 0) { _b = b; Pos = pos; }
    public bool End => Pos >= _b.Length;
    public byte Byte() => _b[Pos++];
    public ushort UShort() { var v = BinaryPrimitives.ReadUInt16LittleEndian(_b.AsSpan(Pos)); Pos += 2; return v; }
    public int Int() { var v = BinaryPrimitives.ReadInt32LittleEndian(_b.AsSpan(Pos)); Pos += 4; return v; }
    public uint UInt() { var v = BinaryPrimitives.ReadUInt32LittleEndian(_b.AsSpan(Pos)); Pos += 4; return v; }
    public long Long() { var v = BinaryPrimitives.ReadInt64LittleEndian(_b.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var r = _b.AsSpan(Pos, n).ToArray(); Pos += n; return r; }
    public string Unicode(int chars) { var s = Encoding.Unicode.GetString(_b, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => Unicode(Byte());

    /// <summary>Skips ALL_HEADERS at the start of a batch, RPC or transaction request.</summary>
    public void SkipAllHeaders()
    {
        if (_b.Length < 4) return;
        int total = BinaryPrimitives.ReadInt32LittleEndian(_b.AsSpan(Pos));
        if (total >= 4 && total <= _b.Length - Pos) Pos += total;
    }

    byte[] ReadPlp()
    {
        ulong total = (ulong)Long();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int n = Int();
            if (n == 0) break;
            ms.Write(_b, Pos, n); Pos += n;
        }
        return ms.ToArray();
    }

    static readonly DateTime SqlEpoch = new(1900, 1, 1);

    static DateTime FromTime(byte[] t, int scale, int days0001)
    {
        long units = 0;
        for (int i = t.Length - 1; i >= 0; i--) units = (units << 8) | t[i];
        long ticks = units * (long)Math.Pow(10, 7 - scale);
        return new DateTime(1, 1, 1).AddDays(days0001).AddTicks(ticks);
    }

    int Days3() { int d = _b[Pos] | (_b[Pos + 1] << 8) | (_b[Pos + 2] << 16); Pos += 3; return d; }

    static int TimeLen(int scale) => scale <= 2 ? 3 : scale <= 4 ? 4 : 5;

    /// <summary>Reads TYPE_INFO and a value; returns the value and the T-SQL type name.</summary>
    public (object value, string type) TypedValue()
    {
        byte t = Byte();
        switch (t)
        {
            case 0x1F: return (null, "int");
            case 0x30: return (Byte(), "tinyint");
            case 0x32: return (Byte() != 0, "bit");
            case 0x34: return ((short)UShort(), "smallint");
            case 0x38: return (Int(), "int");
            case 0x7F: return (Long(), "bigint");
            case 0x3B: return (BitConverter.Int32BitsToSingle(Int()), "real");
            case 0x3E: return (BitConverter.Int64BitsToDouble(Long()), "float");
            case 0x3C: { long hi = Int(); long lo = UInt(); return (((hi << 32) | lo) / 10000m, "money"); }
            case 0x7A: return (Int() / 10000m, "smallmoney");
            case 0x3D: { int d = Int(); uint ti = UInt(); return (SqlEpoch.AddDays(d).AddTicks((long)(ti * (TimeSpan.TicksPerSecond / 300.0))), "datetime"); }
            case 0x3A: { int d = UShort(); int m = UShort(); return (SqlEpoch.AddDays(d).AddMinutes(m), "smalldatetime"); }
            case 0x26:
                {
                    Byte(); int n = Byte();
                    return n switch { 0 => (null, "int"), 1 => (Byte(), "tinyint"), 2 => ((short)UShort(), "smallint"), 4 => (Int(), "int"), _ => (Long(), "bigint") };
                }
            case 0x68: { Byte(); int n = Byte(); return n == 0 ? (null, "bit") : (Byte() != 0, "bit"); }
            case 0x6D: { int max = Byte(); int n = Byte(); string ty = max == 4 ? "real" : "float"; return n == 0 ? (null, ty) : n == 4 ? (BitConverter.Int32BitsToSingle(Int()), ty) : (BitConverter.Int64BitsToDouble(Long()), ty); }
            case 0x6E:
                {
                    Byte(); int n = Byte();
                    if (n == 0) return (null, "money");
                    if (n == 4) return (Int() / 10000m, "money");
                    long hi = Int(); long lo = UInt(); return (((hi << 32) | lo) / 10000m, "money");
                }
            case 0x6F:
                {
                    Byte(); int n = Byte();
                    if (n == 0) return (null, "datetime");
                    if (n == 4) { int d = UShort(); int m = UShort(); return (SqlEpoch.AddDays(d).AddMinutes(m), "datetime"); }
                    int days = Int(); uint ti = UInt();
                    return (SqlEpoch.AddDays(days).AddTicks((long)Math.Round(ti * (TimeSpan.TicksPerSecond / 300.0))), "datetime");
                }
            case 0x6A: case 0x6C:
                {
                    Byte(); byte prec = Byte(); byte scale = Byte(); int n = Byte();
                    string ty = $"decimal({prec},{scale})";
                    if (n == 0) return (null, ty);
                    byte sign = Byte();
                    var mag = new BigInteger(Bytes(n - 1), isUnsigned: true, isBigEndian: false);
                    decimal v = (decimal)mag / (decimal)Math.Pow(10, scale);
                    return (sign == 0 ? -v : v, ty);
                }
            case 0x24: { Byte(); int n = Byte(); return n == 0 ? (null, "uniqueidentifier") : (new Guid(Bytes(16)), "uniqueidentifier"); }
            case 0x28: { int n = Byte(); return n == 0 ? (null, "date") : (new DateTime(1, 1, 1).AddDays(Days3()), "date"); }
            case 0x29: { int sc = Byte(); int n = Byte(); return n == 0 ? (null, "time") : (FromTime(Bytes(TimeLen(sc)), sc, 0).TimeOfDay, "time"); }
            case 0x2A:
                {
                    int sc = Byte(); int n = Byte();
                    if (n == 0) return (null, "datetime2");
                    var tb = Bytes(TimeLen(sc)); int d = Days3();
                    return (FromTime(tb, sc, d), "datetime2");
                }
            case 0x2B:
                {
                    int sc = Byte(); int n = Byte();
                    if (n == 0) return (null, "datetimeoffset");
                    var tb = Bytes(TimeLen(sc)); int d = Days3(); short off = (short)UShort();
                    return (FromTime(tb, sc, d).AddMinutes(off), "datetimeoffset");
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                {
                    bool unicode = t == 0xE7 || t == 0xEF;
                    int max = UShort(); Bytes(5);
                    string ty = unicode ? "nvarchar" : "varchar";
                    byte[] data;
                    if (max == 0xFFFF) data = ReadPlp();
                    else { int n = UShort(); data = n == 0xFFFF ? null : Bytes(n); }
                    return (data == null ? null : unicode ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data), ty);
                }
            case 0xA5: case 0xAD:
                {
                    int max = UShort();
                    byte[] data;
                    if (max == 0xFFFF) data = ReadPlp();
                    else { int n = UShort(); data = n == 0xFFFF ? null : Bytes(n); }
                    return (data, "varbinary");
                }
            case 0x63: case 0x23: case 0x22:
                {
                    Int();
                    if (t != 0x22) Bytes(5);
                    int n = Int();
                    if (n == -1) return (null, t == 0x22 ? "varbinary" : "nvarchar");
                    var data = Bytes(n);
                    if (t == 0x22) return (data, "varbinary");
                    return (t == 0x63 ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data), "nvarchar");
                }
            case 0xF1:
                {
                    if (Byte() != 0) { BVarChar(); BVarChar(); Unicode(UShort()); }
                    var data = ReadPlp();
                    return (data == null ? null : Encoding.Unicode.GetString(data), "nvarchar");
                }
            default:
                throw new NotSupportedException($"TDS type 0x{t:X2} is not handled by the stand-in");
        }
    }
}
