' Sends the administrator's requests for reports, languages, skills, boilerplates, spell-checker
' dictionaries and routing groups, handles the replies and broadcasts that come back, and manages
' trace levels for AdminAPI. Each Request_ method builds one message from its arguments and hands
' it to SendMessage. Most of them wrap this in Try, so a failure is written with Trace.Error and
' is not thrown to the caller. The HandleMessage overloads either refresh the shared collections
' (Languages, Skills, ACDs, Campaigns, BoilerPlates, SpellCheckerDictionaries, RoutingGroups) or
' turn the message into an event. Trace settings messages are applied on a background task under
' one shared lock.
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.ErrorHandling
Imports wellevex.Messaging
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.BoilerPlateMessages
Imports VellaTo.CampaignMessaging
Imports VellaTo.CustomerInfos
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralMessaging
Imports VellaTo.LanguageMessaging
Imports VellaTo.LicensingFramework.Messages
Imports VellaTo.ReportMessaging
Imports VellaTo.SkillMessaging
Imports VellaTo.Synchronisation

Partial Public Class AdminAPI
    Inherits ClientAPI

#Region "Report"

    Public Sub Request_Admin_Get_All_CrystalReports()
        Try
            Dim Message As New VellaTo.ReportMessaging.MSG_CrystalReports
            ' This is the only report request that carries the administrator's name. If
            ' LoggedinAdministrator is Nothing, the resulting exception is traced and no message
            ' is sent.
            Message.AdminName = LoggedinAdministrator.Name

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_ReportDesign(ByVal Design As Struct_ReportDesign)
        Try
            Dim Message As New MSG_Save_ReportDesign
            Message.Design = Design
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_ReportDesign(ByVal DesignID As Integer)
        Try
            Dim msg As New MSG_Delete_ReportDesign
            msg.DesignID = DesignID
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_ReportDesigns()
        Try
            ' The request is an empty MSG_ReportDesigns. Nothing in it filters the result, so it
            ' asks for every design.
            Dim msg As New MSG_ReportDesigns
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_Report(ByVal Report As Struct_Report)
        Try
            Dim msg As New MSG_Save_Report
            msg.Report = Report
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_Report(ByVal ReportID As Integer)
        Try
            Dim msg As New MSG_Delete_Report
            msg.ReportID = ReportID
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_Reports()
        Try
            Dim msg As New MSG_Reports
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Import/Export Sync"

    ''' <summary>
    ''' Used to handle a MSG_Sync_Config_Complete message.
    ''' Raises an event with the Calling Administrator as parameters.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Sync_Config_Complete)
        ' The message carries no data used here. The event only tells listeners that configuration
        ' sync has finished.
        RaiseEvent ConfigurationSynchronizationCompleted(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Used to Handle a MSG_Sync_Tracking_Complete message.
    ''' Raises an event with the Calling Administrator as parameters.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Sync_Tracking_Complete)
        RaiseEvent TrackingSynchronizationCompleted(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Used to handle MSG_Sync_Tracking_Count messages.
    ''' </summary>
    ''' <param name="Message">Message with the number of elements to synchronize.</param>
    Public Sub HandleMessage(ByVal Message As MSG_Sync_Tracking_Count)
        ' Listeners get the total first. The MSG_Sync_Tracking_Proceed handler below then reports
        ' progress against it.
        RaiseEvent SynchronizationElementCountReceived(Me, New SynchronizationElementCountEventArgs With {.Count = Message.Count})
    End Sub

    ''' <summary>
    ''' Used to handle a progress message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Sync_Tracking_Proceed)
        ' Both All and Synchronized are passed on, so a listener can work out a fraction. For
        ' example, All = 200 and Synchronized = 50 gives 25%.
        RaiseEvent SynchronizationProceedReceive(Me, New SynchronizationProceedEventArgs With {.All = Message.All, .Synchronized = Message.Synchronized})
    End Sub

#End Region

