Imports SnmpSharpNet

''' <summary>Requests the agent cannot answer come back with an error status, not as an empty success; a GET answers every OID it asks for.</summary>
Partial Public Class SNMPAgentTests

    <Fact>
    Public Sub GetOfAnOIDOutsideTheAgentsTreeAnswersAnError()
        Dim Answer = Ask("1.3.6.1.4.1.40594.8.12.0", 816)
        Assert.Equal(816, Answer.Pdu.RequestId)
        Assert.Equal(5, Answer.Pdu.ErrorStatus)
        Assert.Equal(0, Answer.Pdu.VbCount)
    End Sub

    <Fact>
    Public Sub GetNextAnswersAnError()
        Dim Answer = Ask("1.3.6.1.4.1.40594.7.12.0", 817, PduType.GetNext)
        Assert.Equal(PduType.Response, Answer.Pdu.Type)
        Assert.Equal(5, Answer.Pdu.ErrorStatus)
    End Sub

    <Theory>
    <InlineData(GetType(SnmpV1Packet))>
    <InlineData(GetType(SnmpV2Packet))>
    Public Sub GetOfSeveralOIDsAnswersEachOfThem(PacketType As Type)
        Dim Request = CType(Activator.CreateInstance(PacketType), SnmpPacket)
        Request.Community.Set("public")
        Request.Pdu.Type = PduType.Get
        Request.Pdu.VbList.Add(New Oid("1.3.6.1.4.1.40594.7.12.0"), New Null)
        Request.Pdu.VbList.Add(New Oid("1.3.6.1.2.1.1.5.0"), New Null)
        Dim Bytes = Request.encode()
        Dim Received As Object = Activator.CreateInstance(PacketType)
        Received.decode(Bytes, Bytes.Length)
        Dim Answer As SnmpPacket = SNMPAnswer.CreateResponse(Received)
        Assert.Equal(0, Answer.Pdu.ErrorStatus)
        Assert.Equal({"1.3.6.1.4.1.40594.7.12.0=42", "1.3.6.1.2.1.1.5.0=" & Environment.MachineName},
                     Answer.Pdu.VbList.Select(Function(b) b.Oid.ToString & "=" & b.Value.ToString).ToArray)
    End Sub
End Class
