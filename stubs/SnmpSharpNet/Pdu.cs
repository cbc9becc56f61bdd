// Stands in for SnmpSharpNet's PDUs and variable bindings (RFC 1157 section 4, RFC 3416 section 3).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace SnmpSharpNet
{
    public enum PduType : byte
    {
        Get = 0xA0, GetNext = 0xA1, Response = 0xA2, Set = 0xA3, V1Trap = 0xA4,
        GetBulk = 0xA5, Inform = 0xA6, V2Trap = 0xA7, Report = 0xA8
    }

    public class Vb
    {
        public Oid Oid { get; set; }
        public AsnType Value { get; set; }
        public Vb(Oid oid, AsnType value) { Oid = oid; Value = value ?? new Null(); }
        public override string ToString() => $"{Oid} ({SnmpConstants.GetTypeName(Value.Type)}): {Value}";
    }

    public class VbCollection : IEnumerable<Vb>
    {
        private readonly List<Vb> list = new List<Vb>();
        public VbCollection() { }
        public VbCollection(IEnumerable<Vb> items) { list.AddRange(items); }
        public int Count => list.Count;
        public Vb this[int index] => list[index];
        public void Add(Vb vb) => list.Add(vb);
        public void Add(Oid oid, AsnType value) => list.Add(new Vb(oid, value));
        public IEnumerator<Vb> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>
    /// One PDU. For V2Trap and Inform, TrapSysUpTime and TrapObjectID travel as the first two
    /// bindings (sysUpTime.0, snmpTrapOID.0) and VbList holds the rest. For V1Trap, TrapSysUpTime
    /// is the time-stamp and Enterprise, AgentAddress, Generic and Specific the trap header.
    /// </summary>
    public class Pdu
    {
        public PduType Type { get; set; }
        public int RequestId { get; set; }
        public int ErrorStatus { get; set; }
        public int ErrorIndex { get; set; }
        public VbCollection VbList { get; private set; } = new VbCollection();
        public int VbCount => VbList.Count;
        public TimeTicks TrapSysUpTime { get; set; } = new TimeTicks(0u);
        public Oid TrapObjectID { get; set; } = new Oid();
        public Oid Enterprise { get; set; } = new Oid();
        public IPAddress AgentAddress { get; set; } = IPAddress.Any;
        public int Generic { get; set; }
        public int Specific { get; set; }

        public Pdu() : this(PduType.Get) { }
        public Pdu(PduType type) { Type = type; }

        public void SetVbList(VbCollection list) => VbList = new VbCollection(list);

        public void Set(Pdu other)
        {
            Type = other.Type; RequestId = other.RequestId; ErrorStatus = other.ErrorStatus; ErrorIndex = other.ErrorIndex;
            VbList = new VbCollection(other.VbList);
            TrapSysUpTime = new TimeTicks(other.TrapSysUpTime.Value); TrapObjectID = new Oid(other.TrapObjectID.ToArray());
            Enterprise = new Oid(other.Enterprise.ToArray()); AgentAddress = other.AgentAddress;
            Generic = other.Generic; Specific = other.Specific;
        }

        private bool CarriesTrapHeader => Type == PduType.V2Trap || Type == PduType.Inform;

        internal void Encode(List<byte> o)
        {
            var c = new List<byte>();
            if (Type == PduType.V1Trap)
            {
                Enterprise.Encode(c);
                Ber.Tlv(c, SnmpConstants.SMI_IPADDRESS, AgentAddress.MapToIPv4().GetAddressBytes());
                Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int(Generic));
                Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int(Specific));
                TrapSysUpTime.Encode(c);
            }
            else
            {
                Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int(RequestId));
                Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int(ErrorStatus));
                Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int(ErrorIndex));
            }
            IEnumerable<Vb> vbs = CarriesTrapHeader
                ? new[] { new Vb(SnmpConstants.SysUpTime, TrapSysUpTime), new Vb(SnmpConstants.TrapObjectId, TrapObjectID) }.Concat(VbList)
                : VbList;
            var list = new List<byte>();
            foreach (Vb vb in vbs)
            {
                var one = new List<byte>();
                vb.Oid.Encode(one);
                vb.Value.Encode(one);
                Ber.Tlv(list, SnmpConstants.SMI_SEQUENCE, one);
            }
            Ber.Tlv(c, SnmpConstants.SMI_SEQUENCE, list);
            Ber.Tlv(o, (byte)Type, c);
        }

        internal static Pdu Decode(BerReader r)
        {
            BerReader p = r.Next(out byte tag);
            if (!Enum.IsDefined(typeof(PduType), tag)) throw new FormatException($"Unknown PDU type 0x{tag:X2}");
            var pdu = new Pdu((PduType)tag);
            if (pdu.Type == PduType.V1Trap)
            {
                pdu.Enterprise = (Oid)Expect(p.Value(), SnmpConstants.SMI_OBJECTID);
                if (p.Next(out byte[] agent) != SnmpConstants.SMI_IPADDRESS || agent.Length != 4) throw new FormatException("Expected IpAddress");
                pdu.AgentAddress = new IPAddress(agent);
                pdu.Generic = checked((int)p.Integer());
                pdu.Specific = checked((int)p.Integer());
                pdu.TrapSysUpTime = (TimeTicks)Expect(p.Value(), SnmpConstants.SMI_TIMETICKS);
            }
            else
            {
                pdu.RequestId = checked((int)p.Integer());
                pdu.ErrorStatus = checked((int)p.Integer());
                pdu.ErrorIndex = checked((int)p.Integer());
            }
            BerReader list = p.Expect(SnmpConstants.SMI_SEQUENCE);
            while (list.More)
            {
                BerReader one = list.Expect(SnmpConstants.SMI_SEQUENCE);
                var oid = (Oid)Expect(one.Value(), SnmpConstants.SMI_OBJECTID);
                pdu.VbList.Add(oid, one.Value());
            }
            if (pdu.CarriesTrapHeader)
            {
                if (pdu.VbCount < 2 || pdu.VbList[0].Oid != SnmpConstants.SysUpTime || pdu.VbList[1].Oid != SnmpConstants.TrapObjectId)
                    throw new FormatException("Trap or inform lacks sysUpTime.0 and snmpTrapOID.0");
                pdu.TrapSysUpTime = (TimeTicks)Expect(pdu.VbList[0].Value, SnmpConstants.SMI_TIMETICKS);
                pdu.TrapObjectID = (Oid)Expect(pdu.VbList[1].Value, SnmpConstants.SMI_OBJECTID);
                pdu.VbList = new VbCollection(pdu.VbList.Skip(2));
            }
            return pdu;
        }

        private static AsnType Expect(AsnType v, byte type) =>
            v.Type == type ? v : throw new FormatException($"Expected {SnmpConstants.GetTypeName(type)}, found {SnmpConstants.GetTypeName(v.Type)}");

        public override string ToString()
        {
            string head = Type == PduType.V1Trap
                ? $"V1Trap enterprise {Enterprise} agent {AgentAddress} generic {Generic} specific {Specific} time {TrapSysUpTime}"
                : $"{Type} id {RequestId} status {ErrorStatus} index {ErrorIndex}" + (CarriesTrapHeader ? $" uptime {TrapSysUpTime} trap {TrapObjectID}" : "");
            return head + string.Concat(VbList.Select(vb => "; " + vb));
        }
    }
}
