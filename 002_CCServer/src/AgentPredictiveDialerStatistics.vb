''' <summary>
''' Keeps, per agent ID, frequency distributions of predictive dialer conversation times, recorded
''' per campaign. The default property creates an agent's entry on first access under a lock, Create
''' feeds finished call statistics into it, and TraceEventCount logs each agent's event count for
''' one campaign.
''' </summary>
Public Class AgentPredictiveDialerDistributions
    Public OutConversationTime As New FrequencyDistributions
End Class

''' <summary>
''' Storage for Agent predictive dialer call statistcis
''' </summary>
Public Class AgentPredictiveDialerStatistics
    Public PredictiveDialerDistributions As New Dictionary(Of Int64, AgentPredictiveDialerDistributions)
    ''' <summary>
    ''' Guards the check-then-add in the default property and the enumeration in TraceEventCount.
    ''' </summary>
    Private AddElementToDictionaryLock As New Object
    ''' <summary>
    ''' Erzeugt neue Statistikdaten.
    ''' </summary>
    Default Public ReadOnly Property ConversationTime(AgentID As Long) As FrequencyDistributions
        Get
            SyncLock AddElementToDictionaryLock
                If Not PredictiveDialerDistributions.ContainsKey(AgentID) Then
                    PredictiveDialerDistributions.Add(AgentID, New AgentPredictiveDialerDistributions)
                End If
                Return PredictiveDialerDistributions(AgentID).OutConversationTime
            End SyncLock
        End Get
    End Property


    Public Sub Create(PredictiveDialerStatistics As PredictiveDialerCallStatistics)
        Try
            With PredictiveDialerStatistics
                ' Only calls with a positive agent-line time and a non-zero agent ID are recorded;
                ' the stored value is the customer-line time in seconds, under the campaign ID.
                If .AgentLine_ConversationTime > TimeSpan.Zero AndAlso .AgentID <> 0 Then _
                    Me.ConversationTime(.AgentID).Add(.CampaignID, .CustomerLine_ConversationTime.TotalSeconds)
            End With
        Catch ex As Exception
            ' If the power dialer trace itself fails, the error goes to the agent trace instead.
            Try
                GlobalElements.PowerDialerTrace.Error("Can't create predictive dialer statistics for Agent with id ", PredictiveDialerStatistics.AgentID, ex)
            Catch ex1 As Exception
                GlobalElements.AgentTrace.Error(ex1)
            End Try
        End Try
    End Sub

    Public Sub TraceEventCount(CampaignID As Integer)
        Const signature = "Agent talktime histogramm eventcount for campaign with id "
        Dim message As String = signature + CampaignID.ToString + " : "
        SyncLock AddElementToDictionaryLock
            For Each KeyValuePair In PredictiveDialerDistributions
                message = message & "(" & KeyValuePair.Key & "," & KeyValuePair.Value.OutConversationTime.NumberOfEvents(CampaignID).ToString & "), "
            Next
        End SyncLock
        GlobalElements.PowerDialerTrace.Info(message)
    End Sub

End Class
