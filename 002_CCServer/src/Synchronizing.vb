' Replicates this server's state to a connected standby peer as a configuration pass, a tracking
' pass, or both. Synchronize resets the progress counters and sends a start message. The
' configuration pass then sends one save message per configuration object in a fixed order, while
' the tracking pass only records the highest ID of four tracking tables and announces the start.
' The tracking rows go out later, when the peer raises OnDataReseted: a background task turns each
' row into a parameterized INSERT message and pauses after every 100 rows until OnDataSyncProceed
' signals the shared AutoResetEvent. Every write to TotalSynchronizedStatements goes through its
' setter, which reports progress through InFormAdminAboutCurrentSyncState, and Synchronize
' attaches the two peer event handlers that the code finishing a pass detaches again.
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Module Synchronizing


#Region "Fields"
    ''' <summary>
    ''' Blocks a second concurrent start. Synchronize sets it; it is cleared when the sync
    ''' finishes.
    ''' </summary>
    Public IsSynchronizing As Boolean = False
    ''' <summary>
    ''' Set by SendTracking when a table stopped early; reported in the tracking completion.
    ''' </summary>
    Private TrackingHasError As Boolean = False
    ''' <summary>
    ''' Starts unsignalled. SendTracking waits on it after each batch of 100 rows and
    ''' OnDataSyncProceed sets it. One Set releases one wait, and a signal that arrives before the
    ''' wait is kept, so the next WaitOne then returns at once.
    ''' </summary>
    Private WaitProceedMessage As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Highest IDs recorded by Sync_Statistics before the tracking start is announced. SendTracking
    ''' sends only rows with an ID at or below them, so rows written during the sync are left out.
    ''' When MaxID finds an empty table or fails, the value is 0.
    ''' </summary>
    Private MaxAgentTrackingID As Integer
    Private MaxConversationTrackingDetailsID As Integer
    Private MaxConversationTrackingStatisticsID As Integer
    Private MaxCallAttachedDataID As Integer
    ''' <summary>
    ''' The optional argument is used only by the setter. Every assignment, including each "+= 1",
    ''' which reads and then writes, calls InFormAdminAboutCurrentSyncState with it: False reports
    ''' to administrators only, and True also sends the progress to the peer. The getter ignores the
    ''' argument.
    ''' </summary>
    Private Property TotalSynchronizedStatements(Optional SendToSyncPeer As Boolean = False) As Integer
        Get
            Return _TotalSynchronizedStatements
        End Get
        Set(ByVal value As Integer)
            _TotalSynchronizedStatements = value
            InFormAdminAboutCurrentSyncState(SendToSyncPeer)
        End Set
    End Property
    ''' <summary>
    ''' Backing field. Writing it directly skips the progress notification.
    ''' </summary>
    Private _TotalSynchronizedStatements As Integer = 0
    ''' <summary>
    ''' Denominator of the progress percentage and the "All" value of every progress message. It is
    ''' public and not assigned in this module.
    ''' </summary>
    Public AllSynchronizingMessages As Integer = 0

    ''' <summary>
    ''' Counter value at the last administrator broadcast. While it is 0, the next
    ''' InFormAdminAboutCurrentSyncState call broadcasts whatever the percentage.
    ''' </summary>
    Private LastSynchronizedSendValue As Integer = 0

#End Region

