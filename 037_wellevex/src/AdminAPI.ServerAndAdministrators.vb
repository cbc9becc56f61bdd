' Keeps an administrator client's local copy of server configuration, administrators and
' permissions in step with the server, and sends the admin requests that change it. A full system
' snapshot clears every local store through CleanDataStores, refills them, and loads the received
' spell checker dictionaries into storage shared by all instances. Smaller incoming messages
' update single values such as server state, failover, update flag or licence limits, and raise
' matching events. Registration sets the logged-in administrator, culture, clock offset and
' permission profile. Each request method only builds and sends one message, or two in sequence
' for server synchronisation, tracing any exception instead of rethrowing it.
Option Strict Off
Option Explicit On
Imports wellevex.Client
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging

Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.ChatMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralMessaging

Imports VellaTo.SearchCriteriaDefinition

Imports VellaTo.Synchronisation
Imports VellaTo.Localisation

Imports wellevex.PerformanceIndicators
Imports VellaTo.DispatcherMessaging

Imports VellaTo.StatisticsMessaging
Imports VellaTo.ReportMessaging

Partial Public Class AdminAPI
    Inherits ClientAPI

#Region " Message handler "


    ''' <summary>
    ''' The stores must be cleared before anything is filled, or entries from an earlier snapshot
    ''' would survive beside the new ones. CleanDataStores traces its own exceptions, so filling
    ''' goes ahead even if clearing stopped partway. The base handler for MSG_Server_Data runs next
    ''' and fills the stores it handles; the rest are filled here from the same message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Server_SystemConfigAndState)
        'Clean the Datastore from all old Data
        CleanDataStores()
        'Fill all datastores with the data from the message
        MyBase.HandleMessage(CType(Message, MSG_Server_Data))
        'Fill the local datastore with all agent profiles
        If Message.AgentProfiles IsNot Nothing Then UserProfiles.AddRange(Message.AgentProfiles)
        'Fill the local datastores
        UserProfileGroups.Fill(Message.AgentProfileGroup)
        SkillGroups.Fill(Message.SkillGroups)
        LanguageGroups.Fill(Message.LanguageGroups)
        Administrators.Fill(Message.Administrators)
        AdministratorProfiles.Fill(Message.AdministratorProfiles)
        AdministratorProfileRelations.Fill(Message.AdministratorSkillProfileRelations)
        Holidays.Fill(Message.Holidays)
        Activities.Fill(Message.Activities)
        VIPClasses.Fill(Message.VIPClasses)
        VIPClassFilters.Fill(Message.VIPClassFilters)
        ConversationClasses.Fill(Message.ConversationClasses)
        ConversationClassFilters.Fill(Message.ConversationClassFilters)
        CrystalReports.Fill(Message.CrystalReports)
        ReportDesigns.Fill(Message.ReportDesigns)
        ' updateReportUsername is given the report list before Reports.Fill receives it.
        updateReportUsername(Message.Reports)
        Reports.Fill(Message.Reports)
        WallboardDisplayConfigurations.Fill(Message.WallboardDisplayConfigurations)
        WallboardConfigurations.Fill(Message.WallboardConfigurations)
        BoilerPlates.Fill(Message.Boilerplates)

        ' Dictionaries are loaded only after the store is filled, because the loop reads the store
        ' rather than the message. A dictionary that fails to load is traced inside LoadDictionary
        ' and the loop moves on to the next one.
        SpellCheckerDictionaries.Fill(Message.SpellCheckerDictionaries)
        For Each Dictionary As Struct_SpellCheckerDictionary In SpellCheckerDictionaries
            LoadDictionary(Dictionary)
        Next
        ' The whole configuration is taken from the snapshot, including FailoverEnabled as the
        ' message carries it, unlike the MSG_ServerConfiguration handler below, which keeps the
        ' local FailoverEnabled value.
        ServerConfiguration = Message.ServerConfiguration
        RoutingGroups.Fill(Message.RoutingGroups)
    End Sub

    ''' <summary>The shared dictionaries of the spell checkers (UseSharedDictionaries).</summary>
    Private Shared ReadOnly SharedDictionaries As New DevExpress.XtraSpellChecker.SharedDictionaryStorage

    ''' <summary>Loads a received dictionary into the shared dictionaries of the spell checkers.</summary>
    Private Sub LoadDictionary(Dictionary As Struct_SpellCheckerDictionary)
        ' An unknown culture name makes the CultureInfo constructor throw, and a missing
        ' dictionary or affix byte array makes the MemoryStream constructor throw. Either is
        ' traced, and the dictionary is not added.
        Try
            Dim Hunspell As New DevExpress.XtraSpellChecker.HunspellDictionary With {.Culture = New Globalization.CultureInfo(Dictionary.Culture)}
            Hunspell.LoadFromStream(New IO.MemoryStream(Dictionary.Dictionary), New IO.MemoryStream(Dictionary.Affix))
            ' SharedDictionaries is Shared, so a dictionary added here is visible to every
            ' AdminAPI instance in the process, not only this one.
            SharedDictionaries.Dictionaries.Add(Hunspell)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_ServerConfiguration)
        'set only failoverenabled
        'FailoverEnabled is private information for the server and is not transfered to a client
        'So in order to not loose this information, cache it and after reset it
        Dim Failover As Boolean = ServerConfiguration.FailoverEnabled
        ServerConfiguration = Message.ServerData
        ServerConfiguration.FailoverEnabled = Failover

        ' The TimeSpan settings become whole seconds, so a width of 1 minute 30 seconds gives
        ' EntryWidth = 90. CInt rounds halves to even, so 2.5 seconds becomes 2, and a value too
        ' large for Integer throws OverflowException.
        StatisticsConfiguration = New Struct_StatisticsConfiguration With {
            .EntryWidth = CInt(ServerConfiguration.StatisticsEntryWidth.TotalSeconds),
            .MaxTotalWidth = CInt(ServerConfiguration.StatisticsMaxTotalWidth.TotalSeconds),
            .HistogramBins = ServerConfiguration.HistogramBins}

        ' The regex options are copied into RegExParser so that later parsing uses the server's
        ' settings.
        RegExParser.RegExOptions = ServerConfiguration.RegOptions

        ' The event is raised last, so subscribers see the new configuration, statistics settings
        ' and regex options together.
        RaiseEvent ServerConfigurationReceived(Me, New ServerDataEventArgs With {.Data = ServerConfiguration})
    End Sub


    Public Sub HandleMessage(ByVal Message As MSG_Dispatcher_FailoverEnabled)
        ' Only the one flag changes in place. Subscribers get the dedicated failover event, not
        ' ServerConfigurationReceived.
        ServerConfiguration.FailoverEnabled = Message.FailowerEnabled
        RaiseEvent ServerFailoverEnabled(Me, New ServerFailoverEnabledEventArgs With {.FailoverEnabled = Message.FailowerEnabled})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Dispatcher_ServerState)
        ' The state is patched into the cached configuration, and the whole configuration is
        ' passed on, so subscribers read the same object that the full configuration message would
        ' give them.
        ServerConfiguration.State = Message.State
        RaiseEvent ServerConfigurationReceived(Me, New ServerDataEventArgs With {.Data = ServerConfiguration})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Dispatcher_StandbyLicensingState)
        ' Nothing is stored. The missing licences and server type go straight to subscribers.
        RaiseEvent StandbyLicensingErrorReceived(Me, New StandbyLicensingErrorEventArgs With {.Missing_Licenses = Message.Missing_Licenses, .ServerType = Message.ServerType})
    End Sub

    Public ReadOnly Property isUpdating As Boolean
        Get
            Return _isUpdating
        End Get
    End Property
    Public ReadOnly Property updateStartTime As DateTime
        Get
            Return _updateStartTime
        End Get
    End Property
    Public Sub HandleMessage(ByVal Message As MSG_Admin_SetUpdatingFlag)
        _isUpdating = Message.isUpdating
        ' ToLocalTime treats an Unspecified time as UTC and leaves a time that is already Local
        ' unchanged. updateStartTime therefore always reads in local time.
        _updateStartTime = Message.UpdatingStartTime.ToLocalTime
        RaiseEvent updatingStateChanged(Me, Message.isUpdating)
    End Sub

#End Region


#Region "Region Serverconfiguration"

    Public Sub Request_Admin_Get_ServerData()
        Try
            ' An empty MSG_ServerConfiguration is sent. It is the same message type that the
            ' HandleMessage overload above applies when one arrives.
            Dim Msg As New MSG_ServerConfiguration

            SendMessage(Msg)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub Request_Admin_Set_ServerData(ByVal ServerData As Struct_ServerConfiguration)
        Try
            ' Only the message is sent. The local ServerConfiguration stays as it is until a
            ' configuration message arrives.
            Dim Msg As New MSG_Save_ServerConfiguration
            Msg.ServerData = ServerData

            SendMessage(Msg)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Synchronize"

    Public Sub Request_Admin_SynchronizeServers(ByVal Configuration As Boolean, ByVal Tracking As Boolean)
        Try
            ' The count request is sent before the synchronisation request. If the first
            ' SendMessage throws, the second message is never sent.
            Dim Msg As New MSG_Sync_Tracking_Count
            Msg.IncludeConfigurationTables = Configuration
            Msg.IncludeTrackingTables = Tracking
            SendMessage(Msg)

            Dim Msg2 As New MSG_Synchronize_Servers
            Msg2.Configuration = Configuration
            Msg2.Tracking = Tracking
            SendMessage(Msg2)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Licensing"

    Public Sub HandleMessage(ByVal message As MSG_ApplyActivationKey)
        ' RaiseEvent calls subscribers synchronously, so the Try here also traces exceptions
        ' thrown inside subscribers' handlers. The same holds for the next two licensing handlers.
        Try
            RaiseEvent ActivationKeyApplyResultReceived(Me, New ActivationKeyApplyResultEventArgs With {.Result = message.Result})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_AddLicense)
        Try
            RaiseEvent AddLicenseResultReceived(Me, New AddLicenseResultEventArgs With {.Result = message.Result})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Sub HandleMessage(ByVal message As MSG_ActivationRequest)
        Try
            RaiseEvent ActivationRequestReceived(Me, New ActivationRequestEventArgs With {.Data = message.ActivationRequest, .ActivationRequestResult = message.ActivationRequestResult})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "AdminProfiles"

    Public Sub HandleMessage(ByVal message As MSG_Admins)
        ' The base handler sits outside the Try, so its exceptions reach the caller. The two
        ' updates after it read the Administrators store that it has just refreshed.
        MyBase.HandleMessage(message)
        Try
            UpdateLoggedinAdministrator()
            UpdateCulture()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_LicenseLimits)
        Try
            ' The limits are only stored; no event tells subscribers that they changed.
            Limits = message.Limits
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub SetLicenseLimits(ByVal Limits As LicenseQuantities)
        Try
            ' The local Limits value is not changed here; only an incoming MSG_LicenseLimits
            ' changes it.
            Dim msg As New MSG_LicenseLimits
            msg.Limits = Limits
            SendMessage(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateLoggedinAdministrator()
        Try
            Dim Admin As Struct_Administrator = Nothing

            ' The logged-in administrator is matched by Key. If it is Nothing, the
            ' NullReferenceException is traced and nothing is updated. If no match is found,
            ' permissions stay as they were and no relations are requested.
            If Administrators.TryGetValue(LoggedinAdministrator.Key, Admin) Then
                LoggedinAdministrator.Update(Admin)
                LoggedinAdministrator.PermissionProfile.IsRoot = Admin.IsRootAdmin
                LoggedinAdministrator.PermissionProfile.Add(Admin.BasicPermissions)

                ' The skill profile relations are requested again so that the skill-scoped
                ' permissions can follow the refreshed administrator.
                Request_SkillProfileRelations(LoggedinAdministrator.Name)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateCulture()
        Try
            ' An unknown culture name throws CultureNotFoundException, which is traced.
            ' CurrentCulture then keeps its old value and no event is raised.
            CurrentCulture = New Globalization.CultureInfo(LoggedinAdministrator.Culture)
            RaiseEvent AdministratorCultureChanged(Me, New AdministratorCultureEventArgs With {.Culture = CurrentCulture})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Load Configuration"

    ''' <summary>
    ''' An exception stops the remaining Clear calls. It is traced here, and the caller goes on to
    ''' fill the stores.
    ''' </summary>
    Private Sub CleanDataStores()
        Try
            Holidays.Clear()
            AdministratorProfileRelations.Clear()
            AdministratorProfiles.Clear()
            WallboardDisplayConfigurations.Clear()
            Severities.Clear()
            SeverityMappings.Clear()
            PerformanceIndicators.Clear()
            UserProfileGroups.Clear()
            VIPClasses.Clear()
            VIPClassFilters.Clear()
            ConversationClasses.Clear()
            ConversationClassFilters.Clear()
            ClosedAlarms.Clear()
            WallboardConfigurations.Clear()

            Administrators.Clear()
            Activities.Clear()
            Agents.Clear()
            UserProfileGroups.Clear()
            Conversations.Clear()
            Skills.Clear()
            SkillQualifications.Clear()
            SkillGroups.Clear()
            Languages.Clear()
            LanguageQualifications.Clear()
            LanguageGroups.Clear()
            ACDs.Clear()
            Campaigns.Clear()
            Alarms.Clear()
            ' TimeStamps is created by the first MSG_RealtimeStatistics, so it can still be Nothing here.
            TimeStamps?.Clear()
            SpellCheckerDictionaries.Clear()
            BoilerPlates.Clear()
            CrystalReports.Clear()

            ' Statistics settings return to the structure's defaults until a
            ' MSG_ServerConfiguration sets them again.
            StatisticsConfiguration = New Struct_StatisticsConfiguration
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Administrators"

    ''' <summary>
    ''' The first registration seeds the empty Administrators store with this admin. That happens
    ''' before the base handler runs.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As MSG_Admin_Register)
        'Save first admin
        If Administrators.Count = 0 Then Administrators.Add(message.AdminData)

        MyBase.HandleMessage(message)

        Try
            ' The offset is the local UTC time minus the server time. With a local clock at
            ' 12:00:05 and a server time of 12:00:00, TimeDiff is +5 seconds.
            ServerTime.TimeDiff = DateAndTime.Now.ToUniversalTime - message.ServerTime
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' Registrations of other administrators stop after the base handler and clock update. Only
        ' the first login, or a message with the same ID as the logged-in administrator, changes
        ' the session.
        If LoggedinAdministrator Is Nothing OrElse LoggedinAdministrator.ID = message.AdminData.ID Then
            Dim clientUICulture As String = System.Threading.Thread.CurrentThread.CurrentUICulture.Name

            ' The administrator's saved culture takes precedence. The thread's UI culture is used
            ' only when that field is null or empty.
            If String.IsNullOrEmpty(message.AdminData.Culture) = False Then
                clientUICulture = message.AdminData.Culture
            End If
            CurrentCulture = New Globalization.CultureInfo(clientUICulture)
            LoggedinAdministrator = message.AdminData

            ' Permissions are built only for a successful registration. The Registered event below
            ' is raised whatever RegisterOK holds, with that state passed along.
            If message.RegisterOK = TriState.True Then
                LoggedinAdministrator.PermissionProfile.Add(LoggedinAdministrator.BasicPermissions)
                LoggedinAdministrator.PermissionProfile.IsRoot = LoggedinAdministrator.IsRootAdmin
                If AdministratorProfileRelations IsNot Nothing Then
                    ' For each relation that belongs to this administrator, every profile with the
                    ' relation's SkillProfileID adds its ACD and campaign permission sets, scoped
                    ' to that relation's SkillID. A profile named by two relations is therefore
                    ' added once for each skill.
                    For Each APR As Struct_AdministratorProfileRelation In AdministratorProfileRelations
                        If APR IsNot Nothing Then
                            If APR.AdminID = LoggedinAdministrator.ID Then

                                For Each SkillProfile As Struct_AdministratorProfile In From AD In AdministratorProfiles Where AD IsNot Nothing AndAlso AD.ID = APR.SkillProfileID
                                    If SkillProfile IsNot Nothing Then
                                        LoggedinAdministrator.PermissionProfile.Add(SkillProfile.ACDPermissionSet, APR.SkillID)
                                        LoggedinAdministrator.PermissionProfile.Add(SkillProfile.CampaignPermissionSet, APR.SkillID)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            RaiseEvent Registered(Me, New RegisterEventArgs With {.Administrator = LoggedinAdministrator, .State = message.RegisterOK, .LoginResult = message.LoginReason, .LicensingOK = message.LicensingOK, .LoggedinHost = message.LoggedinHost})
        End If
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_Admin_Unregister)
        Try
            If message.ID = LoggedinAdministrator.ID Then
                ' Closed and UnregisterReason are set before the event, so subscribers can read
                ' them. A message for another administrator's ID is ignored.
                Closed = True
                UnregisterReason = message.Reason
                RaiseEvent Unregistered(Me, New UnregisterEventArgs With {.UnregisterReason = message.Reason, .Name = message.Administrator})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal message As MSG_All_AdministratorProfiles)
        Try
            ' The dictionary's Values replace the store, and the relations are requested again
            ' because they point at profile IDs. A message with no profiles empties the store and
            ' requests nothing.
            If message.Profiles IsNot Nothing Then
                AdministratorProfiles.Replace(message.Profiles.Values)
                Request_SkillProfileRelations(LoggedinAdministrator.Name)
            Else
                AdministratorProfiles.Clear()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_CloseChat)
        ' A close of an agent chat is looked up by AgentID, while the two manager chat messages
        ' below are looked up by Sender. All three hand the looked-up agent to subscribers.
        RaiseEvent InternalChatClosed(Me, New AgentEventArgs With {.Agent = Agents.TryGetValue(Message.AgentID)})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_CloseManagerChat)
        RaiseEvent InternalChatClosed(Me, New AgentEventArgs With {.Agent = Agents.TryGetValue(Message.Sender)})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_SendManagerChatMessage)
        RaiseEvent InternalChatMessageReceived(Me, New InternalChatMessageEventArgs With {.Agent = Agents.TryGetValue(Message.Sender), .Message = Message.Message})
    End Sub

    Public Sub RequestDeleteAdministrator(ByVal admin As Struct_Administrator)
        Try
            ' The delete, list and save requests below only send their message. The local
            ' Administrators store changes only when MSG_Admins or a registration arrives.
            Dim Msg As New MSG_Delete_Admin
            Msg.AdminToDelete = admin

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RequestAdmins()
        Try
            SendMessage(New MSG_Admins)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RequestSaveAdministrator(ByVal admin As Struct_Administrator)
        Try
            Dim Msg As New MSG_Save_Admin
            Msg.AdminToSave = admin

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "SkillProfileRelations"

    Public Sub Request_SkillProfileRelations(ByVal Admin As String)
        Try
            ' Relations are requested by administrator name. This is the request that
            ' UpdateLoggedinAdministrator and the profile handler issue.
            Dim Msg As New MSG_SkillProfileRelations
            Msg.AdminName = Admin

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_Configuration()
        Try
            Dim Msg As New MSG_Admin_Configuration

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_AdministratorProfileRelations(ByVal AdminName As String)
        Try
            ' MSG_Administrator_SkillProfileRelations is a separate message type from the one
            ' Request_SkillProfileRelations sends, though both are requests by administrator name.
            Dim Msg As New MSG_Administrator_SkillProfileRelations
            Msg.AdminName = AdminName

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Save_AdminProfileRelations(ByVal ProfileRelations As List(Of Struct_AdministratorProfileRelation), ByVal ForAdmin As Struct_Administrator)
        Try
            ' The whole list is sent together with the administrator it belongs to.
            Dim Msg As New MSG_AdministratorProfileRelations2()
            Msg.ProfileRelations = ProfileRelations
            Msg.Admin = ForAdmin

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "AdminProfile"
    Public Sub Request_Admin_Save_AdministratorProfile(ByVal Profile As Struct_AdministratorProfile)
        Try
            ' The profile is only sent. AdministratorProfiles changes when
            ' MSG_All_AdministratorProfiles arrives, for example after
            ' Request_Admin_Get_All_Profiles.
            Dim Msg As New MSG_Save_Profile
            Msg.Profile = Profile

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub Request_Admin_Delete_AdministratorProfile(ByVal Profile As Struct_AdministratorProfile)
        Try
            Dim Msg As New MSG_Delete_Profile
            Msg.Profile = Profile

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Get_All_Profiles()
        Try
            Dim Msg As New MSG_All_AdministratorProfiles

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Databases Backup and Restore"

    Public Sub HandleMessage(ByVal Message As MSG_Clean_DatabaseResult)
        ' The database result handlers in this region keep no state. Each copies the message
        ' fields into event arguments for subscribers.
        RaiseEvent DatabaseCleanResultReceived(Me, New DatabaseCleanResultEventArgs With {.Agents = Message.Agents, .Languages = Message.Languages, .Skills = Message.Skills, .Total = Message.Total})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_GetBackups)
        RaiseEvent AllDatabaseBackupsReceived(Me, New DatabaseBackupsEventArgs With {.Backups = Message.BackupFiles})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_Create_Backup)
        RaiseEvent DatabaseBackupCreated(Me, New DatabaseBackupEventArgs With {.BackupFile = Message.BackupFile, .State = Message.Status})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_Restore_Backup)
        RaiseEvent DatabaseBackupRestored(Me, New DatabaseBackupEventArgs With {.BackupFile = Message.BackupFile, .State = Message.Status})
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_Admin_Delete_Backup)
        RaiseEvent DatabaseBackupDeleted(Me, New DatabaseBackupEventArgs With {.BackupFile = Message.BackupFile, .State = Message.Status})
    End Sub

#End Region

#Region "Crystal Report"

    Public Sub Request_Admin_Save_CrystalReport(ByVal Report As Struct_CrystalReport)
        Try
            Dim Msg As New MSG_Save_CrystalReport
            ' The logged-in administrator's name goes with the report. If no administrator is
            ' logged in, the exception is traced and nothing is sent, and the delete request below
            ' behaves the same way.
            Msg.AdminName = LoggedinAdministrator.Name
            Msg.Report = Report

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_Admin_Delete_CrystalReport(ByVal Report As Struct_CrystalReport)
        Try
            Dim Msg As New MSG_Delete_CrystalReport
            Msg.AdminName = LoggedinAdministrator.Name
            Msg.Report = Report

            SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
