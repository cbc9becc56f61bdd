Imports CCServer

''' <summary>The agent's tracking: old tracking rows converted into AgentTrackingDetails.</summary>
Partial Public Class ServerTests

    ''' <summary>An agent action row carrying a call ID (a pause after a call) is converted, not dropped with the call's rows.</summary>
    <Fact>
    Public Sub AnOldPauseRowOfACallIsConvertedIntoTheTrackingDetails()
        _db.StandIn.Execute(_db.Database, "INSERT INTO OLDReportAgentTracking (AgentID, AgentName, Action, CallID, Start, Stop, EventStarted) VALUES (4717, 'Frank', 'Pause', '18', '2024-01-01 10:00:00', '2024-01-01 10:01:00', 1)")
        Call New AgentTrackingStatementCreator(False).ConvertAgentTrackingData()
        Dim rows As String() = Nothing
        For attempt = 1 To 50
            rows = _db.Rows("SELECT ConversationID FROM AgentTrackingDetails WHERE AgentID = 4717 AND Action = 'Pause'")
            If rows.Length > 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"18"}, rows)
    End Sub
End Class
