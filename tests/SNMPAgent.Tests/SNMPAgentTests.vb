Imports System.Net
Imports System.Net.Sockets
Imports SnmpSharpNet
Imports SNMPAgent

Public Class SNMPAgentTests

    Private Class Values : Implements IPerformanceIndicatorValues
        Public Function GetValue(ID As Integer) As Object Implements IPerformanceIndicatorValues.GetValue
            Return If(ID = 12, CObj(42), Nothing)
        End Function
        Public ReadOnly Property Count As Integer Implements IPerformanceIndicatorValues.Count
            Get
                Return 1
            End Get
        End Property
    End Class

    Public Sub New()
        OEMSettings.ProjectSpecifics.ProjectConstants.SNMPCustomerID = 7
        SNMPAnswer.IndicatorValues = New Values
        SNMPGeneral.ServerData = New VellaTo.GeneralDefinitions.Struct_ServerConfiguration With {.SNMPComunity = "public"}
    End Sub

    ''' <summary>Sends a v1 GET (or the given request type) through the wire format and decodes the answer.</summary>
    Private Function Ask(OID As String, RequestID As Integer, Optional Type As PduType = PduType.Get) As SnmpV1Packet
        Dim Request As New SnmpV1Packet
        Request.Community.Set("public")
        Request.Pdu.Type = Type
        Request.Pdu.RequestId = RequestID
        Request.Pdu.VbList.Add(New Oid(OID), New Null)
        Dim Bytes = Request.encode()
        Dim Received As New SnmpV1Packet
        Received.decode(Bytes, Bytes.Length)
        Bytes = SNMPAnswer.CreateResponse(Received).encode()
        Dim Answer As New SnmpV1Packet
        Answer.decode(Bytes, Bytes.Length)
        Return Answer
    End Function

    <Fact>
    Public Sub GetAnswersTheIndicatorValue()
        Dim Answer = Ask("1.3.6.1.4.1.40594.7.12.0", 4711)
        Assert.Equal(PduType.Response, Answer.Pdu.Type)
        Assert.Equal(4711, Answer.Pdu.RequestId)
        Assert.Equal(0, Answer.Pdu.ErrorStatus)
        Assert.Equal("1.3.6.1.4.1.40594.7.12.0", Answer.Pdu.VbList(0).Oid.ToString)
        Assert.Equal(42UI, DirectCast(Answer.Pdu.VbList(0).Value, UInteger32).Value)
    End Sub

    <Fact>
    Public Sub GetOfUnknownIndicatorAnswersNoSuchName()
        Dim Answer = Ask("1.3.6.1.4.1.40594.7.99.0", 815)
        Assert.Equal(815, Answer.Pdu.RequestId)
        Assert.Equal(2, Answer.Pdu.ErrorStatus)
        Assert.Equal(0, Answer.Pdu.VbCount)
    End Sub

    <Fact>
    Public Sub TrapsReachTheManager()
        Using Manager As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Manager.Client.ReceiveTimeout = 5000
            Dim Port = CType(Manager.Client.LocalEndPoint, IPEndPoint).Port
            Dim Severity As New VellaTo.AlarmSystem.Severity With {.Severity = 3, .Name = "Critical"}
            SNMP.SNMPTraps.LocalIP = IPAddress.Loopback
            Dim From As IPEndPoint = Nothing

            SNMP.SNMPTraps.SendSNMPV1Trap("Waiting", 42, 7UI, 12, Severity, "traps", IPAddress.Loopback, Port, TimeSpan.FromSeconds(90))
            Dim Bytes = Manager.Receive(From)
            Assert.Equal(SnmpVersion.Ver1, SnmpPacket.GetProtocolVersion(Bytes, Bytes.Length))
            Dim V1 As New SnmpV1Packet
            V1.decode(Bytes, Bytes.Length)
            Assert.Equal("traps", V1.Community.ToString)
            Assert.Equal(PduType.V1Trap, V1.Pdu.Type)
            Assert.Equal("1.3.6.1.4.1.40594.7", V1.Pdu.Enterprise.ToString)
            Assert.Equal("127.0.0.1", V1.Pdu.AgentAddress.ToString)
            Assert.Equal(6, V1.Pdu.Generic)
            Assert.Equal(12, V1.Pdu.Specific)
            Assert.Equal(9000UI, V1.Pdu.TrapSysUpTime.Value)
            Assert.Equal({"1.3.6.1.4.1.40594.7.12.0=42", "1.3.6.1.4.1.40594.7.12.1=Waiting", "1.3.6.1.4.1.40594.7.12.2=3", "1.3.6.1.4.1.40594.7.12.3=Critical"},
                         V1.Pdu.VbList.Select(Function(b) b.Oid.ToString & "=" & b.Value.ToString).ToArray)

            SNMP.SNMPTraps.SendSNMPV2Trap("Waiting", Nothing, 7UI, 12, Severity, "traps", IPAddress.Loopback, Port, TimeSpan.FromSeconds(90))
            Bytes = Manager.Receive(From)
            Dim V2 As New SnmpV2Packet
            V2.decode(Bytes, Bytes.Length)
            Assert.Equal(PduType.V2Trap, V2.Pdu.Type)
            Assert.Equal(9000UI, V2.Pdu.TrapSysUpTime.Value)
            Assert.Equal("1.3.6.1.4.1.40594.7.0.12", V2.Pdu.TrapObjectID.ToString)
            Assert.Equal("1.3.6.1.4.1.40594.7.12.1", V2.Pdu.VbList(0).Oid.ToString)
            Assert.Equal(3, V2.Pdu.VbCount)
        End Using
    End Sub

End Class
