// Stand-in for SQL Server: TDS data types (TYPE_INFO and values) as SqlClient reads and writes them.
using System;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Maps SQL Server type names to the wire forms a client reads, and reads the client's request
    /// bytes back. WireType.Parse reduces a type name to a kind and a byte length. Wire turns a
    /// stored value into the .NET value of that type, then writes the TYPE_INFO and the value for
    /// result columns and output parameters. TdsReader walks a request buffer, and its Param method
    /// turns one RPC parameter into a .NET value and a type name. Far fewer wire types are written
    /// than SQL Server uses, so several SQL types travel in the form of a related one.
    /// </summary>
    enum WK { Int, Bit, Float, Money, DateTime, Decimal, NVarChar, VarBinary, Guid }

    /// <summary>A SQL Server type as it travels: kind, length (bytes; -1 for max), precision and scale.</summary>
    sealed class WireType
    {
        public WK Kind;
        public int Length;
        public byte Precision, Scale;

        public static WireType Parse(string type)
        {
            string t = (type ?? "nvarchar(4000)").ToLowerInvariant().Replace(" ", "");
            int paren = t.IndexOf('(');
            string name = paren < 0 ? t : t.Substring(0, paren);
            string[] args = paren < 0 ? new string[0] : t.Substring(paren + 1).TrimEnd(')').Split(',');
            int Arg(int i, int def) => args.Length > i && int.TryParse(args[i], NumberStyles.Integer, CultureInfo.InvariantCulture, out int v) ? v : def;
            bool max = args.Length > 0 && args[0] == "max";
            switch (name)
            {
                case "tinyint": return new WireType { Kind = WK.Int, Length = 1 };
                case "smallint": return new WireType { Kind = WK.Int, Length = 2 };
                case "int": case "integer": return new WireType { Kind = WK.Int, Length = 4 };
                case "bigint": return new WireType { Kind = WK.Int, Length = 8 };
                case "bit": return new WireType { Kind = WK.Bit, Length = 1 };
                case "real": return new WireType { Kind = WK.Float, Length = 4 };
                case "float": case "double": return new WireType { Kind = WK.Float, Length = 8 };
                // smallmoney is sent as 8-byte money, not in the 4-byte form SQL Server uses.
                case "money": case "smallmoney": return new WireType { Kind = WK.Money, Length = 8 };
                // Every date and time type travels as the 8-byte DATETIME here. So date, datetime2
                // and datetimeoffset lose their own range, precision and offset, and smalldatetime
                // is not sent in SQL Server's 4-byte form.
                case "datetime": case "smalldatetime": case "date": case "datetime2": case "datetimeoffset": return new WireType { Kind = WK.DateTime, Length = 8 };
                case "decimal": case "numeric": return new WireType { Kind = WK.Decimal, Length = 17, Precision = (byte)Math.Min(38, Arg(0, 18)), Scale = (byte)Arg(1, 0) };
                case "uniqueidentifier": return new WireType { Kind = WK.Guid, Length = 16 };
                case "varbinary": case "binary": return new WireType { Kind = WK.VarBinary, Length = max ? -1 : Math.Min(8000, Arg(0, 1)) };
                case "image": return new WireType { Kind = WK.VarBinary, Length = -1 };
                case "timestamp": case "rowversion": return new WireType { Kind = WK.VarBinary, Length = 8 };
                // text, ntext and xml are sent as nvarchar(max) here, not in their own wire types
                // as SQL Server sends them.
                case "ntext": case "text": case "xml": return new WireType { Kind = WK.NVarChar, Length = -1 };
                case "char": case "varchar": case "nchar": case "nvarchar": case "sysname":
                {
                    int n = Arg(0, name == "sysname" ? 128 : 1);
                    // char and varchar are sent as nvarchar, with the length doubled to bytes, so
                    // varchar(10) goes out with length 20. SQL Server sends them as single-byte
                    // character types with their own length.
                    return new WireType { Kind = WK.NVarChar, Length = max || n > 4000 ? -1 : n * 2 };
                }
                default: return new WireType { Kind = WK.NVarChar, Length = 8000 };
            }
        }
    }

    static class Wire
    {
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS
        static readonly DateTime Epoch1900 = new DateTime(1900, 1, 1);

        /// <summary>A stored value as the .NET value of the column's type.</summary>
        public static object Coerce(string type, object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            var w = WireType.Parse(type);
            switch (w.Kind)
            {
                case WK.Int: return Values.ToLong(v, type).Value;
                case WK.Bit: return Values.ToBit(v).Value;
                case WK.Float: return Values.ToDouble(v, type).Value;
                case WK.Money: return Math.Round(Values.ToDecimal(v, type).Value, 4);
                case WK.Decimal: return Math.Round(Values.ToDecimal(v, type).Value, w.Scale, MidpointRounding.AwayFromZero);
                case WK.DateTime: return Values.ToDate(v).Value;
                case WK.Guid:
                    if (v is byte[] b && b.Length == 16) return new Guid(b);
                    if (Guid.TryParse(Values.ToText(v), out var g)) return g;
                    throw new SqlError(8169, "Conversion failed when converting from a character string to uniqueidentifier.");
                // A text value becomes its UTF-8 bytes here, while SQL Server gives the bytes of
                // the string's own encoding, UTF-16 for nvarchar.
                case WK.VarBinary: return v is byte[] bytes ? bytes : Encoding.UTF8.GetBytes(Values.ToText(v));
                default: return Values.ToText(v);
            }
        }

        /// <summary>Whether the type has a fixed-length form (INT4 ...) that a NOT NULL column is sent in.</summary>
        public static bool HasFixedType(WireType w) => w.Kind == WK.Int || w.Kind == WK.Bit || w.Kind == WK.Float || w.Kind == WK.Money || w.Kind == WK.DateTime;

        /// <summary>The fixed-length type token of a number, bit, money or date type; 0 for the others.</summary>
        public static byte FixedType(WireType w)
        {
            switch (w.Kind)
            {
                case WK.Int: return w.Length == 1 ? (byte)0x30 : w.Length == 2 ? (byte)0x34 : w.Length == 4 ? (byte)0x38 : (byte)0x7F;
                case WK.Bit: return 0x32;
                case WK.Float: return w.Length == 4 ? (byte)0x3B : (byte)0x3E;
                case WK.Money: return 0x3C;
                case WK.DateTime: return 0x3D;
                default: return 0;
            }
        }

        public static void TypeInfo(BinaryWriter o, WireType w)
        {
            switch (w.Kind)
            {
                case WK.Int: o.Write((byte)0x26); o.Write((byte)w.Length); break;
                case WK.Bit: o.Write((byte)0x68); o.Write((byte)1); break;
                case WK.Float: o.Write((byte)0x6D); o.Write((byte)w.Length); break;
                case WK.Money: o.Write((byte)0x6E); o.Write((byte)8); break;
                case WK.DateTime: o.Write((byte)0x6F); o.Write((byte)8); break;
                // The length is always 17 bytes here, while SQL Server sends 5, 9, 13 or 17
                // depending on the precision.
                case WK.Decimal: o.Write((byte)0x6A); o.Write((byte)17); o.Write(w.Precision); o.Write(w.Scale); break;
                case WK.Guid: o.Write((byte)0x24); o.Write((byte)16); break;
                case WK.VarBinary: o.Write((byte)0xA5); o.Write((ushort)(w.Length < 0 ? 0xFFFF : w.Length)); break;
                default: o.Write((byte)0xE7); o.Write((ushort)(w.Length < 0 ? 0xFFFF : w.Length)); o.Write(Collation); break;
            }
        }

        public static void Value(BinaryWriter o, WireType w, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (w.Kind)
            {
                case WK.Int:
                    if (isNull) { o.Write((byte)0); return; }
                    long l = Convert.ToInt64(v);
                    o.Write((byte)w.Length);
                    if (w.Length == 1) o.Write((byte)l); else if (w.Length == 2) o.Write((short)l); else if (w.Length == 4) o.Write((int)l); else o.Write(l);
                    return;
                case WK.Bit:
                    if (isNull) { o.Write((byte)0); return; }
                    o.Write((byte)1); o.Write((byte)((bool)v ? 1 : 0));
                    return;
                case WK.Float:
                    if (isNull) { o.Write((byte)0); return; }
                    o.Write((byte)w.Length);
                    if (w.Length == 4) o.Write((float)Convert.ToDouble(v)); else o.Write(Convert.ToDouble(v));
                    return;
                case WK.Money:
                {
                    if (isNull) { o.Write((byte)0); return; }
                    long m = (long)decimal.Round(Convert.ToDecimal(v) * 10000m);
                    o.Write((byte)8); o.Write((int)(m >> 32)); o.Write((uint)m);
                    return;
                }
                case WK.DateTime:
                {
                    if (isNull) { o.Write((byte)0); return; }
                    var d = (DateTime)v;
                    int days = (int)(d.Date - Epoch1900).TotalDays;
                    uint ticks = (uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                    if (ticks >= 25920000) { ticks = 0; days++; }
                    o.Write((byte)8); o.Write(days); o.Write(ticks);
                    return;
                }
                case WK.Decimal:
                {
                    if (isNull) { o.Write((byte)0); return; }
                    var m = Convert.ToDecimal(v);
                    var unscaled = new BigInteger(decimal.Truncate(Math.Abs(m))) * BigInteger.Pow(10, w.Scale)
                                   + new BigInteger(decimal.Round((Math.Abs(m) - decimal.Truncate(Math.Abs(m))) * Pow10(w.Scale)));
                    o.Write((byte)17); o.Write((byte)(m < 0 ? 0 : 1));
                    var bytes = unscaled.ToByteArray();
                    var fixedBytes = new byte[16];
                    Array.Copy(bytes, fixedBytes, Math.Min(16, bytes.Length));
                    o.Write(fixedBytes);
                    return;
                }
                case WK.Guid:
                    if (isNull) { o.Write((byte)0); return; }
                    o.Write((byte)16); o.Write(((Guid)v).ToByteArray());
                    return;
                case WK.VarBinary:
                    Var(o, w, isNull ? null : (byte[])v);
                    return;
                default:
                    Var(o, w, isNull ? null : Encoding.Unicode.GetBytes((string)v));
                    return;
            }
        }

        static decimal Pow10(int n) { decimal r = 1; while (n-- > 0) r *= 10; return r; }

        static void Var(BinaryWriter o, WireType w, byte[] data)
        {
            if (w.Length >= 0)
            {
                if (data == null) { o.Write((ushort)0xFFFF); return; }
                o.Write((ushort)data.Length); o.Write(data);
                return;
            }
            if (data == null) { o.Write(ulong.MaxValue); return; }
            o.Write((ulong)data.Length);
            if (data.Length > 0) { o.Write((uint)data.Length); o.Write(data); }
            o.Write((uint)0);
        }

        /// <summary>The longest value of a column (bytes), so that a short declared length never cuts a value.</summary>
        public static int Bytes(WireType w, object v)
        {
            if (v == null || v is DBNull) return 0;
            if (w.Kind == WK.VarBinary) return ((byte[])v).Length;
            if (w.Kind == WK.NVarChar) return ((string)v).Length * 2;
            return 0;
        }
    }

    /// <summary>Reads the client's request bytes.</summary>
    sealed class TdsReader
    {
        readonly byte[] b;
        public int Pos;
        public TdsReader(byte[] data, int pos = 0) { b = data; Pos = pos; }
        public int Length => b.Length;
        public byte Byte() => b[Pos++];
        public ushort UShort() { var v = BitConverter.ToUInt16(b, Pos); Pos += 2; return v; }
        public int Int() { var v = BitConverter.ToInt32(b, Pos); Pos += 4; return v; }
        public uint UInt() { var v = BitConverter.ToUInt32(b, Pos); Pos += 4; return v; }
        public long Long() { var v = BitConverter.ToInt64(b, Pos); Pos += 8; return v; }
        public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(b, Pos, r, 0, n); Pos += n; return r; }
        public string Ucs(int chars) { var s = Encoding.Unicode.GetString(b, Pos, chars * 2); Pos += chars * 2; return s; }
        public string BVarChar() => Ucs(Byte());

        /// <summary>One RPC parameter's TYPE_INFO and value; type gets the SQL Server type name.</summary>
        public object Param(out string type)
        {
            byte t = Byte();
            switch (t)
            {
                case 0x26: { int len = Byte(); type = len == 1 ? "tinyint" : len == 2 ? "smallint" : len == 4 ? "int" : "bigint"; return Int(Byte()); }
                case 0x30: type = "tinyint"; return Int(1);
                case 0x34: type = "smallint"; return Int(2);
                case 0x38: type = "int"; return Int(4);
                case 0x7F: type = "bigint"; return Int(8);
                case 0x68: { Byte(); type = "bit"; int n = Byte(); return n == 0 ? (object)DBNull.Value : Byte() != 0; }
                case 0x32: type = "bit"; return Byte() != 0;
                case 0x6D: { int len = Byte(); type = len == 4 ? "real" : "float"; return Float(Byte()); }
                case 0x3B: type = "real"; return Float(4);
                case 0x3E: type = "float"; return Float(8);
                case 0x6E: { Byte(); type = "money"; return Money(Byte()); }
                case 0x3C: type = "money"; return Money(8);
                case 0x7A: type = "money"; return Money(4);
                case 0x6F: { Byte(); type = "datetime"; return Date(Byte()); }
                case 0x3D: type = "datetime"; return Date(8);
                case 0x3A: type = "datetime"; return Date(4);
                case 0x6A: case 0x6C:
                {
                    Byte(); byte prec = Byte(), scale = Byte();
                    type = "decimal(" + prec + "," + scale + ")";
                    int n = Byte();
                    if (n == 0) return DBNull.Value;
                    bool positive = Byte() == 1;
                    var mag = new BigInteger(Bytes(n - 1).Concat0());
                    // Magnitudes beyond System.Decimal's range make this cast throw
                    // OverflowException, while SQL Server holds up to 38 digits.
                    var value = (decimal)mag;
                    for (int i = 0; i < scale; i++) value /= 10;
                    return positive ? value : -value;
                }
                case 0x24: { Byte(); type = "uniqueidentifier"; int n = Byte(); return n == 0 ? (object)DBNull.Value : new Guid(Bytes(16)); }
                case 0x28: { type = "date"; int n = Byte(); return n == 0 ? (object)DBNull.Value : new DateTime(1, 1, 1).AddDays(Convert.ToInt32(Int(3))); }
                case 0x29: case 0x2A: case 0x2B:
                {
                    int scale = Byte();
                    type = t == 0x29 ? "time" : "datetime2";
                    int n = Byte();
                    if (n == 0) return DBNull.Value;
                    int timeLen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    long units = Convert.ToInt64(Int(timeLen));
                    long ticks = units * (long)Math.Pow(10, 7 - scale);
                    if (t == 0x29) return new DateTime(1900, 1, 1).AddTicks(ticks);
                    var d = new DateTime(1, 1, 1).AddDays(Convert.ToInt32(Int(3))).AddTicks(ticks);
                    // The offset is added to the time and the value becomes a plain DateTime,
                    // while SQL Server keeps a datetimeoffset's offset with its value.
                    if (t == 0x2B) { short offset = (short)UShort(); d = d.AddMinutes(offset); }
                    return d;
                }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                {
                    ushort max = UShort();
                    var coll = Bytes(5);
                    bool unicode = t == 0xE7 || t == 0xEF;
                    type = (unicode ? "nvarchar(" : "varchar(") + (max == 0xFFFF ? "max" : (unicode ? max / 2 : max).ToString(CultureInfo.InvariantCulture)) + ")";
                    byte[] data = max == 0xFFFF ? Plp() : Short();
                    return data == null ? (object)DBNull.Value : unicode ? Encoding.Unicode.GetString(data) : CodePage(coll).GetString(data);
                }
                case 0xA5: case 0xAD:
                {
                    ushort max = UShort();
                    type = "varbinary(" + (max == 0xFFFF ? "max" : max.ToString(CultureInfo.InvariantCulture)) + ")";
                    byte[] data = max == 0xFFFF ? Plp() : Short();
                    return data == null ? (object)DBNull.Value : data;
                }
                case 0x63: case 0x23: case 0x22:
                {
                    Int();
                    byte[] coll = t != 0x22 ? Bytes(5) : null;
                    type = t == 0x63 ? "ntext" : t == 0x23 ? "text" : "image";
                    int n = Int();
                    if (n < 0) return DBNull.Value;
                    var data = Bytes(n);
                    return t == 0x63 ? Encoding.Unicode.GetString(data) : t == 0x23 ? CodePage(coll).GetString(data) : (object)data;
                }
                case 0xF1:
                {
                    if (Byte() == 1) { BVarChar(); BVarChar(); Ucs(UShort()); }
                    type = "xml";
                    var data = Plp();
                    return data == null ? (object)DBNull.Value : Encoding.Unicode.GetString(data);
                }
            }
            throw new SqlError(8009, "The parameter type 0x" + t.ToString("X2") + " is not supported by the SQL Server stand-in.");
        }

        object Int(int n)
        {
            switch (n)
            {
                case 0: return DBNull.Value;
                case 1: return (int)Byte();
                case 2: return (int)(short)UShort();
                case 3: { int v = b[Pos] | b[Pos + 1] << 8 | b[Pos + 2] << 16; Pos += 3; return v; }
                case 4: return Int();
                case 5: { long v = (long)BitConverter.ToUInt32(b, Pos) | (long)b[Pos + 4] << 32; Pos += 5; return v; }
                default: return Long();
            }
        }

        object Float(int n)
        {
            if (n == 0) return DBNull.Value;
            if (n == 4) { var f = BitConverter.ToSingle(b, Pos); Pos += 4; return (double)f; }
            var d = BitConverter.ToDouble(b, Pos); Pos += 8; return d;
        }

        object Money(int n)
        {
            if (n == 0) return DBNull.Value;
            if (n == 4) return Int() / 10000m;
            long hi = Int(); uint lo = UInt();
            return ((hi << 32) | lo) / 10000m;
        }

        object Date(int n)
        {
            if (n == 0) return DBNull.Value;
            if (n == 4) { int days = UShort(), minutes = UShort(); return new DateTime(1900, 1, 1).AddDays(days).AddMinutes(minutes); }
            int d = Int(); uint ticks = UInt();
            return new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(ticks / 0.3));
        }

        byte[] Short()
        {
            ushort n = UShort();
            return n == 0xFFFF ? null : Bytes(n);
        }

        byte[] Plp()
        {
            ulong total = (ulong)Long();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int n = Int();
                if (n == 0) break;
                ms.Write(b, Pos, n); Pos += n;
            }
            return ms.ToArray();
        }

        static Encoding CodePage(byte[] collation)
        {
            try
            {
                int lcid = collation[0] | collation[1] << 8 | (collation[2] & 0x0F) << 16;
                return Encoding.GetEncoding(new CultureInfo(lcid).TextInfo.ANSICodePage);
            }
            catch { return Encoding.GetEncoding(1252); }
        }
    }

    static class ByteExtensions
    {
        /// <summary>Little-endian magnitude with a zero byte on top, so that BigInteger reads it as positive.</summary>
        public static byte[] Concat0(this byte[] b) { var r = new byte[b.Length + 1]; Array.Copy(b, r, b.Length); return r; }
    }
}
