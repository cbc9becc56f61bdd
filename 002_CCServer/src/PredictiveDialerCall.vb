''' <summary>
''' Outbound call placed for a power dialer session: construction copies the session's customer data
''' into attached data, marks the call force-fed and registered, and announces it to all listeners.
''' CreateDialerStatistics turns the call's line timings into one statistics record and hands it to
''' three consumers.
''' </summary>
Public Class PredictiveDialerCall
    Inherits OutboundCall


    Public Sub New(ByVal PhoneCallID As String, ByVal Mode As VellaTo.ConversationType, ByVal MyGUID As String, ByVal MyCampaign As Campaign, ByVal MyLanguage As VellaTo.GeneralDefinitions.Struct_Language, ByVal StartState As VellaTo.GeneralEnums.ConversationState, ByVal PowerDialerSessionHandler As PowerDialerSession)
        MyBase.New(PhoneCallID, Mode, MyGUID, MyCampaign, MyLanguage, StartState)
        PowerDialerSession = PowerDialerSessionHandler

        ' Without customer data the call still registers, only without attached data.
        If PowerDialerSessionHandler.CustomerData IsNot Nothing Then
            InitAttachedData(PowerDialerSessionHandler.CustomerData)
        Else
            Trace.Info("CustomerData: -. Can't init AttachedData.")
        End If
        ForceFeed = True
        IsRegistered = True
        ' Sent last, so listeners see the call with its session, attached data and flags already
        ' set.
        SendMessagesToAll.SendAll_ConversationRegisterMessage(Me)

    End Sub

#Region "Общие процедуры"

    Public Overrides Sub CreateDialerStatistics(ByVal PhoneClass As ContactClass)
        Try
            Trace.Info("Create statistics for predictive dialer call with GUID ", ID, ", ", PhoneClass, ", C Dialing ", CustomerLine_DialTime, ", C Alerting ", CustomerLine_AlertingTime, ", C Conversation ", CustomerLine_ConversationTime, ", A Conversation ", AgentLine_ConversationTime)

            If PhoneClass IsNot Nothing Then

                Dim stats As PredictiveDialerCallStatistics = New PredictiveDialerCallStatistics
                With stats
                    .GUID = ID
                    .CampaignID = Campaign.ID
                    .PhoneClassID = PhoneClass.ID
                    .CustomerLine_DialTime = CustomerLine_DialTime
                    .CustomerLine_AlertingTime = CustomerLine_AlertingTime
                    .CustomerLine_ConversationTime = CustomerLine_ConversationTime
                    .AgentLine_ConversationTime = AgentLine_ConversationTime
                    ' A call with no agent is recorded with agent ID 0.
                    .AgentID = If(Agent IsNot Nothing, Agent.ID, 0L)
                End With

                ' The same record goes to agent admin, phone class and global distributions in
                ' this order; an exception in one skips the rest and is only traced.
                AgentAdminTasks.PredictiveDialerStatistics.Create(stats)
                PhoneClass.CreatePredictiveDialerStatistics(stats)
                GlobalDistributions.CreatePredictiveDialerStatistics(stats)

            Else
                Trace.Info("Can't create predictive dialer statistics")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

End Class
