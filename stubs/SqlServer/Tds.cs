// Stands in for Microsoft SQL Server: the TDS wire format (tokens, column types, RPC parameters).
using System.Buffers.Binary;
using System.Globalization;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

enum SqlType { Bit, TinyInt, SmallInt, Int, BigInt, Decimal, Money, Real, Float, DateTime, NVarChar, VarBinary, Guid }

class Col
{
    public string Name = "";
    public SqlType Type;
    public int Size;              // characters (NVarChar) or bytes (VarBinary); -1 = max
    public byte Prec = 18, Scale;
    public bool Identity;
}

class TdsWriter
{
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x00 }; // Latin1_General_CI_AS
    readonly MemoryStream ms = new();
    public int Length => (int)ms.Length;
    public byte[] ToArray() => ms.ToArray();
    public void Clear() => ms.SetLength(0);
    public void PatchU16(int pos, int v) { var b = ms.GetBuffer(); b[pos] = (byte)v; b[pos + 1] = (byte)(v >> 8); }
    public int ReadU16(int pos) { var b = ms.GetBuffer(); return b[pos] | (b[pos + 1] << 8); }

    public void B(int b) => ms.WriteByte((byte)b);
    public void U16(int v) { Span<byte> s = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(s, (ushort)v); ms.Write(s); }
    public void I32(int v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(s, v); ms.Write(s); }
    public void I64(long v) { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(s, v); ms.Write(s); }
    public void Bytes(byte[] b) => ms.Write(b);
    public void BVarchar(string s) { s ??= ""; if (s.Length > 255) s = s[..255]; B(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVarchar(string s) { s ??= ""; if (s.Length > 32000) s = s[..32000]; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    // Writes a token whose body starts with a ushort length.
    void Sized(int token, Action<TdsWriter> body)
    {
        var t = new TdsWriter(); body(t);
        B(token); U16(t.Length); Bytes(t.ToArray());
    }

    public void EnvChange(int type, string nv, string ov) => Sized(0xE3, t => { t.B(type); t.BVarchar(nv); t.BVarchar(ov); });
    public void EnvChangeBytes(int type, byte[] nv, byte[] ov) => Sized(0xE3, t =>
    {
        t.B(type); t.B(nv.Length); t.Bytes(nv); t.B(ov.Length); t.Bytes(ov);
    });

    public void Message(bool error, int number, int cls, string msg, string server, string proc = "", int line = 1) =>
        Sized(error ? 0xAA : 0xAB, t =>
        {
            t.I32(number); t.B(1); t.B(cls); t.UsVarchar(msg); t.BVarchar(server); t.BVarchar(proc); t.I32(line);
        });

    public void LoginAck(uint tdsVersion) => Sized(0xAD, t =>
    {
        t.B(1);
        Span<byte> v = stackalloc byte[4]; BinaryPrimitives.WriteUInt32BigEndian(v, tdsVersion); t.ms.Write(v);
        t.BVarchar("Microsoft SQL Server");
        t.B(10); t.B(50); t.B(1600 >> 8); t.B(1600 & 0xFF);    // 10.50.1600 = 2008 R2
    });

    public const int DoneMore = 1, DoneError = 2, DoneInXact = 4, DoneCount = 0x10, DoneAttn = 0x20;
    public void Done(int token, int status, int curCmd, long count) { B(token); U16(status); U16(curCmd); I64(count); }

    public void ReturnStatus(int v) { B(0x79); I32(v); }

    public void ReturnValue(int ordinal, string name, int value)
    {
        B(0xAC); U16(ordinal); BVarchar(name); B(1); I32(0); U16(0); B(0x26); B(4); B(4); I32(value);
    }

    public void ColMetadata(List<Col> cols)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            I32(0);
            // Every column is reported as nullable and updatable, whatever the MariaDB column
            // allows. SQL Server sends each column's real nullability.
            U16(0x01 | 0x08 | (c.Identity ? 0x10 : 0));  // nullable (so INTN etc. keep their length byte), updatable, identity
            switch (c.Type)
            {
                case SqlType.Bit: B(0x68); B(1); break;
                case SqlType.TinyInt: B(0x26); B(1); break;
                case SqlType.SmallInt: B(0x26); B(2); break;
                case SqlType.Int: B(0x26); B(4); break;
                case SqlType.BigInt: B(0x26); B(8); break;
                // Decimal values always go out with a 17-byte length, whatever their precision.
                // SQL Server sends 5, 9, 13 or 17 bytes according to precision.
                case SqlType.Decimal: B(0x6A); B(17); B(c.Prec); B(c.Scale); break;
                case SqlType.Money: B(0x6E); B(8); break;
                case SqlType.Real: B(0x6D); B(4); break;
                case SqlType.Float: B(0x6D); B(8); break;
                case SqlType.DateTime: B(0x6F); B(8); break;
                case SqlType.NVarChar: B(0xE7); U16(c.Size < 0 ? 0xFFFF : c.Size * 2); Bytes(Collation); break;
                case SqlType.VarBinary: B(0xA5); U16(c.Size < 0 ? 0xFFFF : c.Size); break;
                case SqlType.Guid: B(0x24); B(16); break;
            }
            BVarchar(c.Name);
        }
    }

    static readonly DateTime Base1900 = new(1900, 1, 1);

    public void Row(List<Col> cols, object[] vals)
    {
        B(0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i], vals[i]);
    }

    void Value(Col c, object v)
    {
        if (v is DBNull || v == null)
        {
            if (c.Type == SqlType.NVarChar || c.Type == SqlType.VarBinary)
            { if (c.Size < 0) I64(-1); else U16(0xFFFF); }
            else B(0);
            return;
        }
        var inv = CultureInfo.InvariantCulture;
        switch (c.Type)
        {
            case SqlType.Bit: B(1); B(Convert.ToBoolean(v, inv) ? 1 : 0); break;
            case SqlType.Guid: B(16); Bytes((v is Guid g ? g : Guid.Parse(Text(v))).ToByteArray()); break;
            case SqlType.TinyInt: B(1); B(Convert.ToByte(v, inv)); break;
            case SqlType.SmallInt: B(2); U16(Convert.ToInt16(v, inv)); break;
            case SqlType.Int: B(4); I32(Convert.ToInt32(v, inv)); break;
            case SqlType.BigInt: B(8); I64(Convert.ToInt64(v, inv)); break;
            case SqlType.Money: B(8); { long m = (long)Math.Round(Convert.ToDecimal(v, inv) * 10000m); I32((int)(m >> 32)); I32((int)m); } break;
            case SqlType.Real: B(4); { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteSingleLittleEndian(s, Convert.ToSingle(v, inv)); ms.Write(s); } break;
            case SqlType.Float: B(8); { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteDoubleLittleEndian(s, Convert.ToDouble(v, inv)); ms.Write(s); } break;
            case SqlType.Decimal:
                {
                    var d = Convert.ToDecimal(v, inv);
                    B(17); B(d < 0 ? 0 : 1);
                    var u = Unscaled(Math.Abs(d), c.Scale).ToByteArray(isUnsigned: true, isBigEndian: false);
                    var buf = new byte[16]; Array.Copy(u, buf, Math.Min(16, u.Length)); Bytes(buf);
                }
                break;
            case SqlType.DateTime:
                {
                    var d = (DateTime)v;
                    // A date before 1753 is sent here as the first day of 1753. SQL Server's
                    // datetime cannot hold such a date and refuses it with an out-of-range error.
                    if (d.Year < 1753) d = new DateTime(1753, 1, 1);
                    int days = (d.Date - Base1900).Days;
                    long ticks = (long)Math.Round(d.TimeOfDay.Ticks / 10000.0 * 0.3);
                    if (ticks >= 25920000) { days++; ticks = 0; }
                    B(8); I32(days); I32((int)ticks);
                }
                break;
            case SqlType.NVarChar:
                {
                    var b = Encoding.Unicode.GetBytes(v as string ?? Text(v));
                    if (c.Size < 0) Plp(b); else { U16(b.Length); Bytes(b); }
                }
                break;
            case SqlType.VarBinary:
                {
                    var b = v as byte[] ?? Encoding.UTF8.GetBytes(Text(v));
                    if (c.Size < 0) Plp(b); else { U16(b.Length); Bytes(b); }
                }
                break;
        }
    }

    void Plp(byte[] b)
    {
        I64(b.Length);
        if (b.Length > 0) { I32(b.Length); Bytes(b); }
        I32(0);
    }

    public static string Text(object v) => v switch
    {
        DateTime d => d.ToString(d.TimeOfDay == TimeSpan.Zero ? "yyyy-MM-dd" : "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture),
        bool b => b ? "1" : "0",
        byte[] bs => Convert.ToHexString(bs),
        _ => Convert.ToString(v, CultureInfo.InvariantCulture)
    };

    static BigInteger Unscaled(decimal d, int scale)
    {
        int[] bits = decimal.GetBits(d);
        var m = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
        int e = (bits[3] >> 16) & 0xFF;
        if (scale >= e) return m * BigInteger.Pow(10, scale - e);
        var p = BigInteger.Pow(10, e - scale);
        var q = BigInteger.DivRem(m, p, out var r);
        return r * 2 >= p ? q + 1 : q;
    }
}

