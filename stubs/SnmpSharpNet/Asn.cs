// Stands in for SnmpSharpNet's BER coding and value types (X.690 definite-length BER; SMI types of RFC 1155/2578).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SnmpSharpNet
{
    internal static class Ber
    {
        public static void Tlv(List<byte> o, byte tag, IList<byte> content)
        {
            o.Add(tag);
            int n = content.Count;
            if (n < 0x80) o.Add((byte)n);
            else
            {
                var len = new List<byte>();
                for (; n > 0; n >>= 8) len.Insert(0, (byte)n);
                o.Add((byte)(0x80 | len.Count));
                o.AddRange(len);
            }
            o.AddRange(content);
        }

        // Two's complement, fewest octets (X.690 8.3).
        public static byte[] Int(long v)
        {
            var b = new List<byte>();
            do { b.Insert(0, (byte)v); v >>= 8; }
            while (!((v == 0 && (b[0] & 0x80) == 0) || (v == -1 && (b[0] & 0x80) != 0)));
            return b.ToArray();
        }

        public static long ToInt(byte[] c)
        {
            if (c.Length == 0 || c.Length > 9) throw new FormatException("Bad INTEGER length " + c.Length);
            long v = (c[0] & 0x80) != 0 ? -1 : 0;
            foreach (byte x in c) v = (v << 8) | x;
            return v;
        }
    }

    /// <summary>Reads TLVs from a byte range.</summary>
    internal sealed class BerReader
    {
        private readonly byte[] buf;
        private int pos;
        private readonly int end;

        public BerReader(byte[] buf, int start, int end)
        {
            if (end > buf.Length) throw new FormatException("Length beyond buffer");
            this.buf = buf; pos = start; this.end = end;
        }

        public bool More => pos < end;

        public byte Next(out byte[] content)
        {
            BerReader r = Next(out byte tag);
            content = new byte[r.end - r.pos];
            Array.Copy(buf, r.pos, content, 0, content.Length);
            return tag;
        }

        public BerReader Next(out byte tag)
        {
            if (pos + 2 > end) throw new FormatException("Truncated BER data");
            tag = buf[pos++];
            if ((tag & 0x1F) == 0x1F) throw new FormatException("Multi-octet tags are not used by SNMP");
            int len = buf[pos++];
            if (len >= 0x80)
            {
                int n = len & 0x7F;
                if (n == 0 || n > 4) throw new FormatException("Indefinite or oversized length");
                len = 0;
                for (int i = 0; i < n; i++) { if (pos >= end) throw new FormatException("Truncated length"); len = (len << 8) | buf[pos++]; }
            }
            if (len < 0 || pos + len > end) throw new FormatException("BER length beyond data");
            var sub = new BerReader(buf, pos, pos + len);
            pos += len;
            return sub;
        }

        public BerReader Expect(byte tag)
        {
            BerReader r = Next(out byte t);
            if (t != tag) throw new FormatException($"Expected tag 0x{tag:X2}, found 0x{t:X2}");
            return r;
        }

        public long Integer()
        {
            if (Next(out byte[] c) != SnmpConstants.SMI_INTEGER) throw new FormatException("Expected INTEGER");
            return Ber.ToInt(c);
        }

        public AsnType Value()
        {
            byte tag = Next(out byte[] c);
            return AsnType.FromBer(tag, c);
        }
    }

    public abstract class AsnType
    {
        public byte Type { get; protected set; }

        internal abstract byte[] Content();

        internal void Encode(List<byte> o) => Ber.Tlv(o, Type, Content());

        internal static AsnType FromBer(byte tag, byte[] c)
        {
            switch (tag)
            {
                case SnmpConstants.SMI_INTEGER: return new Integer32(checked((int)Ber.ToInt(c)));
                case SnmpConstants.SMI_STRING: return new OctetString(c);
                case SnmpConstants.SMI_NULL: return new Null();
                case SnmpConstants.SMI_OBJECTID: return Oid.FromBer(c);
                case SnmpConstants.SMI_COUNTER32: return new Counter32(checked((uint)Ber.ToInt(c)));
                case SnmpConstants.SMI_GAUGE32: return new Gauge32(checked((uint)Ber.ToInt(c)));
                case SnmpConstants.SMI_TIMETICKS: return new TimeTicks(checked((uint)Ber.ToInt(c)));
                default: throw new FormatException($"Value type 0x{tag:X2} not supported");
            }
        }
    }

    public class Integer32 : AsnType
    {
        public int Value { get; set; }
        public Integer32(int value) { Type = SnmpConstants.SMI_INTEGER; Value = value; }
        internal override byte[] Content() => Ber.Int(Value);
        public override string ToString() => Value.ToString();
    }

    /// <summary>Unsigned32 (RFC 2578 APPLICATION 2); base of Counter32, Gauge32 and TimeTicks.</summary>
    public class UInteger32 : AsnType
    {
        public uint Value { get; set; }
        public UInteger32(uint value) { Type = SnmpConstants.SMI_UNSIGNED32; Value = value; }
        public UInteger32(string value) : this(uint.Parse(value)) { }
        internal override byte[] Content() => Ber.Int(Value);
        public override string ToString() => Value.ToString();
    }

    public class Counter32 : UInteger32
    {
        public Counter32(uint value) : base(value) { Type = SnmpConstants.SMI_COUNTER32; }
    }

    public class Gauge32 : UInteger32
    {
        public Gauge32(uint value) : base(value) { Type = SnmpConstants.SMI_GAUGE32; }
    }

    /// <summary>Hundredths of a second.</summary>
    public class TimeTicks : UInteger32
    {
        public TimeTicks(uint value) : base(value) { Type = SnmpConstants.SMI_TIMETICKS; }
        public TimeTicks(string value) : this(uint.Parse(value)) { }
        public override string ToString() => TimeSpan.FromMilliseconds(Value * 10.0).ToString();
    }

    public class OctetString : AsnType
    {
        private byte[] data;
        public OctetString() : this(new byte[0]) { }
        public OctetString(string value) : this(Encoding.UTF8.GetBytes(value ?? "")) { }
        public OctetString(byte[] value) { Type = SnmpConstants.SMI_STRING; data = (byte[])value.Clone(); }
        public void Set(string value) => data = Encoding.UTF8.GetBytes(value ?? "");
        internal override byte[] Content() => data;
        public override string ToString() => Encoding.UTF8.GetString(data);
    }

    public class Null : AsnType
    {
        public Null() { Type = SnmpConstants.SMI_NULL; }
        internal override byte[] Content() => new byte[0];
        public override string ToString() => "Null";
    }

    public class Oid : AsnType
    {
        private readonly uint[] ids;
        public Oid() : this(new uint[0]) { }
        public Oid(uint[] ids) { Type = SnmpConstants.SMI_OBJECTID; this.ids = (uint[])ids.Clone(); }
        public Oid(string dotted)
            : this((dotted ?? "").Trim('.', ' ').Split(new[] { '.' }, StringSplitOptions.RemoveEmptyEntries).Select(uint.Parse).ToArray()) { }

        internal uint[] ToArray() => (uint[])ids.Clone();

        /// <summary>True when this OID is a proper prefix of <paramref name="leaf"/>.</summary>
        public bool IsRootOf(Oid leaf) =>
            leaf != null && leaf.ids.Length > ids.Length && ids.SequenceEqual(leaf.ids.Take(ids.Length));

        internal override byte[] Content()
        {
            if (ids.Length < 2 || ids[0] > 2 || (ids[0] < 2 && ids[1] > 39)) throw new InvalidOperationException("OID " + this + " cannot be encoded");
            var o = new List<byte>();
            AddSub(o, ids[0] * 40 + ids[1]);
            foreach (uint id in ids.Skip(2)) AddSub(o, id);
            return o.ToArray();
        }

        private static void AddSub(List<byte> o, uint v)
        {
            int at = o.Count;
            o.Add((byte)(v & 0x7F));
            for (v >>= 7; v > 0; v >>= 7) o.Insert(at, (byte)(0x80 | (v & 0x7F)));
        }

        internal static Oid FromBer(byte[] c)
        {
            var subs = new List<uint>();
            ulong v = 0;
            for (int i = 0; i < c.Length; i++)
            {
                v = (v << 7) | (uint)(c[i] & 0x7F);
                if (v > uint.MaxValue) throw new FormatException("OID sub-identifier too large");
                if ((c[i] & 0x80) == 0) { subs.Add((uint)v); v = 0; }
                else if (i == c.Length - 1) throw new FormatException("Truncated OID");
            }
            if (subs.Count == 0) return new Oid();
            uint first = subs[0];
            uint a = first < 40 ? 0u : first < 80 ? 1u : 2u;
            subs[0] = first - a * 40;
            subs.Insert(0, a);
            return new Oid(subs.ToArray());
        }

        public override string ToString() => string.Join(".", ids);
        public override bool Equals(object obj) => obj is Oid o && o.ids.SequenceEqual(ids);
        public override int GetHashCode() => ids.Aggregate(17, (h, x) => h * 31 + (int)x);
        public static bool operator ==(Oid a, Oid b) => ReferenceEquals(a, b) || (a is object && a.Equals(b));
        public static bool operator !=(Oid a, Oid b) => !(a == b);
    }
}