#Region "Language"

    ''' <summary>
    ''' Used to handle a MSG_Languages message.
    ''' </summary>
    ''' <remarks>
    ''' A collection of <see cref="VellaTo.GeneralDefinitions.Struct_Language"/>.
    '''</remarks>
    Public Sub HandleMessage(ByVal Message As VellaTo.LanguageMessaging.MSG_Languages)

        ' A reply with no collection counts as "no languages": the local list is emptied instead
        ' of being kept stale.
        If (Not Message.Languages Is Nothing) Then
            Languages.Replace(Message.Languages.Values)
        Else
            Languages.Clear()
        End If

    End Sub

    Public Sub Request_Admin_Get_All_Languages()
        Try
            ' The request is an empty MSG_Languages, the same type that the HandleMessage overload
            ' above consumes when the reply arrives.
            Dim Message As New VellaTo.LanguageMessaging.MSG_Languages
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_LanguageQualifications()
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_LanguageQualifications
            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_Language(ByVal Language As Struct_Language)
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_Save_Language
            Message.Language = Language

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_Language(ByVal Language As Struct_Language)
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_Delete_Language
            Message.Language = Language

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_LanguageQualification(ByVal LanguageQualification As Struct_LanguageQualification)
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_Save_LanguageQualification()
            Message.Qualification = LanguageQualification

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_LanguageQualifications(LanguageQualifications As KeyedCollection(Of Struct_LanguageQualification))
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_Save_LanguageQualifications()
            ' The qualifications are re-keyed by ID because the message expects a Dictionary, not
            ' the KeyedCollection the caller passes.
            Dim qDic As New Dictionary(Of Integer, Struct_LanguageQualification)

            For Each qualification As Struct_LanguageQualification In LanguageQualifications
                ' Dictionary.Add throws on a duplicate ID. The Catch below then traces it and no
                ' message is sent at all, not even for the qualifications before the duplicate.
                qDic.Add(qualification.ID, qualification)
            Next

            Message.Qualifications = qDic

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_LanguageQualification(ByVal LanguageQualification As Struct_LanguageQualification)
        Try
            Dim Message As New VellaTo.LanguageMessaging.MSG_Delete_LanguageQualification
            Message.Qualification = LanguageQualification

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Skills"

    ''' <summary>
    ''' Used to handle a MSG_Skills message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Skills)
        Try

            ' A missing Skills collection is treated as an empty skill set, so Skills, ACDs and
            ' Campaigns are all emptied in the Else branch.
            If (Not Message.Skills Is Nothing) Then

                ' ACDs and Campaigns are both keyed by skill ID. Each skill in the reply therefore
                ' updates or removes the matching entry in both collections, and this happens
                ' before Skills itself is replaced.
                For Each Skill As Struct_Skill In Message.Skills.Values

                    If (Skill.Deleted) Then
                        ' The removal uses the ID's string form, so skill 12 removes the entry
                        ' keyed "12" from both collections.
                        ACDs.Remove(Skill.ID.ToString)
                        Campaigns.Remove(Skill.ID.ToString)
                    Else
                        ACDs.Update(Skill.ID, Sub(ACD)
                                                  ' The status comes from two flags. Enabled and
                                                  ' supervisor gives Supervisor, enabled only gives
                                                  ' Active, and disabled gives Inactive whatever
                                                  ' IsSupervisor says.
                                                  ACD.Status = If(Skill.IsEnabled, If(Skill.IsSupervisor, ACDStatus.Supervisor, ACDStatus.Active), ACDStatus.Inactive)
                                                  ACD.Enabled = Skill.IsEnabled
                                              End Sub)
                        Campaigns.Update(Skill.ID, Sub(Campaign)
                                                       ' The same mapping as for the ACD above, so a
                                                       ' campaign and its ACD always get the same status
                                                       ' for the same skill.
                                                       Campaign.Status = If(Skill.IsEnabled, If(Skill.IsSupervisor, ACDStatus.Supervisor, ACDStatus.Active), ACDStatus.Inactive)
                                                       Campaign.Enabled = Skill.IsEnabled
                                                   End Sub)
                    End If
                Next

                ' Skills is replaced with every value in the message, including skills flagged
                ' Deleted, which were only removed from ACDs and Campaigns.
                Skills.Replace(Message.Skills.Values)

            Else
                Skills.Clear()
                ACDs.Clear()
                Campaigns.Clear()

            End If
        Catch ex As Exception
            ' An exception partway through the loop stops it. Earlier skills are already applied
            ' and Skills is not replaced.
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_Skills()
        Try
            Dim Message As New MSG_Skills
            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_SkillQualifications()
        Try
            Dim Message As New MSG_SkillQualifications
            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_Skill(ByVal Skill As Struct_Skill)
        Try
            Dim Message As New MSG_Save_Skill

            Message.Skill = Skill

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_Skill(ByVal Skill As Struct_Skill)

        Try
            Dim Message As New MSG_Delete_Skill
            Message.Skill = Skill

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_SkillQualification(ByVal SkillQualification As Struct_SkillQualification)
        Try
            Dim Message As New MSG_Save_SkillQualification()
            Message.SkillQualification = SkillQualification

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_SkillQualifications(SkillQualifications As Dictionary(Of Integer, Struct_SkillQualification))
        Try
            Dim Message As New MSG_Save_SkillQualifications()
            ' Unlike the language version, the caller's Dictionary is put into the message as it
            ' is, with no re-keying or duplicate check.
            Message.SkillQualifications = SkillQualifications

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_SkillQualification(ByVal SkillQualification As Struct_SkillQualification)
        Try
            Dim Message As New MSG_Delete_SkillQualification
            Message.SkillQualification = SkillQualification

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "BoilerPlates"

    ''' <summary>The campaign this console holds in each campaign state, by name.</summary>
    Private ReadOnly CampaignsInState As New System.Collections.Concurrent.ConcurrentDictionary(Of VellaTo.CampaignState, String)

    ''' <summary>The name of the campaign this console holds in the state; Nothing when it holds none.</summary>
    Public Function GetCampaignInState(State As VellaTo.CampaignState) As String
        Dim Name As String = Nothing
        ' TryGetValue leaves Name as Nothing when the state has no entry, so a miss returns
        ' Nothing rather than throwing.
        CampaignsInState.TryGetValue(State, Name)
        Return Name
    End Function

    ''' <summary>Releases the campaign that the given system holds in configuration.</summary>
    Public Sub SetCampaignOutOfConfiguration(SystemID As String)
        ' Only the InConfiguration entry is removed. The removed name is discarded, and removing a
        ' missing entry does nothing.
        CampaignsInState.TryRemove(VellaTo.CampaignState.InConfiguration, Nothing)
    End Sub

    ''' <summary>Handles <see cref="MSG_BoilerPlate"/> (sent after a save) and updates or adds it in <see cref="BoilerPlates"/>.</summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlate)
        ' A save broadcast and a by-ID reply land in the same collection in the same way, so the
        ' last one to arrive wins.
        BoilerPlates.AddOrUpdate(Message.BoilerPlate)
    End Sub
    ''' <summary>Handles <see cref="MSG_BoilerPlate_By_ID"/> (the answer to <see cref="Request_GetBoilerPlate"/>) and updates or adds it in <see cref="BoilerPlates"/>.</summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlate_By_ID)
        BoilerPlates.AddOrUpdate(Message.BoilerPlate)
    End Sub
    ''' <summary>Handles <see cref="MSG_Delete_BoilerPlate"/> (sent to all consoles after a delete) and removes it from <see cref="BoilerPlates"/>.</summary>
    Public Sub HandleMessage(Message As MSG_Delete_BoilerPlate)
        ' The collection is keyed by the ID's string form, so ID 42 removes the entry "42".
        BoilerPlates.Remove(Message.ID.ToString)
    End Sub

    ''' <summary>Asks for one boilerplate with its contents.</summary>
    Public Sub Request_GetBoilerPlate(ID As Integer)
        Try
            SendMessage(New VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_ID With {.ID = ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>Handles MSG_SpellCheckerDictionary (sent to all consoles after a save): adds or updates it in <see cref="SpellCheckerDictionaries"/> and loads it as the login's dictionaries are.</summary>
    Public Sub HandleMessage(Message As VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary)
        ' The dictionary is stored even when it is Nothing. Only a non-Nothing one is then loaded,
        ' which keeps LoadDictionary from getting Nothing.
        SpellCheckerDictionaries.AddOrUpdate(Message.SpellCheckerDictionary)
        If Message.SpellCheckerDictionary IsNot Nothing Then LoadDictionary(Message.SpellCheckerDictionary)
    End Sub
    ''' <summary>Handles MSG_SpellCheckerDictionary_By_ID (the answer to <see cref="Request_SpellCheckerDictionary"/>) and updates or adds it in <see cref="SpellCheckerDictionaries"/>.</summary>
    Public Sub HandleMessage(Message As VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_ID)
        ' Unlike the save broadcast above, the by-ID answer is only stored and is not passed to
        ' LoadDictionary.
        SpellCheckerDictionaries.AddOrUpdate(Message.SpellCheckerDictionary)
    End Sub
    ''' <summary>Handles MSG_Delete_SpellCheckerDictionary (sent to all consoles after a delete) and removes it from <see cref="SpellCheckerDictionaries"/>.</summary>
    Public Sub HandleMessage(Message As VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary)
        SpellCheckerDictionaries.Remove(Message.ID.ToString)
    End Sub

    ''' <summary>Asks for one spell-checker dictionary with its contents.</summary>
    Public Sub Request_SpellCheckerDictionary(ID As Integer)
        Try
            SendMessage(New VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_ID With {.ID = ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub SendSaveSpellCheckerDictionaryMessage(Dictionary As Struct_SpellCheckerDictionary)
        Try
            SendMessage(New VellaTo.SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary With {.SpellCheckerDictionary = Dictionary})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_DeleteSpellCheckerDictionary(Dictionary As Struct_SpellCheckerDictionary)
        Try
            ' Only the ID goes to the server. The rest of the structure is ignored.
            SendMessage(New VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary With {.ID = Dictionary.ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Set_BoilerPlate(BoilerPlate As Struct_BoilerPlate)
        Try
            Dim Message As New MSG_Set_BoilerPlate()
            Message.BoilerPlate = BoilerPlate

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Delete_BoilerPlate(ID As Integer)
        Try
            Dim Message As New MSG_Delete_BoilerPlate()
            ' Both Request_Delete_BoilerPlate overloads send the same message. This one takes the
            ' ID directly, and the other reads it from the structure.
            Message.ID = ID

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Delete_BoilerPlate(BoilerPlate As Struct_BoilerPlate)
        Try
            Dim Message As New MSG_Delete_BoilerPlate()
            Message.ID = BoilerPlate.ID

            SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "RoutingGroups"

    Public Sub HandleMessage(ByVal Message As MSG_Get_RoutingGroups)

        ' The same message type is used for the request and the reply. The collection is replaced
        ' before the event is raised, so handlers see the new contents.
        RoutingGroups.Replace(Message.RoutingGroups)

        RaiseEvent RoutingGroupsReceived(Me, New RoutingGroupsReceivedEventArgs With {.RoutingGroups = RoutingGroups})

    End Sub

    Public Sub Request_Get_RoutingGroups()
        ' These routing group requests have no Try block, so an exception from SendMessage reaches
        ' the caller instead of being traced.
        Dim msg As New MSG_Get_RoutingGroups
        Me.SendMessage(msg)
    End Sub

    ''' <summary>
    ''' Requests the Save of the given <see cref="struct_RoutingGroup"/>.
    ''' </summary>
    ''' <param name="routingGroup">The <see cref="struct_RoutingGroup"/> to Save.</param>
    Public Sub Request_Save_RoutingGroup(routingGroup As struct_RoutingGroup)
        Dim msg As New MSG_Save_RoutingGroup
        msg.RoutingGroup = routingGroup
        Me.SendMessage(msg)
    End Sub

    ''' <summary>
    ''' Requests the Deletion of the given <see cref="struct_RoutingGroup"/>.
    ''' </summary>
    ''' <param name="routingGroup">The <see cref="struct_RoutingGroup"/> to delete.</param>
    Public Sub Request_Delete_RoutingGroup(routingGroup As struct_RoutingGroup)
        Dim msg As New MSG_Delete_RoutingGroup
        msg.RoutingGroup = routingGroup
        Me.SendMessage(msg)
    End Sub

#End Region

#Region "Trace"

    Public Sub HandleMessage(ByVal Message As MSG_LicensingProxy)
        ' Both values are stored as they arrive, with no check, and each message overwrites the
        ' previous ones.
        LicensingProxyName = Message.LicensingProxyName
        LicensingProxyPort = Message.LicensingProxyPort
    End Sub

    ''' <summary>
    ''' Used to handle a MSG_Admin_TraceSettings message.
    ''' Sets the tracesettings to the received <see cref="MSG_Admin_TraceSettings"/>.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Admin_TraceSettings)
        ' The update runs on a thread-pool task, so the handler returns before the levels change.
        ' Two settings messages received close together are applied one after the other, in
        ' either order.
        Task.Factory.StartNew(
            Sub()
                ' The lock stops two background updates from changing the switches and the syslog
                ' connection at the same time.
                SyncLock TraceSettingsUpdateLock
                    UpdateTraceLevels(Message)
                End SyncLock
            End Sub)
    End Sub

    ''' <summary>
    ''' The lock is Shared, so trace updates are serialized across all AdminAPI instances, not just
    ''' within one.
    ''' </summary>
    Private Shared ReadOnly TraceSettingsUpdateLock As New Object

    Public Sub HandleMessage(ByVal message As MSG_Admin_GeneralInfo)
        ' Every field of the message is copied into the event arguments. The handler adds nothing
        ' of its own.
        RaiseEvent GeneralInfoReceived(Me, New GeneralInfoEventArgs With {.InfoType = message.InfoType, .Head = message.InfoHead, .InfoText = message.InfoText, .NumberOfOccurrencesSinceLastMessage = message.NumberOfOccurrencesSinceLastMessage})
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_Admin_Error)
        RaiseEvent AdminErrorReceived(Me, New AdminErrorEventArgs With {.ErrorType = message.ErrorType, .ErrorIdentifier = message.ErrorIdentifier, .Severity = message.Severity, .FirstOccurrenceTimeStamp = message.FirstOccurrenceTimeStamp, .LastOccurrenceTimeStamp = message.LastOccurrenceTimeStamp, .ErrorText = message.ErrorText, .AdditionalInfoAboutLastOccurence = message.AdditionalInfoAboutLastOccurence, .NumberOfOccurrences = message.NumberOfOccurrences})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_PowerDialerLogonTest)

        ' The logon data is passed back along with the result, so a listener can tell which logon
        ' attempt the result belongs to.
        RaiseEvent PowerDialerTestResultReceived(Me, New PowerDialerTestResultEventArgs With {.LoginData = Message.PowerDialerLogonData, .Result = Message.Result})

    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_PowerDialerState)

        RaiseEvent PowerDialerInfoReceived(Me, New PowerDialerInfoEventArgs With {.Details = Message.Details, .State = Message.State})

    End Sub

    ''' <summary>
    ''' Used to write trace messages to the Syslog server.
    ''' </summary>
    ''' <param name="Message">The Message which will be written to the Syslog.</param>
    ''' <remarks>
    ''' The message is prefixed with the admin version.
    ''' </remarks>
    Public Sub Send(ByVal Message As String)
        Try
            ' With no LogWriter, or an empty or Nothing message, the call does nothing.
            If (Not LogWriter Is Nothing) Then
                If Not Message Is Nothing AndAlso Message.Length > 0 Then

                    ' The version is right-aligned in 15 characters, followed by Offset spaces,
                    ' one more space and the text. For example, version "5.1" with Offset 2 gives
                    ' 12 spaces, "5.1", 3 spaces, then the message. A negative Offset makes
                    ' PadLeft throw, and the empty Catch drops the message.
                    Message = String.Format("{0}{1} {2}", ADMINVERSION.ToString.PadLeft(15, " "c), "".PadLeft(Offset, " "c), Message)

                    LogWriter.QueueMessage(Message)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Used to initialize or reconfigure the trace function.
    ''' </summary>
    ''' <remarks>
    ''' The client administrator has its own trace file.
    ''' </remarks>
    Public Sub InitLogWriter()

        Try

            ' The writer is created only once. Later calls keep the existing instance and its
            ' host, which UpdateTraceLevels may have changed.
            If (LogWriter Is Nothing) Then
                LogWriter = LogWriter.GetLogWriter("")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub InitTraceFacilities()

        Try
            ' The default and admin facilities get the same name. The messaging name ends with a
            ' space.
            TraceFacilities.DefaultTraceFacility.Name = "CL-Admin:"

            TraceFacilities.AdminTraceFacility.Name = "CL-Admin:"
            TraceFacilities.AdminMessagingTraceFacility.Name = "MSG-CL-Admin: "

            TraceFacilities.ReportingTraceFacility.Name = "CL-AdmReport:"
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates the trace Levels and the Syslog host connection
    ''' </summary>
    ''' <param name="settings">The settings received from the Tracesettings Message.</param>
    ''' <remarks>
    ''' If no setting has been set the trace resets to level Verbose for all Facilities and reset the syslog host connection to localhost.
    ''' </remarks>
    Public Sub UpdateTraceLevels(Optional ByVal settings As MSG_Admin_TraceSettings = Nothing)

        Try
            ' Called with no settings, the method loads the stored settings only on first use.
            ' Once CurrentSettings exists, a call without settings changes nothing.
            If (settings Is Nothing) Then
                If CurrentSettings Is Nothing Then
                    settings = TraceSettingsHandler.Read()
                Else
                    Exit Sub
                End If
            End If

                ' The comparison uses the settings type's own <> operator. Settings equal to the
                ' current ones skip every switch update, any reconnect and the save.
                Dim changes As Boolean = (settings <> CurrentSettings)

                If changes Then

                    If (Not settings.TraceSettings Is Nothing) Then

                        ' The default, admin and reporting switches all take the Admin level;
                        ' only the messaging switch uses Messaging.
                        Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, settings.TraceSettings(wellevex.Tracing.Administration_TraceKeys.Admin))
                        Registry.UpdateTraceLevel(TraceSwitches.AdminTraceSwitch, settings.TraceSettings(wellevex.Tracing.Administration_TraceKeys.Admin))
                        Registry.UpdateTraceLevel(TraceSwitches.AdminMessagingTraceSwitch, settings.TraceSettings(wellevex.Tracing.Administration_TraceKeys.Messaging))
                        Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, settings.TraceSettings(wellevex.Tracing.Administration_TraceKeys.Admin))

                        ' The host is compared case-insensitively, so "LOGHOST" and "loghost" keep
                        ' the current connection. The writer is closed before Host changes and
                        ' reconnected after. If Sysloghost is Nothing, ToLower throws after the
                        ' levels are set, and Save is skipped.
                        If LogWriter.Host.ToLower <> settings.Sysloghost.ToLower Then
                            LogWriter.Close()
                            LogWriter.Host = settings.Sysloghost
                            LogWriter.Connect()
                        End If

                    Else

                        ' Settings without a TraceSettings collection fall back to Verbose on all
                        ' four switches and a localhost syslog target.
                        Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, System.Diagnostics.TraceLevel.Verbose)
                        Registry.UpdateTraceLevel(TraceSwitches.AdminTraceSwitch, System.Diagnostics.TraceLevel.Verbose)
                        Registry.UpdateTraceLevel(TraceSwitches.AdminMessagingTraceSwitch, System.Diagnostics.TraceLevel.Verbose)
                        Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, System.Diagnostics.TraceLevel.Verbose)

                        If LogWriter.Host.ToLower <> "localhost".ToLower Then
                            LogWriter.Close()
                            LogWriter.Host = "localhost"
                            LogWriter.Connect()
                        End If

                    End If

                    ' The settings are saved only after they have been applied, so an exception
                    ' before this point leaves the stored settings unchanged.
                    TraceSettingsHandler.Save(settings)

                End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "HelpLocation"

    Public Function GetHelpLocation() As String

        Try
            Dim culture As String = LoggedinAdministrator.Culture

            ' Only an empty culture or exactly "de" maps to German. "de-DE", "de-AT" or "fr" all
            ' map to "en-US".
            If String.IsNullOrEmpty(culture) OrElse culture = "de" Then
                culture = "de-DE"
            Else
                culture = "en-US"
            End If

            ' The path is built from the help root, the major and minor version, and the culture.
            ' For example, version 3.2 with culture "de" gives
            ' {HelpLocation}/3.2/de-DE/All/Default.htm.
            Return $"{LoggedinAdministrator.HelpLocation}/{Version.Major}.{Version.Minor}/{culture}/All/Default.htm"
        Catch

        End Try

        ' Any exception above, such as LoggedinAdministrator being Nothing, is swallowed, and the
        ' caller gets an empty string.
        Return String.Empty

    End Function

#End Region

End Class
