// Part of the stand-in for Microsoft SQL Server: the TDS 7.4 wire format - packets, tokens and the
// data types that SqlClient sends as parameters and reads back in COLMETADATA/ROW/RETURNVALUE.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A SQL Server data type as it goes over the wire.</summary>
    internal sealed class TdsType
    {
        public byte Code;        // TDS type byte (nullable forms: INTN, BITN, NVARCHAR, ...)
        public int Length;       // byte length (INTN/FLTN/...), max bytes for (var)char/binary, -1 = MAX
        public byte Precision, Scale;
        public string SqlName;   // as T-SQL names it, e.g. "int", "nvarchar"
        public bool IsMax { get { return Length < 0; } }
        public List<TdsType> Columns;   // a table-valued parameter's columns
        public bool Default;            // a table-valued parameter's column sent with no data

        public static TdsType Int(int bytes) { return new TdsType { Code = 0x26, Length = bytes, SqlName = bytes == 1 ? "tinyint" : bytes == 2 ? "smallint" : bytes == 4 ? "int" : "bigint" }; }
        public static TdsType Bit() { return new TdsType { Code = 0x68, Length = 1, SqlName = "bit" }; }
        public static TdsType Float(int bytes) { return new TdsType { Code = 0x6D, Length = bytes, SqlName = bytes == 4 ? "real" : "float" }; }
        public static TdsType Decimal(int p, int s) { return new TdsType { Code = 0x6A, Length = 17, Precision = (byte)Math.Min(38, Math.Max(1, p)), Scale = (byte)Math.Min(Math.Min(38, Math.Max(1, p)), s), SqlName = "decimal" }; }
        public static TdsType Money() { return new TdsType { Code = 0x6E, Length = 8, SqlName = "money" }; }
        public static TdsType DateTime() { return new TdsType { Code = 0x6F, Length = 8, SqlName = "datetime" }; }
        public static TdsType Date() { return new TdsType { Code = 0x28, Length = 3, SqlName = "date" }; }
        public static TdsType Time() { return new TdsType { Code = 0x29, Length = 5, Scale = 7, SqlName = "time" }; }
        public static TdsType Guid() { return new TdsType { Code = 0x24, Length = 16, SqlName = "uniqueidentifier" }; }
        public static TdsType NVarChar(int chars) { return new TdsType { Code = 0xE7, Length = chars < 0 || chars > 4000 ? -1 : Math.Max(1, chars) * 2, SqlName = "nvarchar" }; }
        public static TdsType VarBinary(int bytes) { return new TdsType { Code = 0xA5, Length = bytes < 0 || bytes > 8000 ? -1 : Math.Max(1, bytes), SqlName = "varbinary" }; }
        public static TdsType Binary(int bytes) { return new TdsType { Code = 0xAD, Length = bytes, SqlName = bytes == 8 ? "timestamp" : "binary" }; }
    }

    /// <summary>Reads one whole TDS message (all its packets joined).</summary>
    internal sealed class TdsReader
    {
        private readonly byte[] _b;
        public int Pos;
        public TdsReader(byte[] b, int pos) { _b = b; Pos = pos; }
        public bool AtEnd { get { return Pos >= _b.Length; } }
        public int Remaining { get { return _b.Length - Pos; } }
        public byte Byte() { return _b[Pos++]; }
        public byte[] Bytes(int n) { var r = new byte[n]; Buffer.BlockCopy(_b, Pos, r, 0, n); Pos += n; return r; }
        public ushort UShort() { Pos += 2; return BitConverter.ToUInt16(_b, Pos - 2); }
        public int Int() { Pos += 4; return BitConverter.ToInt32(_b, Pos - 4); }
        public long Long() { Pos += 8; return BitConverter.ToInt64(_b, Pos - 8); }
        public string Unicode(int chars) { Pos += chars * 2; return Encoding.Unicode.GetString(_b, Pos - chars * 2, chars * 2); }
        public string BVarChar() { return Unicode(Byte()); }
        public string UnicodeAt(int start, int offset, int chars) { return Encoding.Unicode.GetString(_b, start + offset, chars * 2); }

        /// <summary>TYPE_INFO of an RPC parameter.</summary>
        public TdsType TypeInfo()
        {
            var t = new TdsType { Code = Byte() };
            switch (t.Code)
            {
                case 0x30: t.Length = 1; t.SqlName = "tinyint"; break;
                case 0x32: t.Length = 1; t.SqlName = "bit"; break;
                case 0x34: t.Length = 2; t.SqlName = "smallint"; break;
                case 0x38: t.Length = 4; t.SqlName = "int"; break;
                case 0x7F: t.Length = 8; t.SqlName = "bigint"; break;
                case 0x3B: t.Length = 4; t.SqlName = "real"; break;
                case 0x3E: t.Length = 8; t.SqlName = "float"; break;
                case 0x3A: t.Length = 4; t.SqlName = "smalldatetime"; break;
                case 0x3D: t.Length = 8; t.SqlName = "datetime"; break;
                case 0x3C: t.Length = 8; t.SqlName = "money"; break;
                case 0x7A: t.Length = 4; t.SqlName = "smallmoney"; break;
                case 0x1F: t.Length = 0; t.SqlName = "null"; break;
                case 0x26: t.Length = Byte(); t.SqlName = TdsType.Int(t.Length).SqlName; break;
                case 0x68: t.Length = Byte(); t.SqlName = "bit"; break;
                case 0x6D: t.Length = Byte(); t.SqlName = t.Length == 4 ? "real" : "float"; break;
                case 0x6E: t.Length = Byte(); t.SqlName = "money"; break;
                case 0x6F: t.Length = Byte(); t.SqlName = "datetime"; break;
                case 0x24: t.Length = Byte(); t.SqlName = "uniqueidentifier"; break;
                case 0x6A: case 0x6C: t.Length = Byte(); t.Precision = Byte(); t.Scale = Byte(); t.SqlName = "decimal"; break;
                case 0x28: t.Length = 3; t.SqlName = "date"; break;
                case 0x29: t.Scale = Byte(); t.SqlName = "time"; break;
                case 0x2A: t.Scale = Byte(); t.SqlName = "datetime2"; break;
                case 0x2B: t.Scale = Byte(); t.SqlName = "datetimeoffset"; break;
                case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                    t.Length = UShort(); if (t.Length == 0xFFFF) t.Length = -1; Pos += 5;
                    t.SqlName = t.Code == 0xE7 ? "nvarchar" : t.Code == 0xEF ? "nchar" : t.Code == 0xA7 ? "varchar" : "char"; break;
                case 0xA5: case 0xAD:
                    t.Length = UShort(); if (t.Length == 0xFFFF) t.Length = -1; t.SqlName = t.Code == 0xA5 ? "varbinary" : "binary"; break;
                case 0x63: case 0x23: t.Length = Int(); Pos += 5; t.SqlName = t.Code == 0x63 ? "ntext" : "text"; break;
                case 0x22: t.Length = Int(); t.SqlName = "image"; break;
                case 0xF1: if (Byte() != 0) { BVarChar(); BVarChar(); Unicode(UShort()); } t.Length = -1; t.SqlName = "xml"; break;
                case 0x62: t.Length = Int(); t.SqlName = "sql_variant"; break;
                case 0xF3:
                    {
                        BVarChar(); BVarChar(); BVarChar();   // the table type's database, schema and name (the procedure declares it)
                        int n = UShort();
                        t.Columns = new List<TdsType>();
                        for (int i = 0; n != 0xFFFF && i < n; i++)
                        {
                            Int();
                            int flags = UShort();
                            var c = TypeInfo();
                            BVarChar();
                            c.Default = (flags & 0x200) != 0;
                            t.Columns.Add(c);
                        }
                        for (byte b = Byte(); b != 0; b = Byte()) { int k = UShort(); Pos += b == 0x10 ? k * 3 : k * 2; }   // ordering hints
                        t.SqlName = "table";
                        break;
                    }
                default: throw new SqlError(8016, "The incoming RPC parameter type 0x" + t.Code.ToString("X2") + " is not supported by the SQL Server stand-in.");
            }
            return t;
        }

        private byte[] Plp()
        {
            long total = Long();
            if (total == -1) return null;
            var ms = new MemoryStream();
            for (int n = Int(); n > 0; n = Int()) ms.Write(Bytes(n), 0, n);
            return ms.ToArray();
        }

        /// <summary>The value of an RPC parameter of type t (DBNull for NULL).</summary>
        public object Value(TdsType t)
        {
            byte[] d;
            switch (t.Code)
            {
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD: case 0xF1:
                    if (t.IsMax) d = Plp();
                    else { int n = UShort(); d = n == 0xFFFF ? null : Bytes(n); }
                    break;
                case 0x63: case 0x23: case 0x22:
                    { int n = Int(); d = n == -1 ? null : Bytes(n); break; }
                case 0x30: case 0x32: case 0x34: case 0x38: case 0x7F: case 0x3B: case 0x3E: case 0x3A: case 0x3D: case 0x3C: case 0x7A:
                    d = Bytes(t.Length); break;
                case 0x1F: d = null; break;
                case 0x62: return Variant();
                case 0xF3:
                    {
                        // A column flagged as default gets DBNull here, where SQL Server fills in
                        // the table type's default value.
                        var rows = new List<object[]>();
                        while (Byte() == 0x01) rows.Add(t.Columns.Select(c => c.Default ? DBNull.Value : Value(c)).ToArray());
                        return rows;
                    }
                default: { int n = Byte(); d = n == 0 ? null : Bytes(n); break; }
            }
            return d == null ? DBNull.Value : Decode(t, d);
        }

        private static object Decode(TdsType t, byte[] d)
        {
            switch (t.SqlName)
            {
                case "nvarchar": case "nchar": case "ntext": case "xml": return Encoding.Unicode.GetString(d);
                // Narrow strings are decoded with code page 1252 whatever collation the client
                // sent, which TypeInfo skips; SQL Server decodes them by that collation's code
                // page.
                case "varchar": case "char": case "text": return Encoding.GetEncoding(1252).GetString(d);
                case "varbinary": case "binary": case "image": return d;
                case "tinyint": return d[0];
                case "bit": return d[0] != 0;
                case "smallint": return BitConverter.ToInt16(d, 0);
                case "int": return BitConverter.ToInt32(d, 0);
                case "bigint": return BitConverter.ToInt64(d, 0);
                case "real": return d.Length == 4 ? (double)BitConverter.ToSingle(d, 0) : BitConverter.ToDouble(d, 0);
                case "float": return d.Length == 4 ? (double)BitConverter.ToSingle(d, 0) : BitConverter.ToDouble(d, 0);
                case "money": return d.Length == 4 ? BitConverter.ToInt32(d, 0) / 10000m
                        : (((long)BitConverter.ToInt32(d, 0) << 32) | BitConverter.ToUInt32(d, 4)) / 10000m;
                case "uniqueidentifier": return new Guid(d);
                case "decimal":
                    {
                        decimal v = 0;
                        for (int i = d.Length - 1; i >= 1; i--) v = v * 256 + d[i];
                        for (int i = 0; i < t.Scale; i++) v /= 10;
                        return d[0] == 1 ? v : -v;
                    }
                case "datetime": case "smalldatetime":
                    if (d.Length == 4) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2));
                    return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) * 10 / 3.0));
                case "date": return new DateTime(1, 1, 1).AddDays(d[0] | d[1] << 8 | d[2] << 16);
                case "time": return TimeSpan.FromTicks(Scaled(d, 0, d.Length, t.Scale));
                case "datetime2": case "datetimeoffset":
                    {
                        int tl = d.Length - (t.SqlName == "datetime2" ? 3 : 5);
                        var dt = new DateTime(1, 1, 1).AddDays(d[tl] | d[tl + 1] << 8 | d[tl + 2] << 16).AddTicks(Scaled(d, 0, tl, t.Scale));
                        return t.SqlName == "datetime2" ? dt : dt.AddMinutes(BitConverter.ToInt16(d, tl + 3));
                    }
            }
            return DBNull.Value;
        }

        /// <summary>A sql_variant value: its base type with that type's properties, then the data.</summary>
        private object Variant()
        {
            int n = Int();
            if (n == 0) return DBNull.Value;
            int start = Pos;
            byte code = Byte(); int props = Byte();
            TdsType t;
            if (code == 0x6A || code == 0x6C) { t = TdsType.Decimal(Byte(), 0); t.Scale = Byte(); }
            else if (code == 0x24) t = TdsType.Guid();
            else { var inner = new TdsReader(_b, start + 1); _b[start + 1] = code; t = inner.TypeInfo(); }
            Pos = start + 2 + props;
            t.Length = n - 2 - props;
            return Decode(t, Bytes(t.Length));
        }

        private static long Scaled(byte[] d, int at, int len, int scale)
        {
            long v = 0;
            for (int i = at + len - 1; i >= at; i--) v = v * 256 + d[i];
            for (int i = scale; i < 7; i++) v *= 10;
            return v;
        }
    }

    /// <summary>Builds the tokens of one response; Flush splits them into packets.</summary>
    internal sealed class TdsWriter
    {
        /// <summary>
        /// Every nvarchar value goes back with this one collation, whatever the MariaDB column
        /// uses; SQL Server sends the column's or database's own collation.
        /// </summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
        private readonly MemoryStream _m = new MemoryStream();
        public void Byte(int v) { _m.WriteByte((byte)v); }
        public void Bytes(byte[] b) { _m.Write(b, 0, b.Length); }
        public void UShort(int v) { Byte(v & 0xFF); Byte((v >> 8) & 0xFF); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void Long(long v) { Bytes(BitConverter.GetBytes(v)); }
        public void Unicode(string s) { Bytes(Encoding.Unicode.GetBytes(s)); }
        public void BVarChar(string s) { Byte(s.Length); Unicode(s); }
        public void USVarChar(string s) { UShort(s.Length); Unicode(s); }
        public void Clear() { _m.SetLength(0); }

        public void Flush(Stream s, byte type, int packetSize)
        {
            byte[] all = _m.ToArray();
            int body = packetSize - 8, at = 0, id = 1;
            do
            {
                int n = Math.Min(body, all.Length - at);
                bool last = at + n >= all.Length;
                var p = new byte[n + 8];
                // Bytes 4 and 5, where SQL Server puts the session's SPID, stay zero here.
                p[0] = type; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[6] = (byte)id++;
                Buffer.BlockCopy(all, at, p, 8, n);
                s.Write(p, 0, p.Length);
                at += n;
            } while (at < all.Length);
            s.Flush();
            _m.SetLength(0);
        }

        // ---- tokens ----
        public void EnvChange(int type, string newValue, string oldValue)
        {
            Byte(0xE3); UShort(3 + 2 * (newValue.Length + oldValue.Length)); Byte(type); BVarChar(newValue); BVarChar(oldValue);
        }
        public void EnvChangeBytes(int type, byte[] newValue, byte[] oldValue)
        {
            Byte(0xE3); UShort(3 + newValue.Length + oldValue.Length); Byte(type);
            Byte(newValue.Length); Bytes(newValue); Byte(oldValue.Length); Bytes(oldValue);
        }
        public void Message(bool error, int number, int state, int cls, string text, int line)
        {
            // Every message names this fixed server and no procedure; SQL Server gives its own
            // instance name and the procedure that raised the message.
            const string server = "SQLSTANDIN";
            Byte(error ? 0xAA : 0xAB);
            UShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4);
            Int(number); Byte(state); Byte(cls); USVarChar(text); BVarChar(server); BVarChar(""); Int(line);
        }
        public void Done(int token, int status, int curCmd, long rows)
        {
            Byte(token); UShort(status); UShort(curCmd); Long(rows);
        }

        public void TypeInfo(TdsType t)
        {
            Byte(t.Code);
            switch (t.Code)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: Byte(t.Length); break;
                case 0x6A: Byte(17); Byte(t.Precision); Byte(t.Scale); break;
                case 0x29: Byte(t.Scale); break;
                case 0x28: break;
                case 0xE7: UShort(t.IsMax ? 0xFFFF : t.Length); Bytes(Collation); break;
                case 0xA5: case 0xAD: UShort(t.IsMax ? 0xFFFF : t.Length); break;
            }
        }

        public void Value(TdsType t, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (t.Code)
            {
                case 0xE7: case 0xA5: case 0xAD:
                    {
                        byte[] d = isNull ? null : t.Code == 0xE7 ? Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)) : (byte[])v;
                        if (t.IsMax)
                        {
                            if (d == null) { Long(-1); return; }
                            Long(d.Length); if (d.Length > 0) { Int(d.Length); Bytes(d); } Int(0);
                        }
                        else if (d == null) UShort(0xFFFF);
                        else { UShort(d.Length); Bytes(d); }
                        return;
                    }
            }
            if (isNull) { Byte(0); return; }
            switch (t.Code)
            {
                case 0x26:
                    {
                        long l = Convert.ToInt64(v);
                        Byte(t.Length);
                        Bytes(t.Length == 1 ? new[] { (byte)l } : t.Length == 2 ? BitConverter.GetBytes((short)l) : t.Length == 4 ? BitConverter.GetBytes((int)l) : BitConverter.GetBytes(l));
                        break;
                    }
                case 0x68: Byte(1); Byte(Convert.ToBoolean(v) ? 1 : 0); break;
                case 0x6D:
                    Byte(t.Length);
                    Bytes(t.Length == 4 ? BitConverter.GetBytes(Convert.ToSingle(v)) : BitConverter.GetBytes(Convert.ToDouble(v)));
                    break;
                case 0x6E:
                    {
                        long m = (long)Math.Round(Convert.ToDecimal(v) * 10000m);
                        Byte(8); Int((int)(m >> 32)); Int((int)m);
                        break;
                    }
                case 0x6A:
                    {
                        decimal d = Math.Round(Convert.ToDecimal(v), t.Scale);
                        for (int i = 0; i < t.Scale; i++) d *= 10;
                        int[] bits = decimal.GetBits(decimal.Truncate(d));
                        Byte(17); Byte(d < 0 ? 0 : 1); Int(bits[0]); Int(bits[1]); Int(bits[2]); Int(0);
                        break;
                    }
                case 0x6F:
                    {
                        DateTime dt = v is DateTimeOffset ? ((DateTimeOffset)v).DateTime : Convert.ToDateTime(v);
                        int days = (int)(dt.Date - new DateTime(1900, 1, 1)).TotalDays;
                        long ticks = (long)Math.Round(dt.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
                        if (ticks >= 25920000) { days++; ticks = 0; }
                        Byte(8); Int(days); Int((int)ticks);
                        break;
                    }
                case 0x28:
                    {
                        int days = (int)(Convert.ToDateTime(v).Date - new DateTime(1, 1, 1)).TotalDays;
                        Byte(3); Byte(days); Byte(days >> 8); Byte(days >> 16);
                        break;
                    }
                case 0x29:
                    {
                        long ticks = v is TimeSpan ? ((TimeSpan)v).Ticks : Convert.ToDateTime(v).TimeOfDay.Ticks;
                        Byte(5); for (int i = 0; i < 5; i++) Byte((int)(ticks >> (8 * i)));
                        break;
                    }
                case 0x24:
                    Byte(16); Bytes((v is Guid ? (Guid)v : new Guid(v is byte[] ? Encoding.ASCII.GetString((byte[])v) : v.ToString())).ToByteArray());
                    break;
            }
        }
    }

    /// <summary>An error to send back as an ERROR token, numbered the way SQL Server numbers it.</summary>
    internal sealed class SqlError : Exception
    {
        public readonly int Number, Class;
        public SqlError(int number, string message, int cls = 16) : base(message) { Number = number; Class = cls; }
    }
}
