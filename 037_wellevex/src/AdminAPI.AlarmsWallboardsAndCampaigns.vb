' Client-side administration API: it turns admin actions on agents, conversations, alarms,
' severities, performance indicators, licensing, wallboards, ACDs and campaigns into protocol
' messages sent through the inherited SendMessage. Server replies come back through the
' HandleMessage overloads, which either refill a local collection wholesale with Replace, patch
' one entry with Update, or raise an event for the UI. Several requests are sent as an empty
' instance of the same message type the matching handler receives, so calling
' Request_All_Severities leads to the Severities collection being replaced once the reply arrives.
' Campaigns and wallboard configurations are looked up by their numeric ID converted to a string.
' Every sending method catches its own exceptions and only logs them with Trace.Error, so a caller
' never learns that a send failed.
Partial Public Class AdminAPI
    Inherits wellevex.Client.ClientAPI
    ''' <summary>
    ''' Only the agent's ID travels in the message, not the whole agent structure; Activity names
    ''' the activity and State switches it on (True) or off (False).
    ''' </summary>
    Public Sub Request_Agent_SendActivity(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Activity As VellaTo.GeneralDefinitions.Struct_Activity, State As Boolean)
        Try
            Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Activity
            With Message
                .AgentID = Agent.ID
                .ActivityType = Activity
                .ActivityState = State
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    ''' <summary>
    ''' Sends the agent's wrap-up state by ID alone, following the same pattern as the activity
    ''' request above.
    ''' </summary>
    Public Sub Request_Agent_SendWrapup(Agent As VellaTo.GeneralDefinitions.Struct_Agent, State As Boolean)
        Try
            Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Wrapup
            With Message
                .AgentID = Agent.ID
                .WrapupState = State
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    ''' <summary>
    ''' Only TriState.True marks the logoff as the agent's own. False and UseDefault both fall
    ''' through to RequestByManager. The activator is Agent in either case.
    ''' </summary>
    Public Sub Request_Agent_SendLogoff(Agent As VellaTo.GeneralDefinitions.Struct_Agent, State As TriState)
        Try
            ' Both branches build the same logoff message for the agent's ID and differ only in
            ' the Reason they send.
            If State = TriState.True Then
                Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Logoff
                With Message
                    .AgentID = Agent.ID
                    .Activator = VellaTo.GeneralEnums.ActionActivator.ByAgent
                    .Reason = UnregisterReason.RequestByClient
                End With
                Me.SendMessage(Message)
            Else
                Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Logoff
                With Message
                    .AgentID = Agent.ID
                    .Activator = VellaTo.GeneralEnums.ActionActivator.ByAgent
                    .Reason = UnregisterReason.RequestByManager
                End With
                Me.SendMessage(Message)
            End If

        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Handlers have no Try block, so an exception thrown here reaches whatever dispatched the
    ''' message. A reply without conversations empties the local list rather than leaving stale
    ''' entries.
    ''' </summary>
    ''' <summary>Raised when the control layouts of an agent arrive (MSG_Agent_ControlLayouts).</summary>
    Public Event AgentControlLayoutsReceived As EventHandler(Of wellevex.Client.AgentControlLayoutEventArgs)

    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_ControlLayouts)
        ' The base class processes the message first, so by the time the event fires any base
        ' handling has already run; the event then adds the resolved agent, the layouts and the
        ' force-update flag.
        MyBase.HandleMessage(Message)
        RaiseEvent AgentControlLayoutsReceived(Me, New wellevex.Client.AgentControlLayoutEventArgs With {.Agent = GetAgent(Message.AgentID), .Layout = Message.ControlLayouts, .ForceUpdate = Message.ForceUpdate})
    End Sub

    Public Sub HandleMessage(Message As VellaTo.ConversationMessaging.MSG_Conversations)
        If Message.Conversations IsNot Nothing Then
            Conversations.Replace(Message.Conversations)
        Else
            Conversations.Clear()
        End If
    End Sub
    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_Conversation)
        ' A single conversation arrives here and is merged into the existing collection through
        ' Update, whereas the full list from MSG_Conversations replaces it.
        Conversations.Update(Message.Conversation)
    End Sub
    Public Sub Request_Admin_All_PhoneCalls()
        Try
            ' The request is an empty MSG_Conversations, which is the type the handler above
            ' receives as the reply that refills Conversations.
            Dim Message As New VellaTo.ConversationMessaging.MSG_Conversations
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub HandleMessage(Message As VellaTo.SeverityMessaging.MSG_Severities)
        ' The reply to Request_All_Severities lands here and overwrites the whole local severities
        ' collection rather than merging entries into it.
        Severities.Replace(Message.Severities)

    End Sub
    Public Sub HandleMessage(Message As VellaTo.SeverityMessaging.MSG_SeverityMappings)
        SeverityMappings.Replace(Message.Mappings)
    End Sub
    Public Sub HandleMessage(Message As wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_PerformanceIndicators)
        Me.PerformanceIndicators.Replace(Message.PerformanceIndicators)
    End Sub
    Public Sub HandleMessage(Message As VellaTo.AlarmMessaging.MSG_Closed_Alarms)
        ' Replies to Request_Closed_Alarms are handled here, so the collection holds only as many
        ' alarms as the last Count asked for.
        ClosedAlarms.Replace(Message.Alarms)
    End Sub
    ''' <summary>
    ''' The whole indicator object is sent for saving; the local PerformanceIndicators collection
    ''' changes only when a later MSG_PerformanceIndicators reply arrives.
    ''' </summary>
    Public Sub Request_Save_PerformanceIndicator(Indicator As PerformanceIndicators.PerformanceIndicator)
        Try
            Dim Message As New PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Save_PerformanceIndicator
            With Message
                .PerformanceIndicator = Indicator
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    ''' <summary>
    ''' Deleting also sends the full indicator object, not just an identifier.
    ''' </summary>
    Public Sub Request_Delete_PerformanceIndicator(Indicator As PerformanceIndicators.PerformanceIndicator)
        Try
            Dim Message As New PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Delete_PerformanceIndicator
            With Message
                .PerformanceIndicator = Indicator
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_All_ActiveAlarms()
        Try
            Dim Message As New VellaTo.AlarmMessaging.MSG_Alarms
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    ''' <summary>
    ''' Count limits how many closed alarms are requested. When SeverityLevel is omitted, the
    ''' message carries Integer.MinValue (-2147483648) as its level.
    ''' </summary>
    Public Sub Request_Closed_Alarms(Count As Integer, Optional SeverityLevel As Integer = Integer.MinValue)
        Try
            Dim Message As New VellaTo.AlarmMessaging.MSG_Closed_Alarms
            With Message
                .UptoSeverityLevel = SeverityLevel
                .Count = Count
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Licensing()
        Try
            ' An empty licensing message acts as the request for the current licensing state.
            Dim Message As New LicensingFramework.Messages.MSG_Licensing
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Add_LicenseCode(Code As String)
        Try
            Dim Message As New LicensingFramework.Messages.MSG_AddLicense
            ' A license is added by its code string, while Delete_LicenseCode below removes one by
            ' its integer serial.
            Message.LicenseCode = Code
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Delete_LicenseCode(Serial As Integer)
        Try
            Dim Message As New LicensingFramework.Messages.MSG_DeleteLicense
            Message.Serial = Serial
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_ActivationRequest(reason As LicensingFramework.ActivationReason, LicensingMode As LicensingFramework.Mode, Customer As LicensingFramework.Customer, ServerType As LicensingFramework.ServerType)
        Try
            ' RequestingUser combines the logged-in administrator's name, the machine name and the
            ' Windows user name. If LoggedinAdministrator is Nothing, reading its Name throws
            ' inside the Try, the error is logged and no message is sent.
            Dim message = New LicensingFramework.Messages.MSG_GetActivationRequest With
                    {
                        .Customer = Customer,
                        .Reason = reason,
                        .RequestingUser = New LicensingFramework.UserInformation(LoggedinAdministrator.Name, My.Computer.Name, My.User.Name),
                        .Mode = LicensingMode,
                        .ServerType = ServerType
                    }
            Me.SendMessage(message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_ActivationRequest(reason As LicensingFramework.ActivationReason, LicensingMode As LicensingFramework.Mode, Customer As LicensingFramework.Customer)
        ' Convenience overload that fixes ServerType to Admin and passes it by name to the full
        ' overload.
        Request_ActivationRequest(reason, LicensingMode, Customer, ServerType:=LicensingFramework.ServerType.Admin)
    End Sub
    ''' <summary>
    ''' The activation key is forwarded as the raw JSON text it was given and is not parsed on this
    ''' side.
    ''' </summary>
    Public Sub ApplyActivationKey(activationKeyAsJsonString As String)
        Try
            Dim message = New LicensingFramework.Messages.MSG_ApplyActivationKey With
                    {
                        .ActivationKeyAsJsonString = activationKeyAsJsonString
                    }
            Me.SendMessage(message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_PerformanceIndicators()
        Try
            Dim Message As New PerformanceIndicators.PerformanceIndicatorMessaging.MSG_PerformanceIndicators
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_SeverityMappings()
        Try
            Dim Message As New VellaTo.SeverityMessaging.MSG_SeverityMappings
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    ''' <summary>
    ''' The parameter is the base mapping type, so any derived mapping can be passed and is sent as
    ''' it is.
    ''' </summary>
    Public Sub Request_Save_SeverityMapping(Mapping As VellaTo.SeverityMappingBase)
        Try
            Dim Message As New VellaTo.SeverityMessaging.MSG_Save_SeverityMapping
            With Message
                .Mapping = Mapping
            End With
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_All_Severities()
        Try

            Dim Message As New VellaTo.SeverityMessaging.MSG_Severities
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    Public Sub Request_Save_Severity(Severity As VellaTo.AlarmSystem.Severity)
        Try

            Dim Message As New VellaTo.SeverityMessaging.MSG_Save_Severity
            With Message
                .Severity = Severity
            End With
            ' Visual Basic ignores case, so sendmessage calls the same SendMessage used elsewhere.
            Me.sendmessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    Public Sub Request_Delete_Severity(Severity As VellaTo.AlarmSystem.Severity)
        Try

            Dim Message As New VellaTo.SeverityMessaging.MSG_Delete_Severity
            With Message
                .Severity = Severity
            End With
            Me.sendmessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    ''' <summary>
    ''' Sends the whole list in one message, unlike Request_Save_Severity, which sends one severity
    ''' per call.
    ''' </summary>
    Public Sub Request_Save_Severities(Severities As List(Of VellaTo.AlarmSystem.Severity))
        Try

            Dim Message As New VellaTo.SeverityMessaging.MSG_Save_Severities
            With Message
                .Severities = Severities
            End With
            Me.sendmessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub HandleMessage(Message As VellaTo.WallboardMessaging.MSG_Wallboard_Configurations)
        WallboardConfigurations.Replace(Message.WallboardConfigurations)
    End Sub
    Public Sub HandleMessage(Message As VellaTo.WallboardMessaging.MSG_Wallboard_LoggedinDevicesChanged)
        ' The collection is keyed by the configuration ID as a string, so the message's ID is
        ' converted before lookup. Only LoginDeviceIPAddress is overwritten on the matching entry.
        WallboardConfigurations.Update(Message.ID.ToString, Sub(c) c.LoginDeviceIPAddress = Message.LoggedInDevices)
    End Sub
    Public Sub HandleMessage(Message As VellaTo.WallboardMessaging.MSG_Wallboard_Displays)
        WallboardDisplayConfigurations.Replace(Message.WallboardDisplays)

    End Sub
    Public Sub Request_All_Wallboard_Configurations()
        Try
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Configurations)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Save_Wallboard_Configuration(Configuration As VellaTo.Struct_WallboardConfiguration)
        Try
            ' Saving sends the complete configuration, while the delete request below sends only
            ' its ID.
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Save_Wallboard_Configuration With {.WallboardConfiguration = Configuration})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Delete_Wallboard_Configuration(Configuration As VellaTo.Struct_WallboardConfiguration)
        Try
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Configuration With {.ID = Configuration.ID})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_All_Wallboard_Displays()
        Try
            ' An empty displays message works as the request; its reply is handled by the
            ' MSG_Wallboard_Displays overload, which replaces WallboardDisplayConfigurations.
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Displays)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Save_Wallboard_Display(Display As VellaTo.Struct_WallboardDisplayConfiguration)
        Try
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Save_Wallboard_Display With {.WallboardDisplay = Display})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Delete_Wallboard_Display(Display As VellaTo.Struct_WallboardDisplayConfiguration)
        Try
            ' As with wallboard configurations, only the display's ID is needed to delete it.
            Me.SendMessage(New VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Display With {.ID = Display.ID})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub

    Public Sub HandleMessage(message As VellaTo.ACDMessaging.MSG_ACDs)
        If message.ACDs IsNot Nothing Then
            ' message.ACDs is iterated as key/value pairs and only each Value is wrapped in a
            ' DisplayACD. The query is lazy, so the wrappers are created only when the sequence is
            ' enumerated.
            Dim LocalACDs = From acd In message.ACDs Select New wellevex.Client.GeneralDefinitions.DisplayACD(acd.Value)
            ' A reply with ACDs replaces the local list with the wrapped values; a reply without
            ' ACDs empties it.
            ACDs.Replace(LocalACDs)
        Else
            ACDs.Clear()
        End If
    End Sub
    Public Sub Request_Admin_Get_All_ACDs()
        Try
            Dim Message As New VellaTo.ACDMessaging.MSG_ACDs
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_Save_ACD(acd As VellaTo.GeneralDefinitions.Struct_ACD)
        Try
            ' The e-mail and fax configurations are read from the ACD and sent in their own fields
            ' next to the ACD itself.
            Me.SendMessage(New VellaTo.ACDMessaging.MSG_Save_ACD With {.ACD = acd, .EmailConfiguration = acd.EMail_Configuration, .FaxConfiguration = acd.Fax_Configuration})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_Copy_ACDSettings(FromACD As Integer, ToACDs As IEnumerable(Of Integer))
        Try
            ' Copies the settings of one ACD, given by ID, to every ACD ID in ToACDs within a
            ' single message.
            Me.SendMessage(New VellaTo.ACDMessaging.MSG_Copy_ACDSettings With {.From = FromACD, .To = ToACDs})
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_All_ODBCDataSources)
        ' The ODBC handlers keep no local state; they only pass the reply's data on to event
        ' listeners.
        RaiseEvent ODBCDataSourcesReceived(Me, New ODBCDataSourcesEventArgs With {.Sources = Message.ODBCDataSources})
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTables)
        RaiseEvent ODBCDataSourceTablesReceived(Me, New ODBCDataSourceTablesEventArgs With {.Source = Message.ODBCDataSource, .Tables = Message.ODBCDataTables})
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTableFields)
        RaiseEvent ODBCDataSourceTableFieldsReceived(Me, New ODBCDataSourceTableFieldsEventArgs With {.Source = Message.ODBCDataSource, .Table = Message.ODBCDataTable, .Fields = Message.ODBCDataTableFields})
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_ODBCSourceCheckConnect)
        ' The reply must carry a Campaign, because its ID is read here to tell listeners which
        ' campaign the connection check was for.
        RaiseEvent ODBCDataSourceCheckResultReceived(Me, New ODBCDataSourceCheckResultEventArgs With {.CampaignID = Message.Campaign.ID, .Success = Message.Success, .ErrorMessage = Message.ErrorMessage, .Customer = Message.Customer})
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_Campaign_EffectiveOverdial)
        ' Campaigns is keyed by the ID as a string, so SkillID 42 is looked up as "42". A message
        ' for a campaign that is not held locally is ignored.
        If Campaigns.ContainsKey(Message.SkillID.ToString) Then
            ' CInt converts the overdial value to Integer. If the value has a fraction it is
            ' rounded to the nearest whole number, with halves going to the even one (2.5 becomes
            ' 2), and a value outside Integer range throws.
            Campaigns.TryGetValue(Message.SkillID.ToString).OverdialFactor = CInt(Message.EffectiveOverdial)
        End If
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_Campaign_CachedData)
        If Campaigns.ContainsKey(Message.SkillID.ToString) Then
            ' Both cached counts are written to the same campaign entry, which is found again by
            ' the same string key for each write.
            Campaigns.TryGetValue(Message.SkillID.ToString).CachedNewContacts = Message.CachedNew
            Campaigns.TryGetValue(Message.SkillID.ToString).CachedRedialContacts = Message.CachedRedialers
            ' The event carries empty EventArgs and fires only when the campaign was found, so
            ' listeners must read the new counts from Campaigns themselves.
            RaiseEvent CampaignCacheUpdateReceived(Me, New EventArgs)
        End If
    End Sub
    ''' <summary>The campaign's ManualOpen, sent to all consoles when it changes.</summary>
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_Campaign_ManualOpenState)
        ' Only ManualOpen is overwritten, on the entry keyed by the campaign ID converted to a
        ' string.
        Campaigns.Update(Message.CampaignID.ToString, Sub(Campaign) Campaign.ManualOpen = Message.State)
    End Sub
    Public Sub HandleMessage(Message As VellaTo.CampaignMessaging.MSG_Campaign_Exception)
        ' Listeners get both the exception object and its string form, together with the ID of the
        ' campaign it belongs to.
        RaiseEvent CampaignExceptionReceived(Me, New CampaignExceptionEventArgs With {.ID = Message.CampaignID, .Exception = Message.Exception, .ExceptionString = Message.ExceptionString})
    End Sub
    Public Sub Request_Admin_Get_Campaign_EffectiveOverdial(CampaignID As Integer)
        Try
            ' The campaign ID goes into the SkillID field, which is the same field the reply
            ' handler uses as the Campaigns key.
            Dim Message As New VellaTo.CampaignMessaging.MSG_Campaign_EffectiveOverdial With {.SkillID = CampaignID}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_Get_Campaign_CachedData(CampaignID As Integer)
        Try
            Dim Message As New VellaTo.CampaignMessaging.MSG_Campaign_CachedData With {.SkillID = CampaignID}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_PowerDialerLogonTest(PowerDialerLogonData As VellaTo.GeneralDefinitions.Struct_PowerDialerLogonData)
        Try
            ' The logon data is sent to the server as it is; this method sends the test request
            ' and does nothing with any result.
            Dim Message As New VellaTo.CampaignMessaging.MSG_PowerDialerLogonTest With {.PowerDialerLogonData = PowerDialerLogonData}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try

    End Sub
    Public Sub Request_Admin_Get_All_Campaigns()
        Try
            ' The request for all campaigns is an empty MSG_Campaign_Dict.
            Dim Message As New VellaTo.CampaignMessaging.MSG_Campaign_Dict
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    ''' <summary>
    ''' The list being saved is keyed by integer campaign IDs, while the local Campaigns collection
    ''' uses string keys.
    ''' </summary>
    Public Sub Request_Admin_Save_CampaignList(Campaigns As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Campaign))
        Try
            Dim Message As New VellaTo.CampaignMessaging.MSG_Save_CampaignList With {.Campaigns = Campaigns}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_Save_Campaign(Campaign As VellaTo.GeneralDefinitions.Struct_Campaign)
        Try
            Dim Message As New VellaTo.CampaignMessaging.MSG_Save_Campaign With {.Campaign = Campaign}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub
    Public Sub Request_Admin_Delete_Campaign(Campaign As VellaTo.GeneralDefinitions.Struct_Campaign)
        Try
            ' Deletion sends the full campaign structure, unlike the wallboard deletes, which send
            ' only an ID.
            Dim Message As New VellaTo.CampaignMessaging.MSG_Delete_Campaign With {.Campaign = Campaign}
            Me.SendMessage(Message)
        Catch exc As Exception
            Trace.Error(exc)
        End Try
    End Sub

End Class
