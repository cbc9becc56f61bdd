' Handles administrative request messages for skill VIPs, phone filters, phone classes,
' skill-phone filters, skill groups, language groups, agent profile groups and agents. Each
' handler writes the request to the admin trace and hands the lookup or change to the matching
' AdminTasks module. Read requests answer through SendMessage or a Response_ method. Save and
' delete requests run the change first and then a Response_*_ALL method or
' SendMessagesToAll.Admin_SendAll, so the list that goes out already contains the change. The
' localOnly flag is passed to the task modules as received, and only the greeting-file handler
' reads it directly, to decide on peer replication. Each public handler wraps its work in
' Try/Catch and logs failures to the admin trace instead of rethrowing them.
Imports VellaTo.CommandLineArguments
Imports VellaTo.GeneralDefinitions
Imports VellaTo.LanguageMessaging

Partial Public Class Administration
    Inherits Struct_Administrator
    Implements wellevex.Messaging.IHandleMessage

#Region "SkillVIPs Administration"
    ''' <summary>
    ''' Deletes the skill VIP given in the message and then reports the skill VIP list again;
    ''' localOnly goes to the task module unchanged.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.VIPMessaging.MSG_Delete_SkillVIP, localOnly As Boolean)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteSkillVIP: ", Message.SkillVIP.RegExpression)

            SkillVIPsAdminTasks.Delete_SkillVIP(Message.SkillVIP, localOnly)
            ' Runs after the delete, so whatever it reports already leaves out the removed entry.
            Response_SkillVIPs_ALL()
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub

#End Region

#Region "Phones Administration"
    ''' <summary>
    ''' Only the message type matters here: nothing is read from the request, and the reply comes
    ''' entirely from Response_Phones.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_ConversationClassFilters)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllPhones")
            Response_Phones()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the conversation class filter carried by the message and then reports all phones
    ''' again.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Save_ConversationClassFilter, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SavePhone: ", Message.ConversationClassFilter.Name)

            ' The save must finish before the report on the next line, or that report would still
            ' show the old filter.
            ConversationClassAdminTasks.Save_ConversationClass(Message.ConversationClassFilter, localOnly)
            Response_Phones_ALL()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the conversation class filter named in the message, then reports the phone list
    ''' again.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClassFilter, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeletePhone: ", Message.ConversationClassFilter.Name)

            ConversationClassAdminTasks.Delete_ConversationClass(Message.ConversationClassFilter, localOnly)
            Response_Phones_ALL()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Answers a request for all phone classes; like the phones request, it reads nothing from the
    ''' message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_ConversationClasses)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllPhoneClasses")
            Response_PhoneClasses()
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the conversation class through the phone-class task module, then reports all phone
    ''' classes again.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Save_ConversationClass, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SavePhoneClass: ", Message.ConversationClass.Name)

            PhoneClassAdminTasks.Save_PhoneClass(Message.ConversationClass, localOnly)
            Response_PhoneClasses_ALL()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the conversation class and reports again; if the delete throws, the report is
    ''' skipped and the error is traced.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClass, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeletePhoneClass: ", Message.ConversationClass.Name)

            PhoneClassAdminTasks.Delete_PhoneClass(Message.ConversationClass, localOnly)
            Response_PhoneClasses_ALL()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
#End Region

#Region "SkillPhones Administration"
    ''' <summary>
    ''' Unlike the plain phones request, this reply is scoped by the ConversationClassFilter that
    ''' the message carries.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_SkillConversationClassFilters)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllSkillPhones")
            Response_SkillPhones(Message.ConversationClassFilter)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves one skill-to-filter entry and then reports again for the parent filter.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Save_SkillConversationClassFilter, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SaveSkillPhone: ", Message.SkillConversationClassFilter.RegExpression)

            SkillPhonesAdminTasks.Save_SkillPhone(Message.SkillConversationClassFilter, localOnly)
            ' The report is keyed by the message's ConversationClassFilter, not by the saved
            ' SkillConversationClassFilter, so the client gets the full list for that filter.
            Response_SkillPhones_All(Message.ConversationClassFilter)

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes one skill-to-filter entry and reports again for the same parent filter as the save
    ''' handler.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.ConversationClassMessaging.MSG_Delete_SkillConversationClassFilter, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteSkillPhone: ", Message.SkillConversationClassFilter.RegExpression)

            SkillPhonesAdminTasks.Delete_SkillPhone(Message.SkillConversationClassFilter, localOnly)
            Response_SkillPhones_All(Message.ConversationClassFilter)

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
#End Region

#Region "SkillGroups Administration"
    ''' <summary>
    ''' Builds a new MSG_All_SkillGroups holding the current group dictionary and sends it only to
    ''' the requesting client.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.SkillMessaging.MSG_All_SkillGroups)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllSkillGroups")
            SendMessage(New VellaTo.SkillMessaging.MSG_All_SkillGroups With {.SkillGroups = SkillGroupAdminTasks.getSkillGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves a skill group together with its agent assignment, then broadcasts the updated group
    ''' dictionary to all admin clients.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.SkillMessaging.MSG_Save_SkillGroup, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SaveSkillGroup: ", Message.SkillGroup.Name)

            ' A missing agent dictionary becomes an empty one, so Save_SkillGroup never receives
            ' Nothing for its agents argument.
            If Message.Agents Is Nothing Then
                SkillGroupAdminTasks.Save_SkillGroup(Message.SkillGroup, New Dictionary(Of Long, Struct_Agent)(), localOnly)
            Else
                SkillGroupAdminTasks.Save_SkillGroup(Message.SkillGroup, Message.Agents, localOnly)
            End If
            ' The dictionary is read again after the save, so the broadcast carries the new state
            ' to every admin client, not only to the sender.
            SendMessagesToAll.Admin_SendAll(New VellaTo.SkillMessaging.MSG_All_SkillGroups With {.SkillGroups = SkillGroupAdminTasks.getSkillGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the skill group and then broadcasts the rebuilt dictionary, the same way as the save
    ''' handler.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.SkillMessaging.MSG_Delete_SkillGroup, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteSkillGroup: ", Message.SkillGroup.Name)

            SkillGroupAdminTasks.Delete_SkillGroup(Message.SkillGroup, localOnly)
            SendMessagesToAll.Admin_SendAll(New VellaTo.SkillMessaging.MSG_All_SkillGroups With {.SkillGroups = SkillGroupAdminTasks.getSkillGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
#End Region

#Region "LanguageGroups Administration"
    ''' <summary>
    ''' Answers the requesting client with a new MSG_LanguageGroups filled from the current language
    ''' group dictionary.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.LanguageMessaging.MSG_LanguageGroups)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllLanguageGroups")
            SendMessage(New VellaTo.LanguageMessaging.MSG_LanguageGroups With {.LanguageGroups = LanguageGroupAdminTasks.getLanguageGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves a language group and its agents, then broadcasts the refreshed language group
    ''' dictionary to all admin clients.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Save_LanguageGroup, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SaveLanguageGroup: ", Message.LanguageGroup.Name)

            ' As with skill groups, Nothing for Agents is replaced by an empty dictionary before
            ' the save.
            If Message.Agents Is Nothing Then
                LanguageGroupAdminTasks.Save_LanguageGroup(Message.LanguageGroup, New Dictionary(Of Long, Struct_Agent)(), localOnly)
            Else
                LanguageGroupAdminTasks.Save_LanguageGroup(Message.LanguageGroup, Message.Agents, localOnly)
            End If
            SendMessagesToAll.Admin_SendAll(New VellaTo.LanguageMessaging.MSG_LanguageGroups With {.LanguageGroups = LanguageGroupAdminTasks.getLanguageGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the language group and sends every admin client the dictionary as it stands after
    ''' the delete.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Delete_LanguageGroup, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteLanguageGroup: ", Message.LanguageGroup.Name)

            LanguageGroupAdminTasks.Delete_LanguageGroup(Message.LanguageGroup, localOnly)
            SendMessagesToAll.Admin_SendAll(New VellaTo.LanguageMessaging.MSG_LanguageGroups With {.LanguageGroups = LanguageGroupAdminTasks.getLanguageGroupDictionary()})
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
#End Region

#Region "AgentProfiles Administration"
    ''' <summary>
    ''' Writes no trace line, unlike the other save handlers.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Save_UserProfileGroup, localOnly As Boolean)
        Try
            ' The save and the following report run on a task, so this handler returns before
            ' either has finished. Inside the task the report still follows the save, and the
            ' Catch here only covers starting the task.
            Task.Factory.StartNew(Sub()
                                      UserProfileGroupAdminTasks.Save_UserProfileGroup(Message.Profile, localOnly)
                                      Response_AgentProfiles_All()
                                  End Sub)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes by the ID in the message and runs synchronously, unlike the profile save above.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup, localOnly As Boolean)
        Try

            UserProfileGroupAdminTasks.Delete_UserProfileGroup(Message.ID, localOnly)
            Response_AgentProfiles_All()

        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes no trace line and passes the request straight to Response_AgentProfiles.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_AgentProfileGroups)
        Try
            Response_AgentProfiles()
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try

    End Sub
#End Region

#Region "Agent Administration"
    ''' <summary>
    ''' Answers a request for all agents with Response_Agents.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agents)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AllAgents")
            Response_Agents()
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Answers a request for one agent, using the AgentID from the message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Request_Agent)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: Agent: ", Message.AgentID)
            Response_Agent(Message.AgentID)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the greeting audio files of one agent to the requesting client.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles)
        Try
            ' The reply is built first with the requested ID, so the client gets an answer even
            ' for an unknown agent, just with no files added.
            Dim Message_FileAudios As New VellaTo.AgentMessaging.MSG_Agent_GreetingFiles With {.ID = Message.ID}
            If AgentAdminTasks.GetAgentIDs.Contains(Message.ID) Then
                Dim TmpAgent As Agent = AgentAdminTasks.GetAgent(Message.ID)

                ' The loaded files are also stored on the agent object. Each one then goes into
                ' the reply through CloneWithoutAudioData, not as stored.
                TmpAgent.GreetingAudioFiles = AgentAdminTasks.GetAudioFiles(Message.ID)
                If TmpAgent.GreetingAudioFiles IsNot Nothing Then
                    For Each AudioFile As AudioFile In TmpAgent.GreetingAudioFiles
                        Message_FileAudios.InboundGreetingAudioFiles.Add(AudioFile.CloneWithoutAudioData)
                    Next
                End If

            End If
            'Send agent greeting file to the requesting client
            SendMessage(Message_FileAudios)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the agent's inbound greeting files and forwards the same message to the master/standby
    ''' peer when there is one.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_GreetingFiles, localOnly As Boolean)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AgentGreeting: ", Message.ID)

            AgentAdminTasks.SaveAudioFiles(Message.ID, Message.InboundGreetingAudioFiles)

            ' The forward happens only when a peer exists and localOnly is False. A message
            ' handled with localOnly = True is saved here but not passed on.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso localOnly = False Then
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Message)
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds or updates one agent, reports it again, and refreshes the agent's live session if the
    ''' agent is logged in.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Save_Agent, localOnly As Boolean)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: SaveAgent: ", Message.Agent.Name)

            ' ForceSkillLanguageChange is passed through from the message as received.
            AgentAdminTasks.AddOrUpdateAgent(Message.Agent, Message.ForceSkillLanguageChange, localOnly)

            Response_Agent_ALL(Message.Agent.ID)

            ' The ID check comes first, and the lookup result is still tested for Nothing before
            ' Response_Agent_All is called on the session.
            If AgentAdminTasks.GetLoggedInAgentIDs.Contains(Message.Agent.ID) Then
                Dim loggedinAgent As Agent = AgentAdminTasks.GetLoggedinAgent(Message.Agent.ID)
                If loggedinAgent IsNot Nothing Then
                    loggedinAgent.Response_Agent_All()
                End If
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves a whole dictionary of agents in one step. A message with no dictionary only writes the
    ''' "-" trace line and sends no report.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Save_AgentDict, localOnly As Boolean)
        Try
            If Message.Agents IsNot Nothing Then
                GlobalElements.AdminTrace.Verbose(TraceHead, "Received MSG_Save_AgentDict: ", Message.Agents.Count)
                AgentAdminTasks.SaveAgents(Message.Agents, localOnly)
                Response_Agents_ALL()

                ' The known-number cache is refreshed only on this bulk path, after the save and
                ' the report. The single-agent save above does not do it.
                AgentAdminTasks.UpdateKnownNumberCache()
            Else
                GlobalElements.AdminTrace.Verbose(TraceHead, "Received MSG_Save_AgentDict: -")
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes one agent and then reports the full agent list.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Delete_Agent, localOnly As Boolean)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteAgent: ", Message.Agent.Name)

            AgentAdminTasks.Delete_Agent(Message.Agent, localOnly)
            Response_Agents_ALL()
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a batch of agents. When Agents is Nothing the message is dropped without a trace
    ''' line or a report.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Delete_AgentDict, localOnly As Boolean)
        Try
            If Message.Agents IsNot Nothing Then
                GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: DeleteAgentList: ", Message.Agents.Count)
                AgentAdminTasks.DeleteAgents(Message.Agents, localOnly)
                Response_Agents_ALL()
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the configuration of the agent with ID From onto each agent listed in To and saves
    ''' every target. It sends no report afterwards.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration)
        Try

            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: Copy Agent Configuration: ", Message.From, " to ", Message.To.Count)

            ' The source is looked up among all agents, not only logged-in ones. If the From ID is
            ' unknown the loop never runs and nothing changes.
            Dim typicalAgent As Struct_Agent = (From A In AgentAdminTasks.GetAgents Where A.ID = Message.From).FirstOrDefault

            If typicalAgent IsNot Nothing Then
                For Each agentToChange In Message.To
                    ' An ID in To that matches no agent gives Nothing, and the next call then
                    ' throws. The catch logs it, and any targets after it are left unchanged.
                    Dim targetAgent As Agent = (From A In AgentAdminTasks.GetAgents Where A.ID = agentToChange).FirstOrDefault
                    targetAgent.UpdateConfiguration(typicalAgent)
                    ' Saved with ForceSkillLanguageChange False and localOnly False, whatever the
                    ' request carried.
                    AgentAdminTasks.AddOrUpdateAgent(targetAgent, False, False)
                Next
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try

    End Sub
    ''' <summary>
    ''' Copies the control layouts of the From agent onto each agent in To, pushes the new layout to
    ''' the target, and saves it.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Copy_AgentLayout)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: Copy Agent Layout: ", Message.From, " to ", Message.To.Count)

            Dim typicalAgent As Struct_Agent = (From A In AgentAdminTasks.GetAgents Where A.ID = Message.From).FirstOrDefault

            If typicalAgent IsNot Nothing Then
                For Each agentToChange In Message.To
                    Dim targetAgent As Agent = (From A In AgentAdminTasks.GetAgents Where A.ID = agentToChange).FirstOrDefault
                    targetAgent.UpdateLayout(typicalAgent)

                    ' A TypeOf test is False for Nothing, so the push is skipped when there is no
                    ' target object. The save on the line after it runs in either case.
                    If TypeOf (targetAgent) Is Agent Then
                        ' ForceUpdate is True only on this copy path. The plain layout-save
                        ' handler below sends without it.
                        targetAgent.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_ControlLayouts With {.AgentID = targetAgent.ID, .ControlLayouts = targetAgent.ControlLayouts, .ForceUpdate = True})
                    End If

                    AgentAdminTasks.SaveAgentControlLayouts(targetAgent, targetAgent.ControlLayouts, False)
                Next
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try

    End Sub
    ''' <summary>
    ''' Uses the request itself as the reply: its ControlLayouts are replaced with the stored ones
    ''' and it goes back to the sender.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_ControlLayouts)
        Try
            Dim ControlLayouts As Struct_AgentControlLayouts = AgentAdminTasks.GetAgent(Message.AgentID).ControlLayouts
            Message.ControlLayouts = ControlLayouts
            SendMessage(Message)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores new layouts on the agent record, saves them, and pushes them to the agent's session
    ''' only when the agent is logged in.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Save_Agent_ControlLayouts)
        Try
            Dim DesktopAgent As VellaTo.GeneralDefinitions.Struct_Agent = AgentAdminTasks.GetAgent(Message.AgentID)
            ' Set on the record before the save, so that record and the saved data match.
            DesktopAgent.ControlLayouts = Message.ControlLayouts
            AgentAdminTasks.SaveAgentControlLayouts(DesktopAgent, Message.ControlLayouts, False)
            ' Login decides whether there is a live session to update. An agent who is not logged
            ' in just gets the new layout from the stored record later.
            If DesktopAgent.Login Then
                Dim LoggedInAgent As Agent = AgentAdminTasks.GetLoggedinAgent(DesktopAgent.ID)
                LoggedInAgent.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_ControlLayouts With {.AgentID = DesktopAgent.ID, .ControlLayouts = Message.ControlLayouts})
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Starts or stops an activity for a logged-in agent on a manager's request, marked ByManager
    ''' and stamped with server time.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Activity)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AgentActivity: ", Message.AgentID)

            Dim activeAgent As Agent = AgentAdminTasks.GetLoggedinAgent(Message.AgentID)

            ' A TypeOf test is False for Nothing, so a request for an agent who is not logged in
            ' does nothing.
            If TypeOf activeAgent Is Agent Then
                ' True starts the given ActivityType. False stops the current activity, and
                ' ActivityType is not used.
                If Message.ActivityState = True Then
                    activeAgent.StartActivity(Message.ActivityType, VellaTo.GeneralEnums.ActionActivator.ByManager, wellevex.ServerTime.Now)
                Else
                    activeAgent.StopActivity(VellaTo.GeneralEnums.ActionActivator.ByManager, wellevex.ServerTime.Now)
                End If
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the wrapup state to the shared helper with ByManager as the activator, so it is
    ''' recorded as a manager action.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Wrapup)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: AgentWrapup: ", Message.AgentID)
            AgentHelperFunctions.SetAgentWrapup(Message.AgentID, Message.WrapupState, VellaTo.GeneralEnums.ActionActivator.ByManager)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Searches only the logged-in agents, so logging off an agent who is not logged in does
    ''' nothing. It has its own Try, so a failure is logged here and not in the caller.
    ''' </summary>
    Private Sub TryLogoffAgent(agentID As Long, unregisterReason As wellevex.UnregisterReason)
        Try
            Dim logoffAgent As Agent = (From A In AgentAdminTasks.GetLoggedInAgents Where A.ID = agentID).FirstOrDefault()

            If logoffAgent IsNot Nothing Then
                ' The requested unregister reason is passed through, with ByManager as the
                ' activator.
                logoffAgent.TryLogoff(unregisterReason, VellaTo.GeneralEnums.ActionActivator.ByManager)
            End If
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Logs the request and hands the agent ID and reason to TryLogoffAgent.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As VellaTo.AgentMessaging.MSG_Agent_Logoff)
        Try
            GlobalElements.AdminTrace.Verbose(TraceHead, "REQUEST: Agent_Logoff: ", message.AgentID)
            TryLogoffAgent(message.AgentID, message.Reason)
        Catch Ex As Exception
            GlobalElements.AdminTrace.Error(TraceHead, Ex)
        End Try
    End Sub

#End Region

End Class
