' Handles the administrator-session messages for wallboards, reports, licensing, chat relays,
' agent permission replies and server settings. Most write handlers pass the change and its
' localOnly flag to an AdminTasks helper, then send a refreshed list through an _ALL response,
' while plain queries answer through the non-_ALL response. Chat and permission messages are
' routed to the logged-in agent or admin found by ID or name. The handlers share server-wide
' state: Licensing, ServerDataAdminTasks.MCCServerData, the logged-in agent list and the logged-in
' admin list. Almost every handler catches its exceptions and logs them through AdminTrace, so a
' failed request usually gets no reply.
Imports System.Data.Linq.SqlClient
Imports DevExpress.XtraScheduler.Localization
Imports Npgsql
Imports wellevex
Imports wellevex.DataFlow
Imports wellevex.EMail.Messages
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Serializer
Imports wellevex.Tickets
Imports wellevex.Tickets.Messages
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.ChatMessaging
Imports VellaTo.GeneralMessaging
Imports VellaTo.GeneralEnums
Imports VellaTo.ServerAdministration
Imports VellaTo.WallboardMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.AgentMessaging

Partial Public Class Administration
    Inherits GeneralDefinitions.Struct_Administrator
    Implements IHandleMessage



#Region "Wallboard Configurations"

    ''' <summary>
    ''' Deletes the configuration and then re-reads the whole list, so the list that is sent already
    ''' leaves out the deleted entry. localOnly is passed through unchanged; any effect it has is
    ''' decided in the admin-task layer.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_Wallboard_Configuration, ByVal localOnly As Boolean)
        Try
            WallboardConfigurationsAdminTasks.Delete_WallboardConfiguration(Message.ID, localOnly)
            ' Shares the Try with the delete, so if the delete throws, no refreshed list is sent
            ' and the error is only logged.
            Response_WallboardConfigurations_All(WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A read-only query that answers through Response_WallboardConfigurations, the non-_All
    ''' variant. The save and delete handlers use the _All variant instead.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Wallboard_Configurations)
        Try
            Response_WallboardConfigurations(WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Wallboard Displays"

    ''' <summary>
    ''' Uses the same read-only pattern as the configuration query: it fetches the current display
    ''' list and answers once.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Wallboard_Displays)
        Try
            Response_WallboardDisplays(WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves first and then re-reads the display list, so the list that is sent includes the saved
    ''' display.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Save_Wallboard_Display, ByVal localOnly As Boolean)
        Try
            WallboardDisplaysAdminTasks.Save_WallboardDisplay(Message.WallboardDisplay, localOnly)
            Response_WallboardDisplays_ALL(WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The delete happens before the list is read, so the refreshed list no longer contains
    ''' Message.ID. A failed delete skips the refresh.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_Wallboard_Display, ByVal localOnly As Boolean)
        Try
            WallboardDisplaysAdminTasks.Delete_WallboardDisplay(Message.ID, localOnly)
            Response_WallboardDisplays_ALL(WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Crystal Reports"

    ''' <summary>
    ''' Response_CrystalReports_ALL takes no list argument, unlike the wallboard responses, so this
    ''' handler fetches nothing itself after the save.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Save_CrystalReport, ByVal localOnly As Boolean)
        Try
            CrystalReportAdminTasks.Save_CrystalReport(Message.Report, localOnly)
            Response_CrystalReports_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by the whole Report object from the message, not by an ID, then triggers the same
    ''' _ALL refresh as a save.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_CrystalReport, ByVal localOnly As Boolean)
        Try
            CrystalReportAdminTasks.Delete_CrystalReport(Message.Report, localOnly)
            Response_CrystalReports_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Answers with the non-_ALL Crystal Reports response.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_CrystalReports)
        Try
            Response_CrystalReports()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Report Designs"

    ''' <summary>
    ''' Requests the full list of report designs for this session.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_ReportDesigns)
        Try
            Response_ReportDesigns()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requests a single design, chosen by the ID carried in the message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_ReportDesign)
        Try
            Response_ReportDesign(Message.ID)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The design is deleted by DesignID; this handler sends no list response afterwards.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_ReportDesign, ByVal localOnly As Boolean)
        Try
            ReportDesignAdminTasks.Delete_ReportDesign(Message.DesignID, localOnly)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Report Groups"

    ''' <summary>
    ''' Saves the report group and then sends the refreshed list through Response_Reports_ALL, in
    ''' the same save-then-refresh order as the other sections.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Save_Report, ByVal localonly As Boolean)
        Try
            ReportAdminTasks.Save_Report(Message.Report, localonly)
            Response_Reports_ALL()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the list of report groups and answers with the non-_ALL response.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Reports)
        Try
            Response_Reports()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a single report group, chosen by Message.ID.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Report)
        Try
            Response_Report(Message.ID)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a delete the refreshed list is broadcast to all admins, as after a save.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_Report, ByVal localOnly As Boolean)
        Try
            ' If Delete_Report throws, Response_Reports_ALL is skipped and the error is only
            ' logged.
            ReportAdminTasks.Delete_Report(Message.ReportID, localOnly)
            Response_Reports_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Licensing"

    ''' <summary>
    ''' The licensing answer is sent first. When the stored server type is Master, the replicator
    ''' listener is then started on every licensing query.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As MSG_Licensing)
        Try
            Response_Licensing()
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Master Then TCPListeners.StartReplicatorListener()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_DeleteLicense)
        Try
            ' The server type is re-derived and licensing is re-sent only when the result is
            ' DeletedSuccessfully. Any other result sends the client no reply.
            If Licensing.DeleteLicenseCode(message.Serial) = DeleteLicenseCodeResult.DeletedSuccessfully Then
                GlobalElements.UpdateServerType()
                Response_Licensing()
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the pay-per-use limits to this session only. Unlike Send_Limits_ALL, it does not check
    ''' that the licensing mode is PayPerUse.
    ''' </summary>
    Private Sub Send_Limits()
        Try
            If Licensing Is Nothing Then Exit Sub
            Dim answer As MSG_LicenseLimits = New MSG_LicenseLimits

            answer.Limits = Licensing.PayPerUseLicenseLimits

            SendMessage(answer)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Sends the limits to every admin through Admin_SendAll. It returns silently when there is no
    ''' Licensing object or the mode is anything other than PayPerUse, so callers can invoke it
    ''' after any licensing change.
    ''' </summary>
    Public Sub Send_Limits_ALL()
        Try
            If Licensing Is Nothing OrElse Licensing.LicensingState.Mode <> Mode.PayPerUse Then Exit Sub
            Dim answer As MSG_LicenseLimits = New MSG_LicenseLimits

            answer.Limits = Licensing.PayPerUseLicenseLimits

            SendMessagesToAll.Admin_SendAll(answer)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the new limits, sends them to all admins, and on a Standby server with a peer
    ''' connection forwards the unchanged message to that peer. Send_Limits_ALL catches its own
    ''' exceptions, so only a failure in SetPayPerUseLicenseLimits or in the forwarding reaches the
    ''' Catch below.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As MSG_LicenseLimits)
        Try
            If Licensing Is Nothing Then Exit Sub
            Licensing.SetPayPerUseLicenseLimits(message.Limits)
            Send_Limits_ALL()
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby AndAlso MasterStandby_PeerServer IsNot Nothing Then
                MasterStandby_PeerServer.Send_Message(message, True)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
            ' Only this handler reports a failure back to the requester, here with
            ' LicenseLimitSaveFailed.
            SendMessage(New MSG_Admin_Error() With {.ErrorType = AdminErrorType.LicenseLimitSaveFailed})
        End Try

    End Sub

    ''' <summary>
    ''' The add result is written into the incoming message, which is then echoed back.
    ''' UpdateServerType runs whatever the result, because a failed add can still leave the licence
    ''' set unchanged or changed.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As MSG_AddLicense)
        Try
            message.Result = Licensing.AddLicenseCode(message.LicenseCode)
            GlobalElements.UpdateServerType()
            SendMessage(message)
            ' Both AddedSuccessfully and ReAddedSuccessfully count as success. Every other result
            ' stops after the echo and the log head.
            If message.Result = AddLicenseCodeResult.AddedSuccessfully OrElse message.Result = AddLicenseCodeResult.ReAddedSuccessfully Then
                Response_Licensing_ALL()
                ' Each logged-in admin gets its own profile relations, keyed by that admin's Name
                ' rather than the requester's.
                For Each admin As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
                    admin.Response_AdministratorProfileRelations(admin.Name)
                Next
                ' Standby dispatcher clients get the new licensing data as well, through their own
                ' Response_Licensing.
                For Each dispatcher As StandbyDispatcherClient In StandbyDispatcherClient.Dispatchers.Values
                    dispatcher.Response_Licensing()
                Next
            End If
            ' Runs after every add attempt that did not throw, successful or not.
            SendLogFileHead()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as adding a licence code: the result goes into the message, the
    ''' server type is re-derived and the message is echoed.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As MSG_ApplyActivationKey)
        Try
            message.Result = Licensing.AddActivationKey(message.ActivationKeyAsJsonString)
            GlobalElements.UpdateServerType()
            SendMessage(message)
            If message.Result = ApplyActivationKeyResult.AddedSuccessfully Then
                ' The limits go out before the licensing broadcast. Send_Limits_ALL does nothing
                ' unless the new state is PayPerUse.
                Send_Limits_ALL()
                Response_Licensing_ALL()
            End If
            SendLogFileHead()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    Public Sub HandleMessage(ByVal message As MSG_GetActivationRequest)
        Try
            Dim result As Tuple(Of String, GetActivationRequestResult)

            ' A key-usage request always carries ServerType.Unknown, whatever server type the
            ' client sent.
            If message.Mode = Mode.KeyUsage Then
                result = Licensing.GetActivationRequestJsonString(message.Customer, message.Reason, message.Mode, message.RequestingUser, wellevex.LicensingFramework.ServerType.Unknown)
            Else
                result = Licensing.GetActivationRequestJsonString(message.Customer, message.Reason, message.Mode, message.RequestingUser, message.ServerType)
            End If

            ' Item1 is the request JSON and Item2 the result code. Both are sent back whatever the
            ' result, so the client decides how to handle a failure.
            SendMessage(New MSG_ActivationRequest() With {.ActivationRequest = result.Item1, .ActivationRequestResult = result.Item2})

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

#End Region


#Region "Chat"

    ''' <summary>
    ''' The recipient is the logged-in agent whose ID equals Message.Sender. If several match,
    ''' FirstOrDefault picks the first; if none match, the message is dropped without a log entry.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_SendManagerChatMessage)
        Try
            Dim agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.ID = Message.Sender Select ag).FirstOrDefault

            If agent Is Nothing Then
            Else
                agent.SendMessage(Message)
            End If

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Routed like the manager chat, but matched on Message.Supervisor, so the supervisor agent
    ''' receives the message unchanged.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_SendSupervisorChatMessage)
        Try
            Dim agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.ID = Message.Supervisor Select ag).FirstOrDefault

            If agent Is Nothing Then
            Else
                agent.SendMessage(Message)
            End If

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both ends are matched by name, not ID: the admin by Message.Manager and the agent by
    ''' Message.Sender. The two lookups are independent, so a missing admin does not stop the agent
    ''' from being notified.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_CloseManagerChat)
        Try
            Dim admin As Administration = (From ad In AdministrationAdminTasks.LoggedinAdmins.Values Where ad.Name = Message.Manager).FirstOrDefault
            If admin Is Nothing Then
            Else
                AgentTrace.Verbose("Response: CloseManagerChat ", admin, " Message: ", Message.Manager)
                admin.SendMessage(Message)
            End If
            Dim agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.Name = Message.Sender).FirstOrDefault
            If agent Is Nothing Then
            Else
                AgentTrace.Verbose("Response: CloseManagerChat ", agent, " Message: ", Message.Sender)
                agent.SendMessage(Message)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both parties are agents, matched by name. The variable is reused: the supervisor is notified
    ''' first, then the sender.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_CloseSupervisorChat)
        Try
            Dim agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.Name = Message.Supervisor).FirstOrDefault
            If agent Is Nothing Then
            Else
                AgentTrace.Verbose("Response: CloseSupervisorChat ", agent, " Message: ", Message.Supervisor)
                agent.SendMessage(Message)
            End If
            agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.Name = Message.Sender).FirstOrDefault
            If agent Is Nothing Then
            Else
                AgentTrace.Verbose("Response: CloseSupervisorChat ", agent, " Message: ", Message.Sender)
                agent.SendMessage(Message)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new MSG_CloseChat that carries only this session's Name as Manager, so no field of
    ''' the incoming message is copied. The loop has no Exit For, so every logged-in agent with a
    ''' matching ID is notified.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_CloseChat)
        Try
            For Each Agent As Agent In AgentAdminTasks.GetLoggedInAgents
                If Agent.ID = Message.AgentID Then
                    Dim msgToSend As New MSG_CloseChat
                    With msgToSend
                        .Manager = Name
                    End With
                    Agent.SendMessage(msgToSend)
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Agent Activities"

    ''' <summary>
    ''' Forwards the permission answer unchanged to the first agent with Message.AgentID. This
    ''' handler has no Try, so exceptions reach the caller instead of AdminTrace.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Activity_Permission)
        Dim Agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.ID = Message.AgentID Select ag).FirstOrDefault
        If Agent Is Nothing Then Exit Sub
        Agent.SendMessage(Message)
    End Sub

    ''' <summary>
    ''' Matches on Message.Agent.ID and stops at the first match. The agent builds its own answer
    ''' from the constraint reason and the activity.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Request_Activity_Permission)
        Try
            For Each Agent As Agent In AgentAdminTasks.GetLoggedInAgents
                If Agent.ID = Message.Agent.ID Then
                    Agent.Response_ActivityAllowed(Message.ConstraintReason, Message.Activity)
                    Exit For
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the activity request, but calls Response_WrapupPermitted with only the constraint
    ''' reason.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Request_Wrapup_Permission)
        Try
            For Each Agent As Agent In AgentAdminTasks.GetLoggedInAgents
                If Agent.ID = Message.Agent.ID Then
                    Agent.Response_WrapupPermitted(Message.ConstraintReason)
                    Exit For
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has the same forward-or-drop shape and lack of exception handling as the activity
    ''' permission.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Wrapup_Permission)
        Dim Agent As Agent = (From ag In AgentAdminTasks.GetLoggedInAgents Where ag.ID = Message.AgentID Select ag).FirstOrDefault
        If Agent Is Nothing Then Exit Sub
        Agent.SendMessage(Message)
    End Sub

    ''' <summary>
    ''' Forwards the logoff permission to the first agent whose ID equals Message.Agent.ID.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Logoff_Permission)
        Try
            For Each Agent As Agent In AgentAdminTasks.GetLoggedInAgents
                If Agent.ID = Message.Agent.ID Then
                    Agent.SendMessage(Message)
                    Exit For
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Server administration"

    Public Sub HandleMessage(ByVal Message As MSG_Request_Server_Time)
        Try
            ' Replies with ServerTime.Now, the server's clock rather than the client's.
            SendMessage(New MSG_ServerTime() With {.Time = ServerTime.Now})

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


    Public Sub HandleMessage(ByVal Message As MSG_SkillProfileRelations)
        Try
            ' Uses the admin name carried in the message, which may differ from this session's
            ' Name.
            Response_AdministratorProfileRelations(Message.AdminName)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_Unregister)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Unregister: ", Message.ID)
            ' Unregisters this session with the given reason and an empty second argument.
            ' Message.ID is only logged. The admin list is then sent to all admins so they drop
            ' this session.
            Unregister(Message.Reason, "")
            Response_Admins_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_ServerConfiguration)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ServerData")
            ' Counts are refreshed in the shared MCCServerData before replying. With 12 agents in
            ' the agent dictionary and 5 logged in, LoggedinUsers becomes 5 and PBXUsers becomes
            ' 12.
            ServerDataAdminTasks.MCCServerData.LoggedinUsers = AgentAdminTasks.GetLoggedInAgentCount
            ServerDataAdminTasks.MCCServerData.PBXUsers = AgentAdminTasks.GetAgentDict.Count
            Response_ServerData()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Save_ServerConfiguration, ByVal localOnly As Boolean)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: SaveServerData")
            ServerDataAdminTasks.Save_ServerData(Message.ServerData, localOnly)
            ' Only TriState.True counts as a match; any other HostsEqual outcome treats this host
            ' as not the standby.
            Dim bIsStandbyServer = HostsEqual(Message.ServerData.StandbyServer, My.Computer.Name) = TriState.True
            ' The branch uses Licensing.LicensingState.ServerType, not MCCServerData.ServerType as
            ' the licensing handlers do. A master detaches only when the saved master and standby
            ' names are the same host, for example master "A" and standby "A".
            If Licensing.LicensingState.ServerType = wellevex.ServerType.Master AndAlso bIsStandbyServer = False Then
                AdminTrace.Info(TraceHead, "Check if standby [", Message.ServerData.StandbyServer, "] must be detached from master [", Message.ServerData.MasterServer, "]")
                If HostsEqual(Message.ServerData.MasterServer, Message.ServerData.StandbyServer) = TriState.True Then
                    AdminTrace.Always(TraceHead, "Standby [", Message.ServerData.StandbyServer, "] and master [", Message.ServerData.MasterServer, "] are the same. Detach Standby from Master.")
                    DetachMasterStandbySystem()
                End If
            ElseIf Licensing.LicensingState.ServerType = wellevex.ServerType.Standby Then
                ' On a standby, identical master and standby hosts make the system standalone: the
                ' peer link is closed and PeerSystemIdentifier is cleared. Different hosts make it
                ' reconnect instead. The ?. calls skip both actions when no peer object exists.
                If HostsEqual(Message.ServerData.MasterServer, Message.ServerData.StandbyServer) = TriState.True Then
                    AdminTrace.Info(TraceHead, "System becomes standalone, Replication link between standby [", Message.ServerData.StandbyServer, "] and  master [", Message.ServerData.MasterServer, "] must be closed", " and PeerSystemIdentifier must be empty.")
                    MasterStandby_PeerServer?.Close()
                    Licensing.PeerSystemIdentifier = String.Empty

                Else
                    MasterStandby_PeerServer?.Connect(True)
                End If
            End If


        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region


End Class