#Region "Start Synchronizing"

    ''' <summary>
    ''' Startet Server - Synchronisierung
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Synchronize(ByVal Request As GeneralMessaging.MSG_Synchronize_Servers)

        ' Work starts only when the peer exists, is connected and no sync is running. The handlers
        ' are attached and the flag is set before the start message goes out, so both are in place
        ' for any peer event raised after it.
        If Not MasterStandby_PeerServer Is Nothing AndAlso MasterStandby_PeerServer.IsConnected Then
            If Not IsSynchronizing Then

                AddHandler MasterStandby_PeerServer.OnDataReseted, AddressOf MasterStandby_PeerServer_OnDataReseted
                AddHandler MasterStandby_PeerServer.OnDataSyncProceed, AddressOf MasterStandby_PeerServer_OnDataSyncProceed

                IsSynchronizing = True

                ' Final
                TotalSynchronizedStatements(False) = 0
                ' Resetting the counter above already called InFormAdminAboutCurrentSyncState
                ' while this field still held the previous run's value. Clearing it now makes the
                ' next progress report go out unconditionally.
                LastSynchronizedSendValue = 0
                Dim StartMessage As New Synchronisation.MSG_Sync_Config_Start
                ' The start message goes to the peer only, not to administrators.
                MasterStandby_PeerServer.Send_Message(StartMessage)

                ' Konfiguration synchronisieren
                If Request.Configuration Then
                    ' When tracking is also requested, the configuration pass sends no completion
                    ' and leaves the flag and handlers in place for the tracking pass that follows
                    ' right after it.
                    Sync_Configuration(Not Request.Tracking)
                End If

                ' Statistiken synchronisieren
                If Request.Tracking Then
                    ' Sync_Statistics only records the IDs and announces the start; the rows
                    ' themselves are sent later from MasterStandby_PeerServer_OnDataReseted.
                    Sync_Statistics()
                End If

                ' With neither part requested, nothing else would end the sync, so the flag and
                ' handlers are undone here, right after the start message.
                If Not Request.Configuration AndAlso Not Request.Tracking Then
                    IsSynchronizing = False
                    RemoveHandler MasterStandby_PeerServer.OnDataReseted, AddressOf MasterStandby_PeerServer_OnDataReseted
                    RemoveHandler MasterStandby_PeerServer.OnDataSyncProceed, AddressOf MasterStandby_PeerServer_OnDataSyncProceed
                End If

            Else
                ' A second request while a sync runs starts nothing; administrators get a
                ' "SyncRunning" info with head and type set and empty text.
                Dim ErrorMessage As New AdministratorMessaging.MSG_Admin_GeneralInfo
                With ErrorMessage
                    .InfoText = String.Empty
                    .InfoType = "SyncRunning"
                    .InfoHead = "SyncRunning"
                End With
                SendMessagesToAll.Admin_SendAll(ErrorMessage)
            End If
        Else
            'Fehlermeldung senden!
            Dim msgConfigComplete As New Synchronisation.MSG_Sync_Config_Complete
            ' With no peer or a disconnected peer, administrators get both a failed configuration
            ' and a failed tracking completion, whatever was requested. A reconnect is then tried
            ' if a peer object exists.
            msgConfigComplete.HasError = True
            SendMessagesToAll.Admin_SendAll(msgConfigComplete)
            Dim msgTrackingComplete As New Synchronisation.MSG_Sync_Tracking_Complete
            msgTrackingComplete.HasError = True
            SendMessagesToAll.Admin_SendAll(msgTrackingComplete)

            If Not MasterStandby_PeerServer Is Nothing Then
                MasterStandby_PeerServer.Connect()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Wraps SynchronizeConfigurationToStandby with a connection check and logging. Any exception
    ''' is logged and not passed on, so Synchronize goes on to the tracking pass either way.
    ''' </summary>
    Public Sub Sync_Configuration(ByVal WithCompleteMessage As Boolean)
        Try

            StandbyTrace.Info("Start Synchronisation of Configuration")
            If MasterStandby_PeerServer.IsConnected Then
                Try
                    SynchronizeConfigurationToStandby(WithCompleteMessage)

                Catch ex As Exception
                    StandbyTrace.[Error](ex)
                End Try
            Else
                StandbyTrace.Info("Start Synchronisation of Configuration failed, Peer not connected")
            End If
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the complete configuration: the clear message first, then the server data, the license
    ''' limits and one save message per object, each group in the order below. Each replication
    ''' message adds one to the counter, and the license limits are not counted. WithCompleteMessage
    ''' decides whether this call ends the sync.
    ''' </summary>
    Public Sub SynchronizeConfigurationToStandby(ByVal WithCompleteMessage As Boolean)
        Try

            If MasterStandby_PeerServer.IsConnected Then
                ' Lifts the send buffer limit for the burst of messages below. The Finally block
                ' calls ReadMaxMessagesInBufferFromRegistry on every exit from this method,
                ' including exceptions.
                wellevex.Messaging.TCPConnection.MaxMessagesInSendBuffer = Integer.MaxValue
                Dim ClearConfigMessage As New Synchronisation.MSG_Clear_Config
                ' Sent with Send_Message, ahead of every save message below, and not counted.
                MasterStandby_PeerServer.Send_Message(ClearConfigMessage)
                Dim SendComplete As Boolean = True



                Dim ConfigMessage As New GeneralMessaging.MSG_Save_ServerConfiguration
                ConfigMessage.ServerData = MCCServerData
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ConfigMessage)

                ' The server data is the first counted statement. SyncLicenseLimits, called next,
                ' sends without touching the counter.
                TotalSynchronizedStatements(False) += 1

                '--- Sync License Limits ------------------------------------------------------
                SyncLicenseLimits()
                '------------------------------------------------------------------------------

                '--- Allgemeine Config --------------------------------------------------------
                For Each UserProfileGroup In UserProfileGroupAdminTasks.Get_All_UserProfileGroups.Values
                    ' User profile groups are sent here and again in the loop before activities,
                    ' so each group goes out and is counted twice.
                    Dim NewMessage As New AgentMessaging.MSG_Save_UserProfileGroup With {.Profile = UserProfileGroup}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each RoutingGroup In RoutingGroupAdminTasks.Get_RoutingGroup_List
                    Dim NewMessage As New GeneralMessaging.MSG_Save_RoutingGroup With {.RoutingGroup = RoutingGroup}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezSkill In SkillAdminTasks.GetSkillDict.Values
                    Dim NewMessage As New SkillMessaging.MSG_Save_Skill With {.Skill = ezSkill}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezSkillQualification In SkillQualificationAdminTasks.skillQualifications.Values
                    Dim NewMessage As New SkillMessaging.MSG_Save_SkillQualification With {.SkillQualification = ezSkillQualification}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each SkillGroup In SkillGroupAdminTasks.getSkillGroupDictionary.Values
                    ' Each skill group message also carries the group's agents, looked up by the
                    ' group's ID. Language groups below are built the same way.
                    Dim newSkillGroup As New SkillMessaging.MSG_Save_SkillGroup With {.SkillGroup = SkillGroup, .Agents = SkillGroupAdminTasks.Get_All_SkillGroup_Agents(SkillGroup.ID)}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(newSkillGroup)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Language In LanguageAdminTasks.getLanguageDict.Values
                    Dim NewMessage As New LanguageMessaging.MSG_Save_Language With {.Language = Language}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each language As Struct_LanguageQualification In LanguageQualificationAdminTasks.LanguageQualifications.Values
                    Dim NewMessage As New LanguageMessaging.MSG_Save_LanguageQualification With {.Qualification = language}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each LG In LanguageGroupAdminTasks.getLanguageGroupDictionary.Values
                    Dim newLanguageGroup As New LanguageMessaging.MSG_Save_LanguageGroup With {.LanguageGroup = LG, .Agents = LanguageGroupAdminTasks.Get_All_LanguageGroup_Agents(LG.ID)}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(newLanguageGroup)
                    TotalSynchronizedStatements(False) += 1
                Next

                ' Second pass over the same user profile groups as the first loop.
                For Each UserProfileGroup In UserProfileGroupAdminTasks.Get_All_UserProfileGroups.Values
                    Dim NewMessage As New AgentMessaging.MSG_Save_UserProfileGroup With {.Profile = UserProfileGroup}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Activity In ActivityAdminTasks.Get_All_Activities.Values
                    Dim NewMessage As New ActivityMessaging.MSG_Save_Activity With {.Activity = Activity}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Holiday In HolidaysAdminTasks.GetHolidays.Values
                    Dim tmpMessage As New HolidayMessaging.MSG_Save_Holiday
                    tmpMessage.Holiday = Holiday
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ACD In ACDAdminTasks.Get_ACD_Dict.Values
                    ' The ACD message carries the email and fax configuration taken from the ACD
                    ' object itself.
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New ACDMessaging.MSG_Save_ACD With {.ACD = ACD, .EmailConfiguration = ACD.EMail_Configuration, .FaxConfiguration = ACD.Fax_Configuration})
                    TotalSynchronizedStatements(False) += 1
                Next

                ' Both realtime statistics objects travel in one message, counted as a single
                ' statement.
                Dim message As New Synchronisation.MSG_Sync_RealtimeStatistics With {
                    .RealtimeConversationStatistics = RealtimeConversationStatistics,
                    .RealtimeAgentStatistics = RealtimeAgentStatistics
                }

                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(message)
                TotalSynchronizedStatements(False) += 1
                '------------------------------------------------------------------------------



                '--- Telefonie Config  --------------------------------------------------------
                For Each Campaign In CampaignAdminTasks.Get_Campaign_Dict(False).Values
                    Dim NewMessage As New CampaignMessaging.MSG_Save_Campaign With {.Campaign = Campaign}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each VIPClass In VIPClassAdminTasks.Get_VIPClassesData.Values
                    Dim NewMessage As New VIPMessaging.MSG_Save_VIPClass With {.VIPClass = VIPClass}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each VIP In VIPClassFilterAdminTasks.Get_VIPClassFilters.Values
                    Dim NewMessage As New VIPMessaging.MSG_Save_VIP With {.VIP = VIP}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each SkillVIP In SkillVIPsAdminTasks.Get_SkillVIPs.Values
                    Dim NewMessage As New VIPMessaging.MSG_Save_SkillVIP With {.SkillVIP = SkillVIP}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each PhoneClass In PhoneClassAdminTasks.Get_PhoneClassesData.Values
                    Dim NewMessage As New ConversationClassMessaging.MSG_Save_ConversationClass With {.ConversationClass = PhoneClass}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Phone In ConversationClassAdminTasks.Get_ConversationClasses.Values
                    Dim NewMessage As New ConversationClassMessaging.MSG_Save_ConversationClassFilter With {.ConversationClassFilter = Phone}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each SkillPhone In SkillPhonesAdminTasks.Get_SkillPhones.Values
                    Dim NewMessage As New ConversationClassMessaging.MSG_Save_SkillConversationClassFilter With {.SkillConversationClassFilter = SkillPhone}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1
                Next
                '------------------------------------------------------------------------------

                '--- RDM ----------------------------------------------------------------------
                For Each ezAgent In AgentAdminTasks.GetAgentList
                    ' Each agent produces two counted messages: the agent, and its control layouts
                    ' keyed by the agent's ID. For example, 40 agents add 80 to the counter.
                    Dim NewMessage As New AgentMessaging.MSG_Save_Agent With {.Agent = ezAgent}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewMessage)
                    TotalSynchronizedStatements(False) += 1

                    Dim NewLayoutsMessage As New AgentMessaging.MSG_Agent_ControlLayouts With {.AgentID = ezAgent.ID, .ControlLayouts = ezAgent.ControlLayouts}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(NewLayoutsMessage)
                    TotalSynchronizedStatements(False) += 1
                Next
                '------------------------------------------------------------------------------

                For Each ezProfile In AdminACDProfileAdminTasks.Get_All_AdministratorProfiles.Values
                    ' Administrator profiles go out before the profile relations and the
                    ' administrators that follow.
                    Dim tmpSV As New AdministratorMessaging.MSG_Save_Profile With {.Profile = ezProfile}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpSV)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezAdmin In AdministrationAdminTasks.GetAdminDict.Values
                    ' One relations message per administrator, looked up by name. Contains skips a
                    ' relation equal to one already in the list, so each distinct relation appears
                    ' once per message.
                    Dim tmpMessage As New AdministratorMessaging.MSG_AdministratorProfileRelations2 With {.ProfileRelations = New List(Of Struct_AdministratorProfileRelation)}
                    For Each ProfileRelation In AdminACDAdminTasks.Get_AdministratorProfileRelations(ezAdmin.Name).Values
                        If Not tmpMessage.ProfileRelations.Contains(ProfileRelation) Then
                            tmpMessage.ProfileRelations.Add(ProfileRelation)
                        End If
                    Next
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezAdmin In AdministrationAdminTasks.GetAdminDict.Values
                    ' The administrators themselves are sent after all relation messages, in a
                    ' second pass over the same dictionary.
                    Dim tmpMessage As New AdministratorMessaging.MSG_Save_Admin With {.AdminToSave = ezAdmin}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezDisplay In WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList
                    Dim tmpMessage As New WallboardMessaging.MSG_Save_Wallboard_Display With {.WallboardDisplay = ezDisplay}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each ezConfiguration In WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList
                    Dim tmpMessage As New WallboardMessaging.MSG_Save_Wallboard_Configuration With {.WallboardConfiguration = ezConfiguration}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next
                For Each Report In CrystalReportAdminTasks.Get_CrystalReports.Values
                    Dim tmpMessage As New ReportMessaging.MSG_Save_CrystalReport With {.Report = Report}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Report In ReportAdminTasks.Get_Reports
                    Dim tmpMessage As New ReportMessaging.MSG_Save_Report With {.Report = Report}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Report In ReportDesignAdminTasks.Get_ReportDesigns
                    Dim tmpMessage As New ReportMessaging.MSG_Save_ReportDesign With {.Design = Report}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                'Boilerplate 
                For Each BoilerPlate In BoilerPlateAdminTasks.GetBoilerPlatesWithContents
                    ' Boilerplates here and spell-checker dictionaries below are fetched together
                    ' with their contents.
                    Dim tmpMessage As New BoilerPlateMessages.MSG_Set_BoilerPlate With {.BoilerPlate = BoilerPlate}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                'SpellCheckerDictionaries
                For Each Dictionary In SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithContents
                    Dim tmpMessage As New SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary With {.SpellCheckerDictionary = Dictionary}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each pi In PerformanceIndicatorAdminTasks.GetPerformanceIndicators
                    Dim tmpMessage As New wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Save_PerformanceIndicator With {.PerformanceIndicator = pi}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each Severity In SeverityAdminTasks.GetSeverityList
                    Dim tmpMessage As New SeverityMessaging.MSG_Save_Severity With {.Severity = Severity}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                For Each SeverityMapping In SeverityMappingAdminTasks.SeverityMappings.Values
                    Dim tmpMessage As New SeverityMessaging.MSG_Save_SeverityMapping With {.Mapping = SeverityMapping}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(tmpMessage)
                    TotalSynchronizedStatements(False) += 1
                Next

                ' Reached only when no tracking pass follows. The completion goes to both the peer
                ' and administrators, and the flag and handlers are cleared.
                If WithCompleteMessage Then
                    Dim CompleteMessage As New Synchronisation.MSG_Sync_Config_Complete
                    MasterStandby_PeerServer.Send_Message(CompleteMessage)
                    SendMessagesToAll.Admin_SendAll(CompleteMessage)
                    IsSynchronizing = False
                    RemoveHandler MasterStandby_PeerServer.OnDataReseted, AddressOf MasterStandby_PeerServer_OnDataReseted
                    RemoveHandler MasterStandby_PeerServer.OnDataSyncProceed, AddressOf MasterStandby_PeerServer_OnDataSyncProceed
                End If
            End If
        Catch ex As Exception
            StandbyTrace.[Error](ex)
            ' On failure, administrators get a failed configuration completion and the peer gets
            ' none. The sync is ended only when this call was meant to end it; otherwise the flag
            ' and handlers stay set for the tracking pass.
            If WithCompleteMessage Then
                SendMessagesToAll.Admin_SendAll(New Synchronisation.MSG_Sync_Config_Complete With {.HasError = True})
                IsSynchronizing = False
                RemoveHandler MasterStandby_PeerServer.OnDataReseted, AddressOf MasterStandby_PeerServer_OnDataReseted
                RemoveHandler MasterStandby_PeerServer.OnDataSyncProceed, AddressOf MasterStandby_PeerServer_OnDataSyncProceed
            End If
        Finally
            ReadMaxMessagesInBufferFromRegistry()
        End Try
    End Sub

    ''' <summary>
    ''' Gathers, for every value of the FeatureType enum, the total license count from Licensing
    ''' into one LicenseQuantities object and sends it in a single message to the peer. Errors are
    ''' logged only.
    ''' </summary>
    Public Sub SyncLicenseLimits()
        Try
            StandbyTrace.Info("Syncing license limits")
            ' License limits are sent only from a master with a peer and with licensing in pay-per-use
            ' mode. Otherwise nothing is sent and nothing is counted.
            If MCCServerData.ServerType = wellevex.ServerType.Master AndAlso MasterStandby_PeerServer IsNot Nothing AndAlso Licensing IsNot Nothing Then
                If Licensing.LicensingState.Mode = wellevex.LicensingFramework.Mode.PayPerUse Then
                    Dim LicenseLimitsMessage = New wellevex.LicensingFramework.Messages.MSG_LicenseLimits()
                    Dim LicenseQuantities = New wellevex.LicensingFramework.LicenseQuantities()
                    For Each FeatureType As wellevex.LicensingFramework.FeatureType In System.Enum.GetValues(GetType(wellevex.LicensingFramework.FeatureType))
                        LicenseQuantities.SetNumberOfLicenses(FeatureType, Licensing.Feature(FeatureType).TotalNumberOfLicenses)
                    Next

                    LicenseLimitsMessage.Limits = LicenseQuantities
                    MasterStandby_PeerServer.Send_Message(LicenseLimitsMessage)
                End If
            End If
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the four ID cutoffs before announcing the tracking start to the peer and
    ''' administrators, so the cutoff is fixed before any row can be sent. An exception is logged
    ''' and not passed on.
    ''' </summary>
    Private Sub Sync_Statistics()
        Try

            StandbyTrace.Info("Start Synchronisation of Statistics")

            MaxAgentTrackingID = MaxID(TrackingType.AgentDetails)
            MaxConversationTrackingDetailsID = MaxID(TrackingType.ConversationDetails)
            MaxConversationTrackingStatisticsID = MaxID(TrackingType.ConversationStatistics)
            MaxCallAttachedDataID = MaxID(TrackingType.ConversationAttachedData)

            Dim StartMessage As New Synchronisation.MSG_Sync_Tracking_Start
            MasterStandby_PeerServer.Send_Message(StartMessage)
            SendMessagesToAll.Admin_SendAll(StartMessage)

        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest ID of the table mapped from TrackingType. The function has no final
    ''' Return, so an empty table (MAX yields NULL), an unmapped value or an exception all give 0.
    ''' SendTracking then queries ID &lt;= 0.
    ''' </summary>
    Private Function MaxID(ByVal TrackingType As TrackingType) As Integer
        Try
            Using SQLConnection As New SqlClient.SqlConnection(SQLConnectionString)
                SQLConnection.Open()

                Dim SQLCommand As SqlClient.SqlCommand = Nothing
                Select Case TrackingType
                    Case CCServer.TrackingType.AgentDetails
                        SQLCommand = New SqlClient.SqlCommand("select MAX(ID) as ID from AgentTrackingDetails", SQLConnection)
                    Case CCServer.TrackingType.ConversationDetails
                        SQLCommand = New SqlClient.SqlCommand("select MAX(ID) as ID from ConversationTrackingDetails", SQLConnection)
                    Case CCServer.TrackingType.ConversationStatistics
                        SQLCommand = New SqlClient.SqlCommand("select MAX(ID) as ID from ConversationTrackingStatistics", SQLConnection)
                    Case CCServer.TrackingType.ConversationAttachedData
                        SQLCommand = New SqlClient.SqlCommand("select MAX(ID) as ID from CallAttachedData", SQLConnection)
                End Select

                If Not SQLCommand Is Nothing Then
                    SQLCommand.CommandTimeout = CCServer.SQLCommandTimeout
                    Dim SQLDataReader As SqlClient.SqlDataReader = SQLCommand.ExecuteReader
                    Dim PrimaryKeyColumnIndex As Integer = 0
                    While SQLDataReader.Read
                        ' MAX returns a single row. Its first non-null value is returned directly,
                        ' leaving the Using block, which disposes the connection.
                        If Not IsDBNull(SQLDataReader("ID")) Then
                            Return CInt(SQLDataReader("ID"))
                        End If
                    End While
                End If

            End Using
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies every row of one tracking table, up to its recorded ID, to the peer as an INSERT
    ''' statement with named parameters, and never copies the ID column. A failed send informs
    ''' administrators, sets TrackingHasError and stops this table only. An exception does the same
    ''' without the administrator message.
    ''' </summary>
    Private Sub SendTracking(ByVal TrackingType As TrackingType)
        Try
            Using SQLConnection As New SqlClient.SqlConnection(SQLConnectionString)
                SQLConnection.Open()

                Dim SQLCommand As SqlClient.SqlCommand = Nothing
                Select Case TrackingType
                    Case CCServer.TrackingType.AgentDetails
                        ' The upper bound is the cutoff recorded by Sync_Statistics, so rows added
                        ' since then are excluded.
                        SQLCommand = New SqlClient.SqlCommand("Select * From AgentTrackingDetails where ID <= " & MaxAgentTrackingID, SQLConnection)
                    Case CCServer.TrackingType.ConversationDetails
                        SQLCommand = New SqlClient.SqlCommand("Select * From ConversationTrackingDetails where ID <= " & MaxConversationTrackingDetailsID, SQLConnection)
                    Case CCServer.TrackingType.ConversationStatistics
                        SQLCommand = New SqlClient.SqlCommand("Select * From ConversationTrackingStatistics where ID <= " & MaxConversationTrackingStatisticsID, SQLConnection)
                    Case CCServer.TrackingType.ConversationAttachedData
                        SQLCommand = New SqlClient.SqlCommand("Select * From CallAttachedData where ID <= " & MaxCallAttachedDataID, SQLConnection)
                End Select
                If Not SQLCommand Is Nothing Then
                    SQLCommand.CommandTimeout = CCServer.SQLCommandTimeout
                    Dim SQLDataReader As SqlClient.SqlDataReader = SQLCommand.ExecuteReader
                    Dim Listindex As Integer = 0
                    While SQLDataReader.Read
                        ' Counts every row read, including rows that produce no statement because
                        ' all their columns are ID or NULL.
                        Listindex += 1

                        Dim SQLComm As New Synchronisation.MSG_Sync_SQLStatement
                        Dim SpaltenName As String = ""
                        Dim valuestring As String = ""
                        Dim Statement As String = ""

                        With SQLComm
                            ' Walks the reader's schema table, one row per result column. In the
                            ' SqlDataReader schema layout, row(0) is the column name and row(12)
                            ' is the column's .NET type.
                            For Each row As System.Data.DataRow In SQLDataReader.GetSchemaTable().Rows
                                ' The ID column is skipped, and so is any NULL value, so a NULL
                                ' column is simply absent from that row's INSERT.
                                If CStr(row(0)) <> "ID" Then
                                    If Not IsDBNull(SQLDataReader(CStr(row(0)))) Then
                                        ' Example: a row with ID 5, AgentID 7, a NULL Note and a
                                        ' date in Start builds "[AgentID],[Start]," and
                                        ' "@AgentID,@Start,".
                                        SpaltenName = SpaltenName & String.Format("[{0}],", row(0))
                                        valuestring = valuestring & String.Format("@{0},", row(0))

                                        Dim SQLParameter As New GeneralDefinitions.Struct_SQLParameter
                                        SQLParameter.DataType = row(12).ToString
                                        SQLParameter.Name = row(0).ToString

                                        ' Dates go through IndependentSQLTimeFormat. Double and
                                        ' Single are written with the invariant culture, so their
                                        ' decimal separator is a dot on any server locale. Every
                                        ' other type uses ToString.
                                        If SQLParameter.DataType.Contains("System.DateTime") Or SQLParameter.DataType.Contains("System.DateTime") Or SQLParameter.DataType.Contains("DateAndTime") Then
                                            SQLParameter.Value = GeneralFunctions.IndependentSQLTimeFormat(CDate(SQLDataReader(CStr(row(0)))))
                                        ElseIf SQLParameter.DataType.Contains("Double") Then
                                            SQLParameter.Value = Convert.ToDouble(SQLDataReader(CStr(row(0)))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                        ElseIf SQLParameter.DataType.Contains("Single") Then
                                            SQLParameter.Value = Convert.ToSingle(SQLDataReader(CStr(row(0)))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                        Else
                                            SQLParameter.Value = SQLDataReader(CStr(row(0))).ToString
                                        End If
                                        ' Parameters are keyed by column name, matching the @name
                                        ' placeholders in the statement.
                                        .SQLParameters.Add(row(0).ToString, SQLParameter)
                                    End If
                                End If

                            Next
                        End With
                        ' Passes whenever at least one column was kept, because the shortest entry
                        ' "[A]," already has four characters. Mid then removes both trailing
                        ' commas, giving "Insert into AgentTrackingDetails ([AgentID],[Start])
                        ' VALUES(@AgentID,@Start)" for the example above.
                        If SpaltenName.Length > 2 Then
                            SpaltenName = Mid(SpaltenName, 1, SpaltenName.Length - 1)
                            valuestring = Mid(valuestring, 1, valuestring.Length - 1)

                            Select Case TrackingType
                                Case CCServer.TrackingType.AgentDetails
                                    Statement = String.Format("Insert into AgentTrackingDetails ({0}) VALUES({1})", SpaltenName, valuestring)
                                Case CCServer.TrackingType.ConversationDetails
                                    Statement = String.Format("Insert into ConversationTrackingDetails ({0}) VALUES({1})", SpaltenName, valuestring)
                                Case CCServer.TrackingType.ConversationStatistics
                                    Statement = String.Format("Insert into ConversationTrackingStatistics ({0}) VALUES({1})", SpaltenName, valuestring)
                                Case CCServer.TrackingType.ConversationAttachedData
                                    Statement = String.Format("Insert into CallAttachedData ({0}) VALUES({1})", SpaltenName, valuestring)
                            End Select


                            SQLComm.SQLCommand = Statement
                            ' Exit Sub leaves through the Using block, so the connection is
                            ' disposed. Rows already sent stay sent, and OnDataReseted still goes
                            ' on with the remaining tables.
                            If Not MasterStandby_PeerServer.Send_Message(SQLComm, False) Then
                                Dim ErrorMessage As New AdministratorMessaging.MSG_Admin_GeneralInfo
                                ErrorMessage.InfoText = String.Format("Synchronisation failed ({0})", TrackingType)
                                SendMessagesToAll.Admin_SendAll(ErrorMessage)
                                StandbyTrace.[Error]("Synchronisation failed (", TrackingType, ")")
                                TrackingHasError = True
                                Exit Sub
                            End If
                        End If


                        ' Every 100 rows the counter grows by Listindex and the peer gets the
                        ' progress. The loop then blocks until OnDataSyncProceed signals or 60000
                        ' ms pass. Listindex is reset in both cases.
                        If Listindex >= 100 Then
                            ' The counter grows only by whole batches. A final batch of fewer than
                            ' 100 rows is not added. Because True is passed, administrators are
                            ' informed at the 0.1 percent threshold.
                            TotalSynchronizedStatements(True) += Listindex
                            Listindex = 0
                            ' The return value is ignored, so a timeout continues the loop just as
                            ' a signal does.
                            WaitProceedMessage.WaitOne(60000)
                        End If

                    End While
                End If
                SQLConnection.Close()
            End Using
        Catch ex As Exception
            StandbyTrace.[Error](ex)
            TrackingHasError = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds one progress message from the counter and AllSynchronizingMessages. With
    ''' SendToSyncPeer set, the message always goes to the peer. Administrators get it only if the
    ''' counter has moved by more than the threshold percentage of the total since the last
    ''' broadcast (1, or 0.1 for peer updates), if no broadcast value is recorded yet, or if
    ''' ForceSend is set.
    ''' </summary>
    Public Sub InFormAdminAboutCurrentSyncState(ByVal SendToSyncPeer As Boolean, Optional ByVal ForceSend As Boolean = False)
        Try

            Const SendPercentage As Double = 1
            Const SyncSendPercentage As Double = 0.1
            Dim CurrentPercentage As Double = SendPercentage
            If SendToSyncPeer Then
                CurrentPercentage = SyncSendPercentage
            End If
            Dim StatusMessage As New Synchronisation.MSG_Sync_Tracking_Proceed With {.Synchronized = TotalSynchronizedStatements, .All = AllSynchronizingMessages}
            If SendToSyncPeer Then
                MasterStandby_PeerServer.Send_Message(StatusMessage)
            End If
            ' Example: All 1000, last value 50, counter 61 gives 11 * 100 / 1000 = 1.1, which is
            ' above 1, so it sends and the last value becomes 61; a counter of 60 gives exactly
            ' 1.0 and does not send. The division is floating point, so an All of 0 yields an
            ' infinity or NaN instead of an exception.
            If ((TotalSynchronizedStatements - LastSynchronizedSendValue) * 100 / AllSynchronizingMessages) > CurrentPercentage Or LastSynchronizedSendValue = 0 Or ForceSend Then
                LastSynchronizedSendValue = TotalSynchronizedStatements
                SendMessagesToAll.Admin_SendAll(StatusMessage)
            End If
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the tracking pass on a task started with Task.Factory.StartNew, so the handler returns
    ''' without waiting. The four tables are sent one after another in the enum's declaration order.
    ''' </summary>
    Private Sub MasterStandby_PeerServer_OnDataReseted()

        Try
            Threading.Tasks.Task.Factory.StartNew(Sub()
                                                      Try
                                                          ' Cleared before the first table, so the completion
                                                          ' reports only this pass's failures.
                                                          TrackingHasError = False
                                                          SendTracking(TrackingType.AgentDetails)
                                                          SendTracking(TrackingType.ConversationDetails)
                                                          SendTracking(TrackingType.ConversationStatistics)
                                                          SendTracking(TrackingType.ConversationAttachedData)

                                                          ' SendTracking catches its own errors, so this point
                                                          ' is reached; a table that stopped early is reported
                                                          ' through TrackingHasError.
                                                          Dim CompleteMessage As New Synchronisation.MSG_Sync_Tracking_Complete
                                                          CompleteMessage.HasError = TrackingHasError

                                                          ' The tracking completion goes to the peer only. The
                                                          ' handlers are detached after it, so later peer
                                                          ' events start no further pass.
                                                          MasterStandby_PeerServer.Send_Message(CompleteMessage)

                                                          RemoveHandler MasterStandby_PeerServer.OnDataReseted, AddressOf MasterStandby_PeerServer_OnDataReseted
                                                          RemoveHandler MasterStandby_PeerServer.OnDataSyncProceed, AddressOf MasterStandby_PeerServer_OnDataSyncProceed
                                                      Catch ex As Exception
                                                          StandbyTrace.[Error](ex)
                                                      End Try
                                                  End Sub)
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    Private Sub MasterStandby_PeerServer_OnDataSyncProceed()
        Try
            ' Releases the SendTracking loop waiting after its current batch.
            WaitProceedMessage.Set()
        Catch ex As Exception
            StandbyTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects one of four tracking tables. MaxID and SendTracking map each value to the same table
    ''' name.
    ''' </summary>
    Private Enum TrackingType
        AgentDetails
        ConversationDetails
        ConversationStatistics
        ConversationAttachedData
    End Enum

#End Region

End Module
