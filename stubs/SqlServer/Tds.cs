// Stands in for Microsoft SQL Server: TDS value encoding — result columns out, RPC parameter values in.
using System.Globalization;
using System.Numerics;
using System.Text;
using Npgsql;

// Kind: i = INTN (Size 1/2/4/8), b = BITN, f = FLTN (Size 4/8), d = DECIMALN (Scale), t = DATETIMN,
// s = NVARCHAR(Size), S = NVARCHAR(MAX) (also for any value without a closer type, as text).
sealed record Col(string Name, char Kind, int Size, int Scale);

/// <summary>
/// Maps each PostgreSQL result column onto a few TDS types, writes column metadata and row values,
/// and decodes RPC parameter values; unlike SQL Server, every column is reported nullable with user
/// type 0, dates and timestamps go out as DATETIME, and anything without a closer type, byte arrays
/// included, goes out as NVARCHAR(MAX) text.
/// </summary>
static class Tds
{
    static readonly DateTime Base1900 = new(1900, 1, 1);

    public static Col[] Columns(NpgsqlDataReader rd)
    {
        var schema = rd.GetColumnSchema();
        var cols = new Col[rd.FieldCount];
        for (int i = 0; i < cols.Length; i++)
        {
            string name = rd.GetName(i);
            Type t;
            try { t = rd.GetFieldType(i); } catch (Exception) { t = typeof(object); }
            int size = schema[i].ColumnSize ?? -1;
            // Decimals always report precision 38 and, where PostgreSQL gives no scale, scale 10;
            // strings with no known size, or longer than 4000 characters, are reported as
            // NVARCHAR(MAX).
            cols[i] = t == typeof(int) ? new Col(name, 'i', 4, 0)
                : t == typeof(long) ? new Col(name, 'i', 8, 0)
                : t == typeof(short) ? new Col(name, 'i', 2, 0)
                : t == typeof(bool) ? new Col(name, 'b', 1, 0)
                : t == typeof(double) ? new Col(name, 'f', 8, 0)
                : t == typeof(float) ? new Col(name, 'f', 4, 0)
                : t == typeof(decimal) ? new Col(name, 'd', 17, Math.Clamp(schema[i].NumericScale ?? 10, 0, 28))
                : t == typeof(DateTime) || t == typeof(DateOnly) ? new Col(name, 't', 8, 0)
                : t == typeof(string) && size is > 0 and <= 4000 ? new Col(name, 's', size, 0)
                : new Col(name, 'S', 0, 0);
        }
        return cols;
    }

    static void U16(Stream o, int v) { o.WriteByte((byte)v); o.WriteByte((byte)(v >> 8)); }
    static void I32(Stream o, int v) { U16(o, v); U16(o, v >> 16); }

    public static void WriteColumn(Stream o, Col c, byte[] collation)
    {
        I32(o, 0);      // user type
        U16(o, 0x09);   // nullable, updateability unknown
        switch (c.Kind)
        {
            case 'i': o.WriteByte(0x26); o.WriteByte((byte)c.Size); break;
            case 'b': o.WriteByte(0x68); o.WriteByte(1); break;
            case 'f': o.WriteByte(0x6D); o.WriteByte((byte)c.Size); break;
            case 'd': o.WriteByte(0x6A); o.WriteByte(17); o.WriteByte(38); o.WriteByte((byte)c.Scale); break;
            case 't': o.WriteByte(0x6F); o.WriteByte(8); break;
            default: o.WriteByte(0xE7); U16(o, c.Kind == 's' ? c.Size * 2 : 0xFFFF); o.Write(collation); break;
        }
        string n = c.Name.Length > 128 ? c.Name[..128] : c.Name;
        o.WriteByte((byte)n.Length);
        o.Write(Encoding.Unicode.GetBytes(n));
    }

    public static void WriteValue(Stream o, Col c, object? v)
    {
        switch (c.Kind)
        {
            case 'i' or 'b' or 'f' or 'd' or 't' when v == null: o.WriteByte(0); return;
            case 'i':
                o.WriteByte((byte)c.Size);
                long l = Convert.ToInt64(v, CultureInfo.InvariantCulture);
                for (int k = 0; k < c.Size; k++) o.WriteByte((byte)(l >> (8 * k)));
                return;
            case 'b': o.WriteByte(1); o.WriteByte((bool)v! ? (byte)1 : (byte)0); return;
            case 'f':
                o.WriteByte((byte)c.Size);
                o.Write(c.Size == 4 ? BitConverter.GetBytes(Convert.ToSingle(v)) : BitConverter.GetBytes(Convert.ToDouble(v)));
                return;
            case 'd': WriteDecimal(o, (decimal)v!, c.Scale); return;
            case 't':
                var dt = v is DateOnly d0 ? d0.ToDateTime(TimeOnly.MinValue) : (DateTime)v!;
                int days = (dt.Date - Base1900).Days;
                long t300 = (long)Math.Round(dt.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond);
                if (t300 >= 25920000) { days++; t300 = 0; }
                o.WriteByte(8); I32(o, days); I32(o, (int)t300);
                return;
        }
        if (v == null)
        {
            if (c.Kind == 's') U16(o, 0xFFFF);
            else o.Write(BitConverter.GetBytes(ulong.MaxValue));
            return;
        }
        string s = v switch
        {
            string x => x,
            byte[] bytes => "0x" + Convert.ToHexString(bytes),
            DateTime x => x.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
            IFormattable f => f.ToString(null, CultureInfo.InvariantCulture),
            _ => v.ToString() ?? "",
        };
        var data = Encoding.Unicode.GetBytes(s);
        if (c.Kind == 's' && data.Length <= c.Size * 2) { U16(o, data.Length); o.Write(data); return; }
        if (c.Kind == 's') throw new InvalidOperationException($"value longer than column {c.Name}");
        o.Write(BitConverter.GetBytes((long)data.Length));
        if (data.Length > 0) { I32(o, data.Length); o.Write(data); }
        I32(o, 0);
    }

