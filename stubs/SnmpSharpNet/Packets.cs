// Stands in for SnmpSharpNet's SNMP messages: v1 and v2c community messages (RFC 1157, 1901), v3 shell, type names.
using System;
using System.Collections.Generic;

namespace SnmpSharpNet
{
    public enum SnmpVersion { Ver1 = 0, Ver2 = 1, Ver3 = 3 }

    public static class SnmpConstants
    {
        public const byte SMI_INTEGER = 0x02, SMI_STRING = 0x04, SMI_NULL = 0x05, SMI_OBJECTID = 0x06, SMI_SEQUENCE = 0x30,
            SMI_IPADDRESS = 0x40, SMI_COUNTER32 = 0x41, SMI_GAUGE32 = 0x42, SMI_UNSIGNED32 = 0x42, SMI_TIMETICKS = 0x43;

        /// <summary>sysUpTime.0 and snmpTrapOID.0 (RFC 3418).</summary>
        public static readonly Oid SysUpTime = new Oid("1.3.6.1.2.1.1.3.0");
        public static readonly Oid TrapObjectId = new Oid("1.3.6.1.6.3.1.1.4.1.0");

        public static string GetTypeName(byte type)
        {
            switch (type)
            {
                case SMI_INTEGER: return "Integer32";
                case SMI_STRING: return "OctetString";
                case SMI_NULL: return "Null";
                case SMI_OBJECTID: return "ObjectId";
                case SMI_SEQUENCE: return "Sequence";
                case SMI_IPADDRESS: return "IPAddress";
                case SMI_COUNTER32: return "Counter32";
                case SMI_GAUGE32: return "Gauge32";
                case SMI_TIMETICKS: return "TimeTicks";
                default: return "Unknown";
            }
        }
    }

    /// <summary>Message ::= SEQUENCE { version INTEGER, community OCTET STRING, data PDU }.</summary>
    public abstract class SnmpPacket
    {
        public SnmpVersion Version { get; }
        public OctetString Community { get; } = new OctetString();
        public Pdu Pdu { get; } = new Pdu();

        protected SnmpPacket(SnmpVersion version) { Version = version; }

        public byte[] encode()
        {
            var c = new List<byte>();
            Ber.Tlv(c, SnmpConstants.SMI_INTEGER, Ber.Int((int)Version));
            Community.Encode(c);
            Pdu.Encode(c);
            var o = new List<byte>();
            Ber.Tlv(o, SnmpConstants.SMI_SEQUENCE, c);
            return o.ToArray();
        }

        /// <summary>Reads a message of this packet's version from the first <paramref name="length"/> bytes.</summary>
        public int decode(byte[] buf, int length)
        {
            BerReader m = new BerReader(buf, 0, length).Expect(SnmpConstants.SMI_SEQUENCE);
            long version = m.Integer();
            if (version != (int)Version) throw new FormatException($"SNMP version {version} where {Version} was expected");
            if (m.Next(out byte[] community) != SnmpConstants.SMI_STRING) throw new FormatException("Expected community string");
            Pdu decoded = Pdu.Decode(m);
            if (m.More) throw new FormatException("Data after the PDU");
            Community.Set(System.Text.Encoding.UTF8.GetString(community));
            Pdu.Set(decoded);
            return length;
        }

        /// <summary>The version field of a message, without decoding the rest.</summary>
        public static SnmpVersion GetProtocolVersion(byte[] buf, int length)
        {
            long v = new BerReader(buf, 0, length).Expect(SnmpConstants.SMI_SEQUENCE).Integer();
            if (!Enum.IsDefined(typeof(SnmpVersion), (int)v)) throw new FormatException("Unknown SNMP version " + v);
            return (SnmpVersion)v;
        }

        public override string ToString() => $"SNMP {Version} community '{Community}' {Pdu}";
    }

    public class SnmpV1Packet : SnmpPacket
    {
        public SnmpV1Packet() : base(SnmpVersion.Ver1) { }
    }

    public class SnmpV2Packet : SnmpPacket
    {
        public SnmpV2Packet() : base(SnmpVersion.Ver2) { }

        /// <summary>The Response to an Inform: same request-id, no error, the same bindings (RFC 3416 4.2.7).</summary>
        public SnmpV2Packet BuildInformResponse()
        {
            if (Pdu.Type != PduType.Inform) throw new InvalidOperationException("Not an Inform");
            var response = new SnmpV2Packet();
            response.Community.Set(Community.ToString());
            response.Pdu.Type = PduType.Response;
            response.Pdu.RequestId = Pdu.RequestId;
            var list = new VbCollection { new Vb(SnmpConstants.SysUpTime, Pdu.TrapSysUpTime), new Vb(SnmpConstants.TrapObjectId, Pdu.TrapObjectID) };
            foreach (Vb vb in Pdu.VbList) list.Add(vb);
            response.Pdu.SetVbList(list);
            return response;
        }
    }

    /// <summary>SNMPv3 is not coded here: the agent builds v3 PDUs but answers none.</summary>
    public class SnmpV3Packet
    {
        public class UserSecurityModel { public OctetString SecurityName { get; } = new OctetString(); }
        public UserSecurityModel USM { get; } = new UserSecurityModel();
        public Pdu Pdu { get; } = new Pdu();
        public override string ToString() => $"SNMP Ver3 user '{USM.SecurityName}' {Pdu}";
    }
}