class TdsReader
{
    readonly byte[] b; public int P;
    public TdsReader(byte[] b, int p = 0) { this.b = b; P = p; }
    public bool End => P >= b.Length;
    public byte U8() => b[P++];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(b.AsSpan(P)); P += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(b.AsSpan(P)); P += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(b.AsSpan(P)); P += 8; return v; }
    public byte[] Bytes(int n) { var r = b.AsSpan(P, n).ToArray(); P += n; return r; }
    public string UStr(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));

    static readonly DateTime Base1900 = new(1900, 1, 1);

    // Reads TYPE_INFO and the value of an RPC parameter; returns the value (DBNull for NULL).
    public object TypedValue()
    {
        byte t = U8();
        int len;
        byte scale = 0;
        switch (t)
        {
            case 0x1F: return DBNull.Value;
            case 0x30: return U8();
            case 0x32: return U8() != 0;
            case 0x34: return (short)U16();
            case 0x38: return I32();
            case 0x7F: return I64();
            case 0x3B: { var f = BitConverter.Int32BitsToSingle(I32()); return (double)f; }
            case 0x3E: return BitConverter.Int64BitsToDouble(I64());
            case 0x3A: return SmallDate();
            case 0x3D: return Date8();
            case 0x3C: return Money8();
            case 0x7A: return I32() / 10000m;
            case 0x24: case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F:
                {
                    int max = U8(); len = U8();
                    if (len == 0) return DBNull.Value;
                    switch (t)
                    {
                        case 0x24: return new Guid(Bytes(16));
                        case 0x68: return U8() != 0;
                        case 0x26: return len switch { 1 => (object)U8(), 2 => (short)U16(), 4 => I32(), _ => I64() };
                        case 0x6D: return len == 4 ? (double)BitConverter.Int32BitsToSingle(I32()) : BitConverter.Int64BitsToDouble(I64());
                        case 0x6E: return len == 4 ? I32() / 10000m : Money8();
                        default: return len == 4 ? SmallDate() : Date8();
                    }
                }
            case 0x6A: case 0x6C: case 0x37: case 0x3F:
                {
                    U8(); U8(); scale = U8(); len = U8();
                    if (len == 0) return DBNull.Value;
                    bool pos = U8() == 1;
                    var m = new BigInteger(Bytes(len - 1), isUnsigned: true);
                    var d = (decimal)m / (decimal)BigInteger.Pow(10, scale);
                    return pos ? d : -d;
                }
            case 0x28:
                len = U8(); if (len == 0) return DBNull.Value;
                return new DateTime(1, 1, 1).AddDays(Int3());
            case 0x29: case 0x2A: case 0x2B:
                {
                    scale = U8(); len = U8(); if (len == 0) return DBNull.Value;
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var tb = Bytes(tl); long ticks = 0;
                    for (int i = tl - 1; i >= 0; i--) ticks = ticks * 256 + tb[i];
                    for (int i = scale; i < 7; i++) ticks *= 10;
                    if (t == 0x29) return new DateTime(1900, 1, 1).AddTicks(ticks);
                    var d = new DateTime(1, 1, 1).AddDays(Int3()).AddTicks(ticks);
                    if (t == 0x2B) { short off = (short)U16(); d = d.AddMinutes(off); }
                    return d;
                }
            case 0xA5: case 0xA7: case 0xAD: case 0xAF: case 0xE7: case 0xEF:
                {
                    int max = U16();
                    bool chars = t == 0xA7 || t == 0xAF || t == 0xE7 || t == 0xEF;
                    // The five collation bytes are skipped, and single-byte text is always decoded
                    // as Latin-1 below. SQL Server decodes such text by the code page that the
                    // collation names.
                    if (chars) Bytes(5);
                    byte[] data;
                    if (max == 0xFFFF) { data = Plp(); if (data == null) return DBNull.Value; }
                    else { len = U16(); if (len == 0xFFFF) return DBNull.Value; data = Bytes(len); }
                    if (!chars) return data;
                    return t == 0xE7 || t == 0xEF ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                }
            case 0x22: case 0x23: case 0x63:
                {
                    I32(); if (t != 0x22) Bytes(5);
                    len = I32(); if (len == -1) return DBNull.Value;
                    var data = Bytes(len);
                    return t == 0x22 ? data : t == 0x63 ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                }
            case 0xF1:
                {
                    if (U8() != 0) { Bytes(U8() * 2); Bytes(U8() * 2); Bytes(U16() * 2); }
                    var data = Plp(); return data == null ? DBNull.Value : Encoding.Unicode.GetString(data);
                }
            // Any parameter type not listed above, such as a table-valued parameter, throws here.
            // SQL Server 2008 R2 accepts those types.
            default: throw new NotSupportedException($"parameter type 0x{t:X2}");
        }
    }

    int Int3() { var x = Bytes(3); return x[0] | (x[1] << 8) | (x[2] << 16); }
    DateTime SmallDate() { int d = U16(), m = U16(); return Base1900.AddDays(d).AddMinutes(m); }
    DateTime Date8() { int d = I32(); long tk = (uint)I32(); return Base1900.AddDays(d).AddTicks((long)Math.Round(tk * 10000000.0 / 300)); }
    decimal Money8() { long hi = I32(); long lo = (uint)I32(); return ((hi << 32) | lo) / 10000m; }

    byte[] Plp()
    {
        long total = I64();
        if (total == -1) return null;
        var ms = new MemoryStream();
        for (int n; (n = I32()) != 0;) ms.Write(Bytes(n));
        return ms.ToArray();
    }
}
