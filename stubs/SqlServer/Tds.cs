// Stands in for SQL Server: TDS 7.4 tokens, types and values as SqlClient reads and writes them.
using System;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A column, parameter or return value type as TDS describes it.</summary>
    public class Col
    {
        public byte Type; public int Size; public byte Prec, Scale; public string Name = "";
        public ushort Flags = 1; public int TableNum; public bool Key, Expr; public string Base;
        /// <summary>SqlClient reads a NOT NULL int, bit or float column as the fixed-length type, without a length byte.</summary>
        public bool FixedLen => (Flags & 1) == 0 && (Type == 0x26 || Type == 0x68 || Type == 0x6D);
        public bool Plp => Size == -1 && (Type == 0xE7 || Type == 0xEF || Type == 0xA5 || Type == 0xA7 || Type == 0xAD || Type == 0xAF || Type == 0xF1);

        public static Col Int(int size) => new Col { Type = 0x26, Size = size };
        public static Col Dec(int p, int s) => new Col { Type = 0x6A, Prec = (byte)p, Scale = (byte)s, Size = DecLen(p) };
        public static Col NVar(int chars) => new Col { Type = 0xE7, Size = chars < 0 || chars > 4000 ? -1 : Math.Max(chars, 1) * 2 };
        public static Col Bin() => new Col { Type = 0xA5, Size = -1 };
        public static int DecLen(int p) => p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17;

        /// <summary>The PostgreSQL type used for a variable of this TDS type.</summary>
        public string PgType
        {
            get
            {
                switch (Type)
                {
                    case 0x30: case 0x34: return "smallint";
                    case 0x38: return "integer";
                    case 0x7F: return "bigint";
                    case 0x26: return Size == 8 ? "bigint" : Size == 4 ? "integer" : "smallint";
                    case 0x32: case 0x68: return "boolean";
                    case 0x3B: return "real";
                    case 0x3E: return "double precision";
                    case 0x6D: return Size == 4 ? "real" : "double precision";
                    case 0x3C: case 0x7A: case 0x6E: case 0x6A: case 0x6C: return "numeric";
                    case 0x3A: case 0x3D: case 0x6F: case 0x2A: return "timestamp";
                    case 0x28: return "date";
                    case 0x29: return "time";
                    case 0x2B: return "timestamptz";
                    case 0x24: return "uuid";
                    case 0xA5: case 0xAD: case 0x22: return "bytea";
                    case 0x62: return null;
                    default: return "text";
                }
            }
        }

        /// <summary>The type a return value of this parameter type is sent back as.</summary>
        public Col ForOutput()
        {
            switch (PgType)
            {
                case "smallint": return Int(2);
                case "integer": return Int(4);
                case "bigint": return Int(8);
                case "boolean": return new Col { Type = 0x68, Size = 1 };
                case "real": return new Col { Type = 0x6D, Size = 4 };
                case "double precision": return new Col { Type = 0x6D, Size = 8 };
                case "numeric": return Type == 0x6A || Type == 0x6C ? Dec(Prec, Scale) : Dec(19, 4);
                case "timestamp": return new Col { Type = 0x2A, Scale = 7 };
                case "date": return new Col { Type = 0x28 };
                case "time": return new Col { Type = 0x29, Scale = 7 };
                case "timestamptz": return new Col { Type = 0x2B, Scale = 7 };
                case "uuid": return new Col { Type = 0x24, Size = 16 };
                case "bytea": return Bin();
                default: return NVar(-1);
            }
        }

        /// <summary>The TDS type for a PostgreSQL result column.</summary>
        public static Col FromPg(string type, int? size, int? prec, int? scale, IEnumerable<object> values)
        {
            switch (type)
            {
                case "smallint": return Int(2);
                case "integer": return Int(4);
                case "bigint": return Int(8);
                case "boolean": return new Col { Type = 0x68, Size = 1 };
                case "real": return new Col { Type = 0x6D, Size = 4 };
                case "double precision": return new Col { Type = 0x6D, Size = 8 };
                case "numeric":
                    if (prec > 0) return Dec(prec.Value, scale ?? 0);
                    int s = values.OfType<decimal>().Select(d => (decimal.GetBits(d)[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max();
                    return Dec(38, s);
                case "money": return Dec(19, 4);
                case "timestamp without time zone": case "timestamp": return new Col { Type = 0x2A, Scale = 7 };
                case "timestamp with time zone": return new Col { Type = 0x2B, Scale = 7 };
                case "date": return new Col { Type = 0x28 };
                case "time without time zone": case "time": return new Col { Type = 0x29, Scale = 7 };
                case "uuid": return new Col { Type = 0x24, Size = 16 };
                case "bytea": return Bin();
                case "character": var c = NVar(size ?? 1); if (c.Size > 0) c.Type = 0xEF; return c;
                case "character varying": return NVar(size ?? -1);
                case "name": return NVar(128);
                default: return NVar(-1);
            }
        }
    }

    /// <summary>Builds a TDS response: tokens written in order, sent as packets.</summary>
    public class TdsOut
    {
        readonly MemoryStream m = new MemoryStream(); readonly BinaryWriter w;
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        public TdsOut() { w = new BinaryWriter(m); }
        public byte[] ToArray() => m.ToArray();
        public long Length => m.Length;

        public void B(int v) => w.Write((byte)v);
        public void U16(int v) => w.Write((ushort)v);
        public void I32(int v) => w.Write(v);
        public void I64(long v) => w.Write(v);
        public void Bytes(byte[] b) => w.Write(b);
        public void BVar(string s) { B(s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
        public void UsVar(string s) { U16(s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        /// <summary>Writes a token whose body is preceded by its 2-byte length.</summary>
        void Sized(byte token, Action<TdsOut> body) { var t = new TdsOut(); body(t); var b = t.ToArray(); B(token); U16(b.Length); Bytes(b); }

        public void EnvChange(int type, string nv, string ov) => Sized(0xE3, t => { t.B(type); t.BVar(nv); t.BVar(ov); });
        public void EnvChange(int type, byte[] nv, byte[] ov) => Sized(0xE3, t => { t.B(type); t.B(nv.Length); t.Bytes(nv); t.B(ov.Length); t.Bytes(ov); });

        public void LoginAck() => Sized(0xAD, t => { t.B(1); t.Bytes(new byte[] { 0x74, 0, 0, 4 }); t.BVar("Microsoft SQL Server"); t.Bytes(new byte[] { 13, 0, 0x0F, 0xA1 }); });

        public void Done(int token, int status, int curCmd, long count) { B(token); U16(status); U16(curCmd); I64(count); }

        public void Message(bool error, int number, int cls, string msg, string proc, int line)
            => Sized((byte)(error ? 0xAA : 0xAB), t => { t.I32(number); t.B(1); t.B(cls); t.UsVar(msg.Length > 4000 ? msg.Substring(0, 4000) : msg); t.BVar("SqlServerStandIn"); t.BVar(proc ?? ""); t.I32(line); });

        public void ReturnStatus(int v) { B(0x79); I32(v); }

        public void ReturnValue(int ordinal, string name, Col c, object v)
        {
            B(0xAC); U16(ordinal); BVar(name.StartsWith("@") ? name : "@" + name); B(1); I32(0); U16(c.Flags); TypeInfo(c); Value(c, v);
        }

        public void ColMetadata(IList<Col> cols)
        {
            B(0x81); U16(cols.Count);
            foreach (var c in cols) { I32(0); U16(c.Flags); TypeInfo(c); BVar(c.Name); }
        }

        public void TabName(IList<string> tables) => Sized(0xA4, t => { foreach (var n in tables) { t.B(1); t.UsVar(n); } });

        public void ColInfo(IList<Col> cols) => Sized(0xA5, t =>
        {
            for (int i = 0; i < cols.Count; i++)
            {
                var c = cols[i]; bool diff = c.Base != null && c.Base != c.Name;
                t.B(i + 1); t.B(c.TableNum); t.B((c.Expr ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (diff ? 0x20 : 0));
                if (diff) t.BVar(c.Base);
            }
        });

        public void Row(IList<Col> cols, object[] row) { B(0xD1); for (int i = 0; i < cols.Count; i++) Value(cols[i], row[i]); }

        public void TypeInfo(Col c)
        {
            if (c.FixedLen) { B(c.Type == 0x68 ? 0x32 : c.Type == 0x6D ? (c.Size == 4 ? 0x3B : 0x3E) : c.Size == 1 ? 0x30 : c.Size == 2 ? 0x34 : c.Size == 4 ? 0x38 : 0x7F); return; }
            B(c.Type);
            switch (c.Type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x24: B(c.Size); break;
                case 0x6A: B(Col.DecLen(c.Prec)); B(c.Prec); B(c.Scale); break;
                case 0xE7: case 0xEF: U16(c.Size < 0 ? 0xFFFF : c.Size); Bytes(Collation); break;
                case 0xA5: U16(c.Size < 0 ? 0xFFFF : c.Size); break;
                case 0x29: case 0x2A: case 0x2B: B(c.Scale); break;
            }
        }

        public void Value(Col c, object v)
        {
            if (v == null || v is DBNull)
            {
                if (c.Plp) I64(-1); else if (c.Type == 0xE7 || c.Type == 0xEF || c.Type == 0xA5) U16(0xFFFF); else B(0);
                return;
            }
            switch (c.Type)
            {
                case 0x26:
                    var l = Convert.ToInt64(v); if (!c.FixedLen) B(c.Size);
                    if (c.Size == 2) w.Write((short)l); else if (c.Size == 4) w.Write((int)l); else w.Write(l);
                    break;
                case 0x68: if (!c.FixedLen) B(1); B(ToBool(v) ? 1 : 0); break;
                case 0x6D: if (!c.FixedLen) B(c.Size); if (c.Size == 4) w.Write(Convert.ToSingle(v)); else w.Write(Convert.ToDouble(v)); break;
                case 0x24: B(16); Bytes((v is Guid g ? g : Guid.Parse(v.ToString())).ToByteArray()); break;
                case 0x6A:
                    {
                        var d = new SqlDecimal(Convert.ToDecimal(v));
                        d = SqlDecimal.ConvertToPrecScale(SqlDecimal.AdjustScale(d, c.Scale - d.Scale, true), c.Prec, c.Scale);
                        int len = Col.DecLen(c.Prec); B(len); B(d.IsPositive ? 1 : 0);
                        var data = d.Data; for (int i = 0; i < (len - 1) / 4; i++) w.Write(data[i]);
                        break;
                    }
                case 0x28: B(3); Date(ToDateTime(v)); break;
                case 0x29: B(5); Time(v is TimeSpan ts ? ts.Ticks : ToDateTime(v).TimeOfDay.Ticks); break;
                case 0x2A: { var d = ToDateTime(v); B(8); Time(d.TimeOfDay.Ticks); Date(d); break; }
                case 0x2B:
                    {
                        var d = v is DateTimeOffset o ? o : new DateTimeOffset(ToDateTime(v).ToUniversalTime(), TimeSpan.Zero);
                        B(10); Time(d.UtcDateTime.TimeOfDay.Ticks); Date(d.UtcDateTime); w.Write((short)d.Offset.TotalMinutes); break;
                    }
                case 0xA5: Plp(v as byte[] ?? Encoding.UTF8.GetBytes(v.ToString())); break;
                default:
                    var b = Encoding.Unicode.GetBytes(v is byte[] ba ? BitConverter.ToString(ba).Replace("-", "") : v is DateTime dt ? dt.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture) : Convert.ToString(v, CultureInfo.InvariantCulture));
                    if (c.Plp) Plp(b); else { U16(b.Length); Bytes(b); }
                    break;
            }
        }

        static bool ToBool(object v) => v is string s ? s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) : Convert.ToBoolean(v);
        static DateTime ToDateTime(object v) => v is DateTimeOffset o ? o.DateTime : Convert.ToDateTime(v, CultureInfo.InvariantCulture);
        void Plp(byte[] b) { I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
        void Date(DateTime d) { int days = (int)(d.Date.Ticks / TimeSpan.TicksPerDay); B(days); B(days >> 8); B(days >> 16); }
        void Time(long ticks) { for (int i = 0; i < 5; i++) B((int)(ticks >> (8 * i))); }
    }

    /// <summary>Reads a request payload: headers, names, parameter types and values.</summary>
    public class TdsIn
    {
        readonly byte[] b; public int P;
        public TdsIn(byte[] b) { this.b = b; }
        public bool More => P < b.Length;
        public byte Peek => b[P];
        public int U8() => b[P++];
        public int U16() { P += 2; return BitConverter.ToUInt16(b, P - 2); }
        public int I32() { P += 4; return BitConverter.ToInt32(b, P - 4); }
        public long I64() { P += 8; return BitConverter.ToInt64(b, P - 8); }
        public byte[] Take(int n) { var r = new byte[n]; Buffer.BlockCopy(b, P, r, 0, n); P += n; return r; }
        public string Str(int chars) { var s = Encoding.Unicode.GetString(b, P, chars * 2); P += chars * 2; return s; }
        public string BVar() => Str(U8());
        public void SkipHeaders() { if (b.Length >= 4) { int n = BitConverter.ToInt32(b, 0); if (n >= 4 && n <= b.Length) P = n; } }

        public Col TypeInfo()
        {
            var c = new Col { Type = (byte)U8() };
            switch (c.Type)
            {
                case 0x1F: c.Size = 0; break;
                case 0x30: case 0x32: c.Size = 1; break;
                case 0x34: c.Size = 2; break;
                case 0x38: case 0x3A: case 0x3B: case 0x7A: c.Size = 4; break;
                case 0x3C: case 0x3D: case 0x3E: case 0x7F: c.Size = 8; break;
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: c.Size = U8(); break;
                case 0x6A: case 0x6C: c.Size = U8(); c.Prec = (byte)U8(); c.Scale = (byte)U8(); break;
                case 0x28: break;
                case 0x29: case 0x2A: case 0x2B: c.Scale = (byte)U8(); break;
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: c.Size = U16(); P += 5; if (c.Size == 0xFFFF) c.Size = -1; break;
                case 0xA5: case 0xAD: c.Size = U16(); if (c.Size == 0xFFFF) c.Size = -1; break;
                case 0x23: case 0x63: c.Size = I32(); P += 5; break;
                case 0x22: case 0x62: c.Size = I32(); break;
                case 0xF1: c.Size = -1; if (U8() != 0) { BVar(); BVar(); Str(U16()); } break;
                default: throw new TSqlException(8016, "The parameter type 0x" + c.Type.ToString("X2") + " is not supported by this server.");
            }
            return c;
        }

        static bool Fixed(byte t) => t == 0x1F || t == 0x30 || t == 0x32 || t == 0x34 || t == 0x38 || t == 0x3A || t == 0x3B || t == 0x7A || t == 0x3C || t == 0x3D || t == 0x3E || t == 0x7F;

        public object Value(Col c)
        {
            if (Fixed(c.Type)) return Decode(c, Take(c.Size));
            if (c.Plp)
            {
                long total = I64(); if (total == -1) return null;
                var ms = new MemoryStream();
                for (int n = I32(); n != 0; n = I32()) ms.Write(Take(n), 0, n);
                return Decode(c, ms.ToArray());
            }
            switch (c.Type)
            {
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD: { int n = U16(); return n == 0xFFFF ? null : Decode(c, Take(n)); }
                case 0x23: case 0x63: case 0x22: { int n = I32(); return n == -1 ? null : Decode(c, Take(n)); }
                case 0x62:
                    {
                        int n = I32(); if (n == 0) return null;
                        var v = new Col { Type = (byte)U8() }; int props = U8(), start = P;
                        if (v.Type == 0x6A || v.Type == 0x6C) { v.Prec = (byte)U8(); v.Scale = (byte)U8(); }
                        else if (v.Type == 0x29 || v.Type == 0x2A || v.Type == 0x2B) v.Scale = (byte)U8();
                        P = start + props;
                        return Decode(v, Take(n - 2 - props));
                    }
                default: { int n = U8(); return n == 0 ? null : Decode(c, Take(n)); }
            }
        }

        static object Decode(Col c, byte[] d)
        {
            switch (c.Type)
            {
                case 0x30: case 0x34: case 0x38: case 0x7F: case 0x26:
                    return d.Length == 1 ? d[0] : d.Length == 2 ? BitConverter.ToInt16(d, 0) : d.Length == 4 ? BitConverter.ToInt32(d, 0) : (object)BitConverter.ToInt64(d, 0);
                case 0x32: case 0x68: return d[0] != 0;
                case 0x3B: case 0x3E: case 0x6D: return d.Length == 4 ? BitConverter.ToSingle(d, 0) : (object)BitConverter.ToDouble(d, 0);
                case 0x3C: case 0x7A: case 0x6E:
                    return d.Length == 4 ? BitConverter.ToInt32(d, 0) / 10000m : (((long)BitConverter.ToInt32(d, 0) << 32) | BitConverter.ToUInt32(d, 4)) / 10000m;
                case 0x3A: case 0x3D: case 0x6F:
                    return d.Length == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2))
                        : new SqlDateTime(BitConverter.ToInt32(d, 0), BitConverter.ToInt32(d, 4)).Value;
                case 0x24: return new Guid(d);
                case 0x6A: case 0x6C:
                    {
                        var data = new int[4]; for (int i = 0; i < (d.Length - 1) / 4; i++) data[i] = BitConverter.ToInt32(d, 1 + 4 * i);
                        return new SqlDecimal(c.Prec == 0 ? (byte)38 : c.Prec, c.Scale, d[0] == 1, data).Value;
                    }
                case 0x28: return new DateTime(Uint(d, 0, 3) * TimeSpan.TicksPerDay);
                case 0x29: return new TimeSpan(Ticks(d, d.Length, c.Scale));
                case 0x2A: return new DateTime(Uint(d, d.Length - 3, 3) * TimeSpan.TicksPerDay + Ticks(d, d.Length - 3, c.Scale));
                case 0x2B:
                    {
                        int tl = d.Length - 5;
                        var utc = Uint(d, tl, 3) * TimeSpan.TicksPerDay + Ticks(d, tl, c.Scale);
                        var off = TimeSpan.FromMinutes(BitConverter.ToInt16(d, d.Length - 2));
                        return new DateTimeOffset(utc, TimeSpan.Zero).ToOffset(off);
                    }
                case 0xE7: case 0xEF: case 0x63: case 0xF1: return Encoding.Unicode.GetString(d);
                case 0xA7: case 0xAF: case 0x23: return Encoding.GetEncoding(1252).GetString(d);
                case 0xA5: case 0xAD: case 0x22: return d;
                case 0x1F: return null;
                default: throw new TSqlException(8016, "The value type 0x" + c.Type.ToString("X2") + " is not supported by this server.");
            }
        }

        static long Uint(byte[] d, int at, int n) { long v = 0; for (int i = n - 1; i >= 0; i--) v = (v << 8) | d[at + i]; return v; }
        static long Ticks(byte[] d, int n, int scale) { long v = Uint(d, 0, n); for (int s = scale; s < 7; s++) v *= 10; return v; }
    }
}