    static void WriteDecimal(Stream o, decimal d, int scale)
    {
        d = Math.Round(d, scale, MidpointRounding.AwayFromZero);
        var bits = decimal.GetBits(d);
        int sc = (bits[3] >> 16) & 0xFF;
        var mag = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
        mag *= BigInteger.Pow(10, scale - sc);
        var b = mag.ToByteArray(isUnsigned: true);
        o.WriteByte(17);
        o.WriteByte(bits[3] < 0 ? (byte)0 : (byte)1);
        o.Write(b);
        for (int k = b.Length; k < 16; k++) o.WriteByte(0);
    }

    // Reads one RPC parameter value (TYPE_INFO then data); returns null for NULL.
    public static object? ReadValue(byte[] m, ref int p)
    {
        byte t = m[p++];
        int fixedLen = t switch { 0x30 or 0x32 => 1, 0x34 => 2, 0x38 or 0x3A or 0x3B or 0x7A => 4, 0x7F or 0x3C or 0x3D or 0x3E => 8, 0x1F => 0, _ => -1 };
        if (fixedLen >= 0)
        {
            var f = m.AsSpan(p, fixedLen).ToArray(); p += fixedLen;
            return Fixed(t, f);
        }
        switch (t)
        {
            case 0x26 or 0x68 or 0x6D or 0x6E or 0x6F or 0x24:
            {
                p++; // max length
                int len = m[p++];
                if (len == 0) return null;
                var v = m.AsSpan(p, len).ToArray(); p += len;
                return t switch
                {
                    0x26 => len switch { 1 => (short)v[0], 2 => BitConverter.ToInt16(v), 4 => BitConverter.ToInt32(v), _ => BitConverter.ToInt64(v) },
                    0x68 => v[0] != 0,
                    0x6D => len == 4 ? BitConverter.ToSingle(v) : BitConverter.ToDouble(v),
                    0x24 => new Guid(v),
                    0x6E => Fixed(len == 4 ? (byte)0x7A : (byte)0x3C, v),
                    _ => Fixed(len == 4 ? (byte)0x3A : (byte)0x3D, v),
                };
            }
            case 0x6A or 0x6C:
            {
                p++; p++; int scale = m[p++];
                int len = m[p++];
                if (len == 0) return null;
                var mag = new BigInteger(m.AsSpan(p + 1, len - 1), isUnsigned: true);
                bool neg = m[p] == 0; p += len;
                var d = (decimal)mag / (decimal)BigInteger.Pow(10, scale);
                return neg ? -d : d;
            }
            case 0x28 or 0x2A:
            {
                int scale = t == 0x2A ? m[p++] : 0;
                int len = m[p++];
                if (len == 0) return null;
                long time = 0;
                for (int k = len - 4; k >= 0 && t == 0x2A; k--) time = time << 8 | m[p + k];
                int dd = m[p + len - 3] | m[p + len - 2] << 8 | m[p + len - 1] << 16;
                p += len;
                return new DateTime(1, 1, 1).AddDays(dd).AddTicks(time * (long)Math.Pow(10, 7 - scale));
            }
            case 0xE7 or 0xEF or 0xA7 or 0xAF or 0xA5 or 0xAD:
            {
                int max = m[p] | m[p + 1] << 8; p += 2;
                bool text = t is 0xE7 or 0xEF or 0xA7 or 0xAF;
                if (text) p += 5; // collation
                byte[] data;
                if (max == 0xFFFF)
                {
                    if (BitConverter.ToUInt64(m, p) == ulong.MaxValue) { p += 8; return null; }
                    p += 8;
                    var ms = new MemoryStream();
                    for (int n; (n = BitConverter.ToInt32(m, p)) != 0; p += n) { p += 4; ms.Write(m, p, n); }
                    p += 4;
                    data = ms.ToArray();
                }
                else
                {
                    int len = m[p] | m[p + 1] << 8; p += 2;
                    if (len == 0xFFFF) return null;
                    data = m.AsSpan(p, len).ToArray(); p += len;
                }
                // Non-Unicode text is decoded as Latin-1 whatever collation was sent, where SQL
                // Server would use the collation's code page.
                return t is 0xE7 or 0xEF ? Encoding.Unicode.GetString(data) : text ? Encoding.Latin1.GetString(data) : data;
            }
            // Parameter types outside these cases, such as time or datetimeoffset, throw here, so
            // the whole call fails with a read error, whereas SQL Server accepts them.
            default: throw new NotSupportedException($"parameter type 0x{t:X2}");
        }
    }

    static object? Fixed(byte t, byte[] v) => t switch
    {
        0x30 => (short)v[0],
        0x32 => v[0] != 0,
        0x34 => BitConverter.ToInt16(v),
        0x38 => BitConverter.ToInt32(v),
        0x7F => BitConverter.ToInt64(v),
        0x3B => BitConverter.ToSingle(v),
        0x3E => BitConverter.ToDouble(v),
        0x7A => BitConverter.ToInt32(v) / 10000m,
        0x3C => ((long)BitConverter.ToInt32(v) << 32 | BitConverter.ToUInt32(v, 4)) / 10000m,
        0x3A => Base1900.AddDays(BitConverter.ToUInt16(v)).AddMinutes(BitConverter.ToUInt16(v, 2)),
        0x3D => Base1900.AddDays(BitConverter.ToInt32(v)).AddTicks((long)Math.Round(BitConverter.ToUInt32(v, 4) * (TimeSpan.TicksPerSecond / 300.0))),
        _ => null,
    };
}
