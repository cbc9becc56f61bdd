' Logs an agent off and tears down their server-side session, holding the agent's RegisterLock for
' the whole sequence. The login flag is checked and cleared under the global agents lock, so a
' repeated call returns early. It then stops alerting timers and releases booked licenses. It
' leaves campaigns and ACDs, ends activity and wrapup, records the session, detaches from
' conversations and sends logoff responses. Finally it closes the TCP connection and clears agent
' data.
#Region " Imports "

Imports System.Collections.Concurrent
Imports CCServer.AgentAdminTasks.CommandSender
Imports DotNetty.Common.Utilities
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.TCP
Imports wellevex.Tickets
Imports wellevex.Tickets.Data
Imports wellevex.Tickets.Data.Enums
Imports wellevex.Tickets.Messages
Imports IpPbx.CLMgrLib
Imports Microsoft.Extensions.Logging
Imports myCC.SharedClasses
Imports myCC.SharedClasses.Campaigns
Imports myCC.SharedClasses.Messages
Imports myCC.SharedClasses.Statistics
Imports myCC.SharedClasses.WorkflowModel.Catalog
Imports myCC.SharedClasses.WorkflowModel.Entity
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GCResources
Imports Reporting
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging.Encryption

#End Region

Partial Class Agent
    Inherits VellaTo.GeneralDefinitions.Struct_Agent

#Region " Private and public variables "

#End Region

#Region " Public functions "

    Public Overloads Sub Unregister(reason As UnregisterReason, activator As ActionActivator)



        SyncLock RegisterLock
            ' The global agents lock is held only while the login flag is tested and cleared,
            ' while RegisterLock stays held through the whole teardown.
            SyncLock AgentAdminTasks.AgentsLock 'will later change to performance issue

                ' A second Unregister finds Login already False and does nothing, so the teardown
                ' runs once per login.
                If Not Login Then
                    Exit Sub
                End If
                LoginDeviceIPAddress = String.Empty
                Login = False
            End SyncLock

            Trace.Info("REALUNREGISTER: ", Name, " Reason: " & reason.ToString & " Activator: " & activator.ToString & ". Remaining Agents: " & AgentAdminTasks.GetLoggedInAgentCount)
            ' Each stage has its own Try, so a failure in one is only traced and the later stages
            ' still run.
            Try
                Me.Profiles.Clear()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            ' Only lines that are AgentLine instances can carry an alerting timer; other line
            ' types are skipped.
            For Each line In Me.Lines.Values
                If TypeOf line Is AgentLine Then
                    Dim agentLine As AgentLine = CType(line, AgentLine)

                    If agentLine.AlertingTimer IsNot Nothing Then
                        agentLine.AlertingTimer.Stop()
                    End If

                End If

            Next
            ReleaseAllBookedLicenses()

            Try
                Trace.Info("UNREGISTER: ", Name, ". Remaining Agents ", AgentAdminTasks.GetLoggedInAgentCount)

                RemoveMeFromCampaigns()
                RemoveMeFromACDs()
                ' Taken once so StopActivity and the session record share the same end time.
                Dim timeOfLogoff As DateTime = ServerTime.Now
                If Activity Then
                    StopActivity(activator, timeOfLogoff)
                End If
                ' Wrapup is read with ByAgent but cleared with the caller's activator.
                If Me.Wrapup(ActionActivator.ByAgent, Nothing) Then
                    Me.Wrapup(activator, Nothing) = False
                End If
                ' A server-initiated logoff also records LastMissedConversation.
                If activator = ActionActivator.ByServer Then
                    GlobalElements.ActionWriter.WriteAgentAction(New AgentAction(Me, AgentActionType.Logon, activator, Me.LoginTime, timeOfLogoff, LastMissedConversation))
                Else
                    GlobalElements.ActionWriter.WriteAgentAction(New AgentAction(Me, AgentActionType.Logon, activator, Me.LoginTime, timeOfLogoff))
                End If

                RemoveMeAsResponsibleAgentFromInboundConversations()
                RemoveMeAsAssignedAgentFromConversations()
                Response_Agent_Logoff_All(reason, activator)
                Response_Agent_Logoff(reason, activator)
                ' Reset only after the session record above has used LoginTime.
                Me.LoginTime = DateTime.MinValue
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Try
                StopTimers()
                CloseTCPConnection()
                TCPConnection = Nothing
                IndicatorEvaluatorAdminTasks.AgentEvaluators.RemoveSource(Key)

                ClearData()
                SetNipoChannelHandler(Nothing)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End SyncLock

    End Sub

#End Region


End Class
