' Adds administrator behaviour to the shared client API. Shadowed collection properties keep a
' backing field and the matching base property pointing at the same list, and only Skills also
' wires change handlers. Outgoing requests each build one message, or one per agent, and hand it
' to MyBase.SendMessage inside a Try block, so failures go to Trace.Error instead of reaching the
' caller. Incoming HandleMessage overloads update shared collections such as Reports,
' AdministratorProfileRelations, UserProfileGroups and agent greeting files. They rebuild the
' logged-in administrator's ACD and campaign permissions from profile relations, and they raise
' events for subscribers. Registration needs AdminName set first, and the unregister, relation and
' chat paths read LoggedinAdministrator.
Imports VellaTo
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports VellaTo.ReportMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralMessaging
Imports VellaTo.ChatMessaging

Partial Public Class AdminAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Setting Skills also sets MyBase.Skills, so base-class code and this class use the same list.
    ''' The setter moves the ValueAdded and ValueChanged subscriptions from the old list to the new
    ''' one, so additions and changes reach Skills_DataChanged.
    ''' </summary>
    Public Shadows Property Skills As KeyedList(Of Struct_Skill)
        Get
            Return _skills
        End Get
        Set(ByVal value As KeyedList(Of Struct_Skill))
            ' Handlers come off the previous list first. Otherwise a replaced list would keep
            ' calling Skills_DataChanged, and a list assigned again would get a second
            ' subscription and fire the handler twice per change.
            If _skills IsNot Nothing Then
                RemoveHandler _skills.ValueAdded, AddressOf Skills_DataChanged
                RemoveHandler _skills.ValueChanged, AddressOf Skills_DataChanged
            End If
            _skills = value
            MyBase.Skills = value

            ' This goes through the getter, which returns the _skills just assigned. A Nothing
            ' value has no events to attach to and throws here, so the setter expects a
            ' non-Nothing list.
            AddHandler Me.Skills.ValueAdded, AddressOf Skills_DataChanged
            AddHandler Me.Skills.ValueChanged, AddressOf Skills_DataChanged
        End Set
    End Property

    ''' <summary>
    ''' Like the other shadowed collections below, this only keeps the backing field and MyBase's
    ''' property on the same list and attaches no change handlers.
    ''' </summary>
    Public Shadows Property SkillQualifications As KeyedList(Of Struct_SkillQualification)
        Get
            Return _skillQualifications
        End Get
        Set(ByVal value As KeyedList(Of Struct_SkillQualification))
            _skillQualifications = value
            MyBase.SkillQualifications = value
        End Set
    End Property

    Public Shadows Property Languages As KeyedList(Of Struct_Language)
        Get
            Return _languages
        End Get
        Set(ByVal value As KeyedList(Of Struct_Language))
            _languages = value
            MyBase.Languages = value
        End Set
    End Property

    Public Shadows Property LanguageQualifications As KeyedList(Of Struct_LanguageQualification)
        Get
            Return _languageQualifications
        End Get
        Set(ByVal value As KeyedList(Of Struct_LanguageQualification))
            _languageQualifications = value
            MyBase.LanguageQualifications = value
        End Set
    End Property

    Public Shadows Property ACDs As KeyedList(Of DisplayACD)
        Get
            Return _acds
        End Get
        Set(ByVal value As KeyedList(Of DisplayACD))
            _acds = value
            MyBase.ACDs = value
        End Set
    End Property

    Public Shadows Property Campaigns As KeyedList(Of DisplayCampaign)
        Get
            Return _campaigns
        End Get
        Set(ByVal value As KeyedList(Of DisplayCampaign))
            _campaigns = value
            MyBase.Campaigns = value
        End Set
    End Property

    Public Shadows Property Alarms As KeyedList(Of Struct_Alarm)
        Get
            Return _alarms
        End Get
        Set(ByVal value As KeyedList(Of Struct_Alarm))
            _alarms = value
            MyBase.Alarms = value
        End Set
    End Property

    ''' <summary>
    ''' keyedlist of skillgroups
    ''' </summary>
    Public Shadows Property SkillGroups As KeyedList(Of Struct_SkillGroup)
        Get
            Return _skillGroups
        End Get
        Set(ByVal value As KeyedList(Of Struct_SkillGroup))
            _skillGroups = value
            MyBase.SkillGroups = value
        End Set
    End Property

    ''' <summary>
    ''' keyedlist of languagegroups
    ''' </summary>
    Public Shadows Property LanguageGroups As KeyedList(Of Struct_LanguageGroup)
        Get
            Return _languageGroups
        End Get
        Set(ByVal value As KeyedList(Of Struct_LanguageGroup))
            _languageGroups = value
            MyBase.LanguageGroups = value
        End Set
    End Property

    ''' <summary>
    ''' Registration is skipped when AdminName is empty. VB's = also treats Nothing as equal to "",
    ''' so an unset name counts as empty too.
    ''' </summary>
    Public Overloads Overrides Sub Request_Register()
        Try
            If AdminName = "" Then Return
            Request_Admin_Register()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without a logged-in administrator nothing is sent, because the message needs that
    ''' administrator's ID.
    ''' </summary>
    Public Sub Request_Admin_Unregister()
        Dim Message As MSG_Admin_Unregister

        Try
            If LoggedinAdministrator Is Nothing Then Return

            Message = New MSG_Admin_Unregister With {
            .ID = LoggedinAdministrator.ID
            }

            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The credentials come from the Password, AdminName and AdminDomain properties, together with
    ''' Version. AdminData is sent as a new, empty Struct_Administrator.
    ''' </summary>
    Public Sub Request_Admin_Register()
        Dim Admin As MSG_Admin_Register

        Try
            Admin = New MSG_Admin_Register With {
                .Passwort = Password,
                .AdminName = AdminName,
                .AdminDomain = AdminDomain,
                .AdminData = New Struct_Administrator,
                .Version = Version
                }

            MyBase.SendMessage(Admin)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Owner names are filled in before the reports are put into a new MSG_Reports, so the base
    ''' handler gets reports whose UserName is already resolved.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.ReportMessaging.MSG_Reports)
        Try
            updateReportUsername(Message.Reports)
            Dim m As New MSG_Reports
            m.Reports = Message.Reports
            MyBase.HandleMessage(m)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>One report (sent to all consoles when its auto-run state changes, or asked for): added or updated in Reports.</summary>
    Public Sub HandleMessage(Message As VellaTo.ReportMessaging.MSG_Report)
        ' A message with no report is ignored. The single report is wrapped in an array so the
        ' same name lookup used for report lists applies before AddOrUpdate.
        If Message.Report Is Nothing Then Exit Sub
        updateReportUsername({Message.Report})
        Reports.AddOrUpdate(Message.Report)
    End Sub

    ''' <summary>
    ''' A null or empty sequence is skipped, and so is any report with an empty OwnerID. When the
    ''' owner ID is not found, the null-conditional a?.Name gives Nothing, so UserName is set to
    ''' Nothing instead of keeping an old name.
    ''' </summary>
    Private Sub updateReportUsername(reports As IEnumerable(Of Struct_Report))
        If reports IsNot Nothing AndAlso reports.Count > 0 Then
            For Each r In reports
                If Not String.IsNullOrEmpty(r.OwnerID) Then
                    ' For Administrator reports the owner is looked up among Administrators, and for
                    ' Supervisor reports among Agents. Other report types keep whatever UserName they
                    ' already had.
                    If r.ReportType = ReportType.Administrator Then
                        Dim a = Me.Administrators.TryGetValue(r.OwnerID)
                        r.UserName = a?.Name
                    ElseIf r.ReportType = ReportType.Supervisor Then
                        Dim a = Me.Agents.TryGetValue(r.OwnerID)
                        r.UserName = a?.Name
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Relations are passed to Fill only when present. Permissions are rebuilt only when the
    ''' message's AdminName equals the logged-in administrator's Name. Relations sent for another
    ''' administrator update the collection and the event but leave the logged-in administrator's
    ''' rights unchanged.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AdministratorMessaging.MSG_SkillProfileRelations)
        If Message.SkillProfileRelations IsNot Nothing Then AdministratorProfileRelations.Fill(Message.SkillProfileRelations.Values)

        If LoggedinAdministrator IsNot Nothing AndAlso Message.AdminName = LoggedinAdministrator.Name Then
            ' Both permission sets are emptied before rebuilding, so rights from relations no
            ' longer present are dropped. When the message has no relations, or
            ' AdministratorProfiles is Nothing, the administrator ends up with no ACD or campaign
            ' permissions.
            LoggedinAdministrator.PermissionProfile.ACD_PermissionSet.Clear()
            LoggedinAdministrator.PermissionProfile.Campaign_PermissionSet.Clear()
            If Message.SkillProfileRelations IsNot Nothing AndAlso AdministratorProfiles IsNot Nothing Then
                ' Example: relation {AdminID = logged-in ID, SkillProfileID = 2, SkillID = 10}
                ' with profile ID 2 adds that profile's ACDPermissionSet and CampaignPermissionSet
                ' scoped to skill 10. A relation whose SkillProfileID matches no profile adds
                ' nothing.
                For Each SPR As Struct_AdministratorProfileRelation In Message.SkillProfileRelations.Values
                    If SPR.AdminID = LoggedinAdministrator.ID Then
                        For Each AP As Struct_AdministratorProfile In AdministratorProfiles
                            If AP.ID = SPR.SkillProfileID Then
                                LoggedinAdministrator.PermissionProfile.Add(AP.ACDPermissionSet, SPR.SkillID)
                                LoggedinAdministrator.PermissionProfile.Add(AP.CampaignPermissionSet, SPR.SkillID)
                            End If
                        Next
                    End If
                Next
            End If
        End If

        ' The event carries the ID of the administrator named in the message, together with the
        ' relations received.
        ' The event is raised only when an administrator with the message's name is known.
        Dim FoundAdmin As Struct_Administrator = (From admin In Administrators.Values Where admin.Name = Message.AdminName).FirstOrDefault
        ' If several administrators share the name, FirstOrDefault takes the ID of the first one
        ' in Administrators.Values order.
        If FoundAdmin IsNot Nothing Then
            RaiseEvent SkillProfileRelationsReceived(Me, New ProfileRelationEventArgs With {.ID = FoundAdmin.ID, .Profile = Message.SkillProfileRelations})
        End If
    End Sub

    ''' <summary>
    ''' Unlike the overload above, this one rebuilds the collection itself and updates the logged-in
    ''' administrator's permissions whatever AdminName the message carries.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As VellaTo.AdministratorMessaging.MSG_Administrator_SkillProfileRelations)
        ' Clearing before AddOrUpdate leaves exactly the received relations. When the message
        ' carries no relations, the collection stays empty.
        AdministratorProfileRelations.Clear()

        If Message.SkillProfileRelations IsNot Nothing Then
            For Each SPR As Struct_AdministratorProfileRelation In Message.SkillProfileRelations.Values
                AdministratorProfileRelations.AddOrUpdate(SPR)
            Next
        End If

        ' The rebuild rules are the same as in the other relations handler: clear both sets, then
        ' add the ACD and campaign sets of each matching profile, scoped to the relation's
        ' SkillID.
        If LoggedinAdministrator IsNot Nothing Then
            LoggedinAdministrator.PermissionProfile.ACD_PermissionSet.Clear()
            LoggedinAdministrator.PermissionProfile.Campaign_PermissionSet.Clear()
            If Message.SkillProfileRelations IsNot Nothing AndAlso AdministratorProfiles IsNot Nothing Then
                For Each SPR As Struct_AdministratorProfileRelation In Message.SkillProfileRelations.Values
                    If SPR.AdminID = LoggedinAdministrator.ID Then
                        For Each AP As Struct_AdministratorProfile In AdministratorProfiles
                            If AP.ID = SPR.SkillProfileID Then
                                LoggedinAdministrator.PermissionProfile.Add(AP.ACDPermissionSet, SPR.SkillID)
                                LoggedinAdministrator.PermissionProfile.Add(AP.CampaignPermissionSet, SPR.SkillID)
                            End If
                        Next
                    End If
                Next
            End If
        End If

        ' The event is raised only when the named administrator is known, and it uses the first
        ' match's ID.
        Dim FoundAdmin As Struct_Administrator = (From admin In Administrators.Values Where admin.Name = Message.AdminName).FirstOrDefault

        If FoundAdmin IsNot Nothing Then
            RaiseEvent SkillProfileRelationsReceived(Me, New ProfileRelationEventArgs With {.ID = FoundAdmin.ID, .Profile = Message.SkillProfileRelations})
        End If
    End Sub

    ''' <summary>
    ''' Agents is keyed by the ID as a string. The files are stored only on a known agent, but the
    ''' event is raised in every case, with whatever TryGetValue returns for an unknown ID.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_GreetingFiles)
        If Agents.ContainsKey(Message.ID.ToString) Then
            Me.Agents.TryGetValue(Message.ID.ToString).GreetingAudioFiles = Message.InboundGreetingAudioFiles
        End If

        RaiseEvent AgentGreetingFilesReceived(Me, New AgentGreetingFilesEventArgs With {.Agent = Agents.TryGetValue(Message.ID.ToString), .Audiofiles = Message.InboundGreetingAudioFiles})
    End Sub

    ''' <summary>
    ''' Only the availability flags are passed on as an event; no local state changes.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.GeneralMessaging.MSG_Agent_LicenseAvailability)
        RaiseEvent AgentLicensingExceptionReceived(Me, New AgentLicensingExceptionEventArgs With {
                                                   .AgentName = Message.AgentName,
                                                   .PredictiveLicenseAvailable = Message.PredictiveLicenseAvailable,
                                                   .PreviewLicenseAvailable = Message.PreviewLicenseAvailable,
                                                   .QueueLicenseAvailable = Message.QueueLicenseAvailable,
                                                   .SupervisorLicenseAvailable = Message.SupervisorLicenseAvailable})
    End Sub

    ''' <summary>
    ''' A message without profiles empties UserProfileGroups instead of leaving the previous groups
    ''' in place.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_AgentProfileGroups)
        If Message.Profiles IsNot Nothing Then
            UserProfileGroups.Replace(Message.Profiles.Values)
        Else
            UserProfileGroups.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Activity, wrap-up and logoff permission requests only raise events, passing the message's
    ''' agent through unchanged. Nothing here records the request or answers it.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_Request_Activity_Permission)
        RaiseEvent AgentActivityRequestReceived(Me, New AgentActivityRequestEventArgs With {
                                                .Agent = Message.Agent,
                                                .Activity = Message.Activity})
    End Sub

    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_Request_Wrapup_Permission)
        RaiseEvent AgentWrapupRequestReceived(Me, New AgentEventArgs With {
                                              .Agent = Message.Agent})
    End Sub

    Public Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_Request_Logoff_Permission)
        RaiseEvent AgentLogoffRequestReceived(Me, New AgentEventArgs With {
                                              .Agent = Message.Agent})
    End Sub


    ''' <summary>
    ''' Only the profile's ID goes into the delete message.
    ''' </summary>
    Public Sub Request_Admin_Delete_AgentProfile(Profile As Struct_UserProfileGroup)
        Dim Message As VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup

        Try
            Message = New VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup
            Message.ID = Profile.ID
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_AgentProfile(Profile As Struct_UserProfileGroup)
        Dim Message As VellaTo.AgentMessaging.MSG_Save_UserProfileGroup

        Try
            Message = New VellaTo.AgentMessaging.MSG_Save_UserProfileGroup
            Message.Profile = Profile
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The message is sent with no fields set.
    ''' </summary>
    Public Sub Request_Admin_Get_All_Agents()
        Dim Message As VellaTo.AgentMessaging.MSG_Agents

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agents
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_Agent(AgentID As Int64)
        Dim Message As VellaTo.AgentMessaging.MSG_Request_Agent

        Try
            Message = New VellaTo.AgentMessaging.MSG_Request_Agent
            Message.AgentID = AgentID
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The dictionary is keyed by agent ID and sent as one message.
    ''' </summary>
    Public Sub Request_Admin_Save_Agents(AgentConfigs As Dictionary(Of Int64, Struct_Agent))
        Dim Message As VellaTo.AgentMessaging.MSG_Save_AgentDict

        Try
            Message = New VellaTo.AgentMessaging.MSG_Save_AgentDict
            Message.Agents = AgentConfigs
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The dictionary is keyed by config.ID. Two configs with the same ID make Dictionary.Add
    ''' throw, and that exception is only traced, so nothing from the batch is sent. An empty
    ''' sequence sends an empty dictionary.
    ''' </summary>
    Public Sub Request_Admin_Save_Agents(AgentConfigs As IEnumerable(Of Struct_Agent))
        Dim dict As Dictionary(Of Int64, Struct_Agent)

        Try
            dict = New Dictionary(Of Int64, Struct_Agent)
            For Each config In AgentConfigs
                dict.Add(config.ID, config)
            Next

            Request_Admin_Save_Agents(dict)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Request_Admin_Save_AgentControlLayout
    ''' </summary>
    ''' <remarks>Do not put all agents in a single MSG_Save_AgentDictMessage, the message may get too big if you have many agents.</remarks>
    Public Sub Request_Admin_Save_AgentControlLayout(Agents As IEnumerable(Of Struct_Agent))
        Dim Message As MSG_Save_Agent_ControlLayouts

        Try
            ' One message is sent per agent. If an exception stops the loop, messages already sent
            ' stay sent and the remaining agents are skipped.
            For Each a In Agents
                Message = New MSG_Save_Agent_ControlLayouts With {.AgentID = a.ID, .ControlLayouts = a.ControlLayouts}
                MyBase.SendMessage(Message)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The delete request carries the whole dictionary in one message, keyed by agent ID.
    ''' </summary>
    Public Sub Request_Admin_Delete_Agents(AgentConfigs As Dictionary(Of Int64, Struct_Agent))
        Dim Message As VellaTo.AgentMessaging.MSG_Delete_AgentDict

        Try
            Message = New VellaTo.AgentMessaging.MSG_Delete_AgentDict
            Message.Agents = AgentConfigs
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ForceSkillLanguageChange defaults to False and is copied into the message unchanged.
    ''' </summary>
    Public Sub Request_Admin_Save_Agent(AgentConfig As Struct_Agent, Optional ByVal ForceSkillLanguageChange As Boolean = False)
        Dim Message As VellaTo.AgentMessaging.MSG_Save_Agent

        Try
            Message = New VellaTo.AgentMessaging.MSG_Save_Agent
            Message.Agent = AgentConfig
            Message.ForceSkillLanguageChange = ForceSkillLanguageChange
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only IDs travel: the source agent goes in From and the target agents in To. The
    ''' configuration copy below builds its message the same way.
    ''' </summary>
    Public Sub Request_Admin_Copy_AgentLayout(LayoutFromAgent As Int64, LayoutToAgents As IEnumerable(Of Int64))
        Dim Message As VellaTo.AgentMessaging.MSG_Copy_AgentLayout

        Try
            Message = New VellaTo.AgentMessaging.MSG_Copy_AgentLayout
            Message.From = LayoutFromAgent
            Message.To = LayoutToAgents
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Copy_AgentConfiguration(LayoutFromAgent As Int64, LayoutToAgents As IEnumerable(Of Int64))
        Dim Message As VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration

        Try
            Message = New VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration
            Message.From = LayoutFromAgent
            Message.To = LayoutToAgents
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This request uses the same message type that the greeting-file handler above receives,
    ''' filled with the agent ID and the audio file list.
    ''' </summary>
    Public Sub Request_Admin_Save_AgentGreetingFiles(AgentID As Int64, InboundGreetingAudioFiles As List(Of AudioFile))
        Dim Message As VellaTo.AgentMessaging.MSG_Agent_GreetingFiles

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agent_GreetingFiles
            Message.ID = AgentID
            Message.InboundGreetingAudioFiles = InboundGreetingAudioFiles
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The request carries only the agent ID.
    ''' </summary>
    Public Sub Request_Admin_AgentGreetingFiles(AgentID As Int64)
        Dim Message As VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles
            Message.ID = AgentID
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Sub Request_Admin_Delete_Agent(AgentConfig As Struct_Agent)
        Dim Message As VellaTo.AgentMessaging.MSG_Delete_Agent

        Try
            Message = New VellaTo.AgentMessaging.MSG_Delete_Agent
            Message.Agent = AgentConfig
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ActivityState turns the given activity on or off for the agent.
    ''' </summary>
    Public Sub Request_Admin_AgentActivity(ActivityType As Struct_Activity, Activity As Boolean, AgentID As Int64)
        Dim Message As VellaTo.AgentMessaging.MSG_Agent_Activity

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agent_Activity
            Message.AgentID = AgentID
            Message.ActivityState = Activity
            Message.ActivityType = ActivityType
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' WrapupState sets whether the agent is in wrap-up.
    ''' </summary>
    Public Sub Request_Admin_AgentWrapup(Wrapup As Boolean, AgentID As Int64)
        Dim Message As VellaTo.AgentMessaging.MSG_Agent_Wrapup

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agent_Wrapup
            Message.AgentID = AgentID
            Message.WrapupState = Wrapup
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the agent's ID is taken from the struct for the logoff message.
    ''' </summary>
    Public Sub Request_Admin_AgentUnregister(Agent As Struct_Agent)
        Dim Message As VellaTo.AgentMessaging.MSG_Agent_Logoff

        Try
            Message = New VellaTo.AgentMessaging.MSG_Agent_Logoff With {.AgentID = Agent.ID}
            MyBase.SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The chat messages read LoggedinAdministrator.ID directly. With no administrator logged in,
    ''' that throws, the exception is only traced, and nothing is sent.
    ''' </summary>
    Public Sub Request_Agent_CloseChat(AgentID As Long)
        Dim Message As MSG_CloseManagerChat

        Try
            Message = New MSG_CloseManagerChat With {.Sender = AgentID, .Manager = LoggedinAdministrator.ID}

            MyBase.SendMessage(Message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sender holds the agent ID and Manager holds the logged-in administrator's ID, the same
    ''' pairing used for closing the chat.
    ''' </summary>
    Public Sub Request_Agent_SendManagerChatMessage(AgentID As Long, Message As String)
        Dim M As MSG_SendManagerChatMessage

        Try
            M = New MSG_SendManagerChatMessage With {.Sender = AgentID, .Manager = LoggedinAdministrator.ID, .Message = Message}

            MyBase.SendMessage(M)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
