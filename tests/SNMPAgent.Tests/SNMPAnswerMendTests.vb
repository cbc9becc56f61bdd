Imports SnmpSharpNet

''' <summary>Requests the agent cannot answer come back with an error status, not as an empty success.</summary>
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
End Class
