// Stand-in for SQL Server LocalDB, which can't run here (no LocalDB on Linux; Mono's SqlClient refuses it).
// TDS packet framing, the column types the stand-in uses, and the token writer (written from the MS-TDS specification).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>SQL Server column types the stand-in answers with.</summary>
    public enum SqlT { Null, VarChar, NVarChar, Bit, Int, BigInt, Numeric, Float, VarBinary, DateTime }

    public sealed class ColType
    {
        public SqlT T;
        public int Len = -1;            // characters; -1 = MAX
        public byte Prec = 18, Scale;
        public bool Nullable = true;
        public ColType(SqlT t) { T = t; }
        public static readonly ColType NVarCharMax = new ColType(SqlT.NVarChar);

        /// <summary>Data type precedence: the type an IIF/CASE/arithmetic over both gives.</summary>
        public static ColType Higher(ColType a, ColType b)
        {
            if (a == null || a.T == SqlT.Null) return b ?? a;
            if (b == null || b.T == SqlT.Null) return a;
            // Two numerics combine here as the largest precision and the largest scale taken
            // separately. SQL Server instead keeps the larger scale and adds the larger count of
            // integer digits: numeric(5,0) with numeric(5,4) gives numeric(9,4) there, but
            // numeric(5,4) here.
            if (a.T == SqlT.Numeric && b.T == SqlT.Numeric)
                return new ColType(SqlT.Numeric) { Prec = Math.Max(a.Prec, b.Prec), Scale = Math.Max(a.Scale, b.Scale) };
            if (a.T == b.T && (a.T == SqlT.NVarChar || a.T == SqlT.VarChar))
                return new ColType(a.T) { Len = (a.Len < 0 || b.Len < 0) ? -1 : Math.Max(a.Len, b.Len) };
            // A mixed pair returns the higher-ranked type unchanged. SQL Server widens a numeric
            // to hold the other operand: numeric(3,2) with int gives numeric(12,2) there, but
            // numeric(3,2) here.
            return Rank(a.T) >= Rank(b.T) ? a : b;
        }

        static int Rank(SqlT t)
        {
            switch (t)
            {
                case SqlT.DateTime: return 10;
                case SqlT.Float: return 9;
                case SqlT.Numeric: return 8;
                case SqlT.BigInt: return 7;
                case SqlT.Int: return 6;
                case SqlT.Bit: return 5;
                case SqlT.NVarChar: return 4;
                case SqlT.VarChar: return 3;
                case SqlT.VarBinary: return 2;
                default: return 0;
            }
        }

        /// <summary>Type from a T-SQL declaration such as "NVARCHAR(MAX)", "INT", "BIT", "NUMERIC(3,2)".</summary>
        public static ColType Parse(string decl)
        {
            if (string.IsNullOrWhiteSpace(decl)) return null;
            string d = decl.Trim().ToUpperInvariant();
            string name = d.Split('(')[0].Trim();
            string args = d.Contains("(") ? d.Substring(d.IndexOf('(') + 1).TrimEnd(')', ' ') : "";
            switch (name)
            {
                // SMALLINT and TINYINT become int here, so a result column never reports those
                // narrower SQL Server types. REAL is likewise reported as float.
                case "INT": case "INTEGER": case "SMALLINT": case "TINYINT": return new ColType(SqlT.Int);
                case "BIGINT": return new ColType(SqlT.BigInt);
                case "BIT": return new ColType(SqlT.Bit);
                case "DATETIME": return new ColType(SqlT.DateTime);
                case "FLOAT": case "REAL": case "DOUBLE": return new ColType(SqlT.Float);
                case "DECIMAL": case "NUMERIC":
                    var c = new ColType(SqlT.Numeric);
                    string[] ps = args.Split(',');
                    if (ps[0].Length > 0) c.Prec = byte.Parse(ps[0].Trim());
                    if (ps.Length > 1) c.Scale = byte.Parse(ps[1].Trim());
                    return c;
                case "VARCHAR": case "CHAR": case "NVARCHAR": case "NCHAR": case "TEXT": case "NTEXT": case "SYSNAME":
                    int len = -1;
                    // Lengths above 4000 become MAX for varchar too, although SQL Server allows
                    // varchar up to 8000. A type declared with no length is also MAX here, while
                    // SQL Server defaults it to a length of 1. CHAR and NCHAR become
                    // variable-length types, so values are not padded with spaces.
                    if (args.Length > 0 && args != "MAX" && int.TryParse(args, out int n) && n > 0 && n <= 4000) len = n;
                    return new ColType(name.StartsWith("N") || name == "SYSNAME" ? SqlT.NVarChar : SqlT.VarChar) { Len = len };
                case "VARBINARY": case "BINARY": case "BLOB": return new ColType(SqlT.VarBinary);
                default: return null;
            }
        }

        public string SqlName
        {
            get
            {
                switch (T)
                {
                    case SqlT.Int: return "int";
                    case SqlT.BigInt: return "bigint";
                    case SqlT.Bit: return "bit";
                    case SqlT.Float: return "float";
                    case SqlT.DateTime: return "datetime";
                    case SqlT.Numeric: return "numeric(" + Prec + "," + Scale + ")";
                    case SqlT.VarBinary: return "varbinary(max)";
                    case SqlT.VarChar: return "varchar(" + (Len < 0 ? "max" : Len.ToString()) + ")";
                    default: return "nvarchar(" + (Len < 0 ? "max" : Len.ToString()) + ")";
                }
            }
        }
    }

    /// <summary>Reads and writes TDS messages (8-byte packet headers) on one client socket.</summary>
    public sealed class TdsStream
    {
        readonly NetworkStream _s;
        public int PacketSize = 4096;
        public TdsStream(NetworkStream s) { _s = s; }

        /// <summary>Reads one whole message; returns null at end of stream.</summary>
        public byte[] ReadMessage(out byte type, out byte firstStatus)
        {
            type = 0; firstStatus = 0;
            var ms = new MemoryStream();
            bool first = true;
            while (true)
            {
                byte[] h = ReadExact(8);
                if (h == null) return null;
                int len = (h[2] << 8) | h[3];
                if (first) { type = h[0]; firstStatus = h[1]; first = false; }
                byte[] body = ReadExact(len - 8);
                if (body == null) return null;
                ms.Write(body, 0, body.Length);
                if ((h[1] & 0x01) != 0) return ms.ToArray();
            }
        }

        byte[] ReadExact(int n)
        {
            byte[] b = new byte[n];
            int off = 0;
            while (off < n)
            {
                int r = _s.Read(b, off, n - off);
                if (r <= 0) return null;
                off += r;
            }
            return b;
        }

        public void WriteMessage(byte type, byte[] data)
        {
            int max = PacketSize - 8, off = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                byte[] p = new byte[n + 8];
                p[0] = type;
                p[1] = (byte)(off + n >= data.Length ? 1 : 0);
                // Bytes 4 and 5 of the header, where SQL Server puts the session id, stay 0, as
                // does the window byte.
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[6] = id++;
                Buffer.BlockCopy(data, off, p, 8, n);
                _s.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
            _s.Flush();
        }
    }

    /// <summary>Builds a server response (tokens).</summary>
    public sealed class TokenWriter
    {
        public readonly MemoryStream Ms = new MemoryStream();
        // Japanese_CI_AS: LCID 0x0411, IgnoreCase | IgnoreKanaType | IgnoreWidth, sort id 0.
        public static readonly byte[] Collation = { 0x11, 0x04, 0xD0, 0x00, 0x00 };

        public void B(byte v) => Ms.WriteByte(v);
        public void U16(int v) { B((byte)v); B((byte)(v >> 8)); }
        public void I32(int v) { Ms.Write(BitConverter.GetBytes(v), 0, 4); }
        public void I64(long v) { Ms.Write(BitConverter.GetBytes(v), 0, 8); }
        public void Bytes(byte[] b) => Ms.Write(b, 0, b.Length);
        public void BVarChar(string s) { s = s ?? ""; B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { s = s ?? ""; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            B(0xE3); U16(1 + 1 + newValue.Length + 1 + oldValue.Length);
            B(type); B((byte)newValue.Length); Bytes(newValue); B((byte)oldValue.Length); Bytes(oldValue);
        }

        public void EnvChangeString(byte type, string newValue, string oldValue)
        {
            byte[] n = Encoding.Unicode.GetBytes(newValue), o = Encoding.Unicode.GetBytes(oldValue);
            B(0xE3); U16(1 + 1 + n.Length + 1 + o.Length);
            B(type); B((byte)newValue.Length); Bytes(n); B((byte)oldValue.Length); Bytes(o);
        }

        public void LoginAck()
        {
            const string prog = "Microsoft SQL Server";
            B(0xAD); U16(1 + 4 + 1 + prog.Length * 2 + 4);
            B(1);                                   // SQL_TSQL
            Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4
            BVarChar(prog);
            Bytes(new byte[] { 16, 0, 0x0F, 0xA0 }); // 16.0.4000
        }

        public void Error(int number, byte cls, string message, string proc = "", int line = 1)
        {
            byte[] msg = Encoding.Unicode.GetBytes(message);
            const string server = "SqlServerStandIn";
            B(0xAA);
            U16(4 + 1 + 1 + 2 + msg.Length + 1 + server.Length * 2 + 1 + proc.Length * 2 + 4);
            I32(number); B(1); B(cls);
            UsVarChar(message); BVarChar(server); BVarChar(proc); I32(line);
        }

        public void Done(byte token, int status, long count, int curCmd = 0xC1)
        {
            B(token); U16(status); U16(curCmd); I64(count);
        }

        public void ColMetadata(IList<string> names, IList<ColType> types)
        {
            B(0x81); U16(names.Count);
            for (int i = 0; i < names.Count; i++)
            {
                I32(0);
                U16(types[i].Nullable ? 0x0009 : 0x0008);
                TypeInfo(types[i]);
                BVarChar(names[i]);
            }
        }

        public void TypeInfo(ColType t)
        {
            switch (t.T)
            {
                case SqlT.Int: B(0x26); B(4); break;
                case SqlT.BigInt: B(0x26); B(8); break;
                case SqlT.Bit: B(0x68); B(1); break;
                case SqlT.Float: B(0x6D); B(8); break;
                case SqlT.DateTime: B(0x6F); B(8); break;
                case SqlT.Numeric: B(0x6C); B(17); B(t.Prec); B(t.Scale); break;
                case SqlT.VarBinary: B(0xA5); U16(0xFFFF); break;
                default: B(0xE7); U16(t.Len < 0 ? 0xFFFF : t.Len * 2); Bytes(Collation); break;
            }
        }

        /// <summary>Writes one value already converted to the column's .NET form (see Db.ToColumn).</summary>
        public void Value(ColType t, object v)
        {
            bool nul = v == null || v is DBNull;
            switch (t.T)
            {
                case SqlT.Int: if (nul) B(0); else { B(4); I32(Convert.ToInt32(v)); } break;
                case SqlT.BigInt: if (nul) B(0); else { B(8); I64(Convert.ToInt64(v)); } break;
                case SqlT.Bit: if (nul) B(0); else { B(1); B((bool)v ? (byte)1 : (byte)0); } break;
                case SqlT.Float: if (nul) B(0); else { B(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); } break;
                case SqlT.DateTime:
                    // Days since 1900-01-01, then the time of day in 1/300 seconds.
                    if (nul) { B(0); break; }
                    DateTime dt = (DateTime)v;
                    B(8); I32((dt.Date - new DateTime(1900, 1, 1)).Days); I32((int)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3));
                    break;
                case SqlT.Numeric:
                    if (nul) { B(0); break; }
                    decimal d = Math.Round((decimal)v, t.Scale);
                    B(17); B((byte)(d < 0 ? 0 : 1));
                    decimal unscaled = Math.Abs(d);
                    for (int i = 0; i < t.Scale; i++) unscaled *= 10;
                    var big = new System.Numerics.BigInteger(decimal.Truncate(unscaled));
                    byte[] mag = new byte[16];
                    byte[] raw = big.ToByteArray();
                    Array.Copy(raw, mag, Math.Min(raw.Length, 16));
                    Bytes(mag);
                    break;
                case SqlT.VarBinary: Plp(nul ? null : (byte[])v); break;
                default:
                    byte[] s = nul ? null : Encoding.Unicode.GetBytes((string)v);
                    if (t.Len < 0) Plp(s);
                    else if (s == null) U16(0xFFFF);
                    else { U16(s.Length); Bytes(s); }
                    break;
            }
        }

        void Plp(byte[] data)
        {
            if (data == null) { I64(-1); return; }
            I64(data.Length);
            if (data.Length > 0) { I32(data.Length); Bytes(data); }
            I32(0);
        }

        public byte[] ToArray() => Ms.ToArray();
    }

    /// <summary>Reads client request payloads (little-endian).</summary>
    public sealed class TdsReader
    {
        readonly byte[] _b;
        public int Pos;
        public TdsReader(byte[] b, int pos = 0) { _b = b; Pos = pos; }
        public bool Eof => Pos >= _b.Length;
        public int Length => _b.Length;
        public byte B() => _b[Pos++];
        public byte Peek() => _b[Pos];
        public int U16() { int v = _b[Pos] | (_b[Pos + 1] << 8); Pos += 2; return v; }
        public int I32() { int v = BitConverter.ToInt32(_b, Pos); Pos += 4; return v; }
        public long I64() { long v = BitConverter.ToInt64(_b, Pos); Pos += 8; return v; }
        public byte[] Bytes(int n) { byte[] r = new byte[n]; Buffer.BlockCopy(_b, Pos, r, 0, n); Pos += n; return r; }
        public string Unicode(int chars) { string s = Encoding.Unicode.GetString(_b, Pos, chars * 2); Pos += chars * 2; return s; }
        public string BVarChar() => Unicode(B());
        public string UsVarChar() => Unicode(U16());

        /// <summary>Skips ALL_HEADERS and returns the transaction descriptor it carries (0 when none).</summary>
        public long AllHeaders()
        {
            int start = Pos, total = I32();
            long desc = 0;
            while (Pos < start + total)
            {
                int hs = Pos, hlen = I32(), htype = U16();
                if (htype == 2) desc = I64();
                Pos = hs + hlen;
            }
            Pos = start + total;
            return desc;
        }

        /// <summary>Reads a TYPE_INFO (the types SqlClient sends in RPC parameters, TVP columns and bulk rows).</summary>
        public WireType TypeInfo()
        {
            var w = new WireType { Token = B() };
            switch (w.Token)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: case 0x2A: case 0x29: case 0x2B: case 0x28:
                    if (w.Token == 0x28) w.Len = 3; else w.Len = B();
                    if (w.Token == 0x2A || w.Token == 0x29 || w.Token == 0x2B) { w.Scale = (byte)w.Len; }
                    break;
                case 0x6A: case 0x6C: w.Len = B(); w.Prec = B(); w.Scale = B(); break;
                case 0x30: w.Len = 1; break;   // INT1
                case 0x34: w.Len = 2; break;   // INT2
                case 0x38: w.Len = 4; break;   // INT4
                case 0x7F: w.Len = 8; break;   // INT8
                case 0x32: w.Len = 1; break;   // BIT
                case 0x3E: w.Len = 8; break;   // FLT8
                // The 5-byte collation is read and dropped, so no value's decoding ever depends on
                // it.
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: w.Len = U16(); Bytes(5); break;
                case 0xA5: case 0xAD: w.Len = U16(); break;
                case 0x63: case 0x23: w.Len = I32(); Bytes(5); break;
                case 0x22: w.Len = I32(); break;
                default: throw new NotSupportedException("TDS type 0x" + w.Token.ToString("X2"));
            }
            return w;
        }

        /// <summary>Reads one value of the given TYPE_INFO; strings come back as string, numbers as long/double/decimal.</summary>
        public object Value(WireType w)
        {
            switch (w.Token)
            {
                case 0x30: return (long)B();
                case 0x34: return (long)(short)U16();
                case 0x38: return (long)I32();
                case 0x7F: return I64();
                case 0x32: return (long)B();
                case 0x3E: return BitConverter.ToDouble(Bytes(8), 0);
                case 0x26: case 0x68:
                    {
                        int n = B();
                        if (n == 0) return DBNull.Value;
                        byte[] b = Bytes(n);
                        switch (n) { case 1: return (long)b[0]; case 2: return (long)BitConverter.ToInt16(b, 0); case 4: return (long)BitConverter.ToInt32(b, 0); default: return BitConverter.ToInt64(b, 0); }
                    }
                case 0x6D:
                    {
                        int n = B();
                        if (n == 0) return DBNull.Value;
                        byte[] b = Bytes(n);
                        return n == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                    }
                case 0x6A: case 0x6C:
                    {
                        int n = B();
                        if (n == 0) return DBNull.Value;
                        bool pos = B() == 1;
                        byte[] mag = Bytes(n - 1);
                        var big = new System.Numerics.BigInteger(mag, isUnsigned: true);
                        decimal d = (decimal)big;
                        for (int i = 0; i < w.Scale; i++) d /= 10;
                        return pos ? d : -d;
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                    {
                        byte[] data;
                        if (w.Len == 0xFFFF) data = Plp();
                        else { int n = U16(); data = n == 0xFFFF ? null : Bytes(n); }
                        if (data == null) return DBNull.Value;
                        if (w.Token == 0xE7 || w.Token == 0xEF) return Encoding.Unicode.GetString(data);
                        // Single-byte strings are always decoded as code page 932, whatever
                        // collation the client sent. SQL Server picks the code page from that
                        // collation.
                        if (w.Token == 0xA7 || w.Token == 0xAF) return Encoding.GetEncoding(932).GetString(data);
                        return data;
                    }
                case 0x63: case 0x23: case 0x22:
                    {
                        // In RPC parameters text types carry a 4-byte length (0xFFFFFFFF = NULL).
                        int n = I32();
                        if (n == -1) return DBNull.Value;
                        byte[] data = Bytes(n);
                        if (w.Token == 0x63) return Encoding.Unicode.GetString(data);
                        if (w.Token == 0x23) return Encoding.GetEncoding(932).GetString(data);
                        return data;
                    }
                default:
                    {
                        // Date/time types: read and hand back raw bytes (not used by the program).
                        int n = B();
                        // SQL Server's date and time types are not converted here. Any caller gets
                        // the raw value bytes in place of a date.
                        return n == 0 ? (object)DBNull.Value : Bytes(n);
                    }
            }
        }

        byte[] Plp()
        {
            long total = I64();
            if (total == -1) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int n = I32();
                if (n == 0) break;
                ms.Write(_b, Pos, n); Pos += n;
            }
            return ms.ToArray();
        }
    }

    public sealed class WireType
    {
        public byte Token;
        public int Len;
        public byte Prec, Scale;
    }
}
