' Dispatches administrator client requests to the admin task modules for ACDs, campaigns,
' language, skill and user profile groups, ODBC sources, synchronisation and database cleaning,
' and manages SQL Server backup files on disk. Each HandleMessage overload handles one message
' type: it logs the request, calls the matching task or Response_ routine, and logs any exception
' instead of rethrowing it, so a failed request gets no error reply. Replies go to this
' administrator through SendMessage or to every administrator through Admin_SendAll. Backups live
' in one folder under the common application data path: GetBackups lists it, CreateBackup writes
' into it, and RestoreBackup and DeleteBackup take names that GetBackupFilePath confines to it.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports CCServer.GlobalElements
Imports CCServer.DBConnections
Imports CCServer.ConversationAdminTasks
Imports CCServer.SystemActivityHandling
Imports CCServer.TCPListeners
Imports wellevex.Versioning
Imports VellaTo.AdministratorMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.AudioMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.Communication
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralMessaging
Imports VellaTo.SkillMessaging
Imports VellaTo.Synchronisation
Imports wellevex.Messaging
Imports VellaTo.ACDMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.LanguageMessaging
Imports wellevex.LicensingFramework.Messages
Imports wellevex
Imports VellaTo.TenantMessaging

Partial Public Class Administration
    Inherits Struct_Administrator
    Implements IHandleMessage


#Region "        Handle Messages"


#Region "          Handle_VellaTo"


    Public Sub HandleMessage(Message As MSG_Conversations)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Contact_Dict")
            ' The incoming message carries nothing that is used here; the reply is a fresh
            ' MSG_Conversations filled with the current conversation list.
            SendMessage(
                Function()
                    Dim returnMessage = New MSG_Conversations
                    returnMessage.Conversations = GetConversationList()
                    Return returnMessage
                End Function)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_Terminate)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Contact_Terminate ", Message.GUID)
            TerminateConversation(Message.GUID)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The trace reads message.ACD.Name while the response is chosen by SkillID, so a message
    ''' without an ACD object fails at the trace and gets no response; the exception is only logged.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_ACD)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ACD: ", message.ACD.Name)
            Response_ACD(message.SkillID)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


    Public Sub HandleMessage(Message As MSG_ACDs)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: AllACDs")
            Response_ACDs()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Copies one ACD's configuration onto each listed ACD and saves each one with localOnly False.
    ''' Item is used without a ContainsKey check, so if the lookup throws for an unknown id, an
    ''' unknown source stops the copy before any change, and an unknown destination stops the loop
    ''' after the earlier destinations were already saved.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Copy_ACDSettings)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Copy ACD Settings")
            Dim sourceACD As Struct_ACD = ACDAdminTasks.AllACDs.Item(Message.From)

            For Each ACDId As Integer In Message.To
                Dim destinationACD As Struct_ACD = ACDAdminTasks.AllACDs.Item(ACDId)
                destinationACD.UpdateConfiguration(sourceACD)
                ACDAdminTasks.Save_ACD(destinationACD, False)
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same copy-and-save pattern as for ACDs, and no campaign list is broadcast
    ''' afterwards.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Copy_CampaignSettings)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Copy Campaign Settings")
            Dim sourceCampaign As Struct_Campaign = CampaignAdminTasks.AllCampaigns.Item(Message.From)

            For Each CampaignId As Integer In Message.To
                Dim destinationCampaign As Struct_Campaign = CampaignAdminTasks.AllCampaigns.Item(CampaignId)
                destinationCampaign.UpdateConfiguration(sourceCampaign)
                CampaignAdminTasks.Save_Campaign(destinationCampaign, False)
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Copy_LanguageGroupSettings)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Copy Language Group Settings")
            Dim sourceLanguageGroup As Struct_LanguageGroup = LanguageGroupAdminTasks.LanguageGroups.Item(Message.From)

            For Each LanguageGroupId As Integer In Message.To
                Dim destinationLanguageGroup As Struct_LanguageGroup = LanguageGroupAdminTasks.LanguageGroups.Item(LanguageGroupId)
                destinationLanguageGroup.UpdateConfiguration(sourceLanguageGroup)
                LanguageGroupAdminTasks.Save_LanguageGroup(destinationLanguageGroup, False)
                ' The full language group dictionary goes to every administrator once per
                ' destination, inside the loop, so three targets produce three broadcasts, each
                ' reflecting the groups saved so far.
                Admin_SendAll(New MSG_LanguageGroups With {.LanguageGroups = LanguageGroupAdminTasks.getLanguageGroupDictionary()})
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Copy_SkillGroupSettings)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Copy Skill Group Settings")
            Dim sourceSkillGroup As Struct_SkillGroup = SkillGroupAdminTasks.SkillGroups.Item(Message.From)

            For Each SkillGroupId As Integer In Message.To
                Dim destinationSkillGroup As Struct_SkillGroup = SkillGroupAdminTasks.SkillGroups.Item(SkillGroupId)
                destinationSkillGroup.UpdateConfiguration(sourceSkillGroup)
                SkillGroupAdminTasks.Save_SkillGroup(destinationSkillGroup, False)
                ' Like the language groups, the whole skill group dictionary is broadcast after
                ' each single save.
                Admin_SendAll(New MSG_All_SkillGroups With {.SkillGroups = SkillGroupAdminTasks.getSkillGroupDictionary()})
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Public Sub HandleMessage(Message As MSG_Copy_UserProfileGroupSettings)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: Copy User Profile Settings")
            Dim sourceUserProfileGroup As Struct_UserProfileGroup = UserProfileGroupAdminTasks.UserProfileGroups.Item(Message.From)

            For Each UserProfileGroupId As Integer In Message.To
                Dim destinationUserProfileGroup As Struct_UserProfileGroup = UserProfileGroupAdminTasks.UserProfileGroups.Item(UserProfileGroupId)
                destinationUserProfileGroup.UpdateConfiguration(sourceUserProfileGroup)
                UserProfileGroupAdminTasks.Save_UserProfileGroup(destinationUserProfileGroup, False)
                ' Response_AgentProfiles_All runs after each save rather than once after the loop.
                Response_AgentProfiles_All()
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Email and fax configuration travel beside the ACD in the message and are attached to it
    ''' here, before Save_ACD, so the saved ACD carries them; localOnly is passed through unchanged.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Save_ACD, localOnly As Boolean)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: SaveACD: ", message.ACD.Name)
            message.ACD.EMail_Configuration = message.EmailConfiguration
            message.ACD.Fax_Configuration = message.FaxConfiguration
            ACDAdminTasks.Save_ACD(message.ACD, localOnly)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, " Handling MSG_Save_ACD failed ", ex)
        End Try

    End Sub


    ''' <summary>
    ''' The reply goes to all administrators, not only the sender, and reports the overdial above
    ''' 100: a campaign with Overdial 120 reports 20, and one with 95 reports -5. An unknown SkillID
    ''' gets no reply at all.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Campaign_EffectiveOverdial)
        Try
            If (CampaignAdminTasks.AllCampaigns.ContainsKey(Message.SkillID)) Then
                Dim theCampaign As Campaign = CampaignAdminTasks.AllCampaigns.Item(Message.SkillID)
                Admin_SendAll(New MSG_Campaign_EffectiveOverdial() With {.SkillID = theCampaign.ID, .EffectiveOverdial = theCampaign.Overdial - 100.0})
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' An unknown SkillID is ignored silently; otherwise the campaign object sends its cached
    ''' contacts itself.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Campaign_CachedData)
        Try
            If (CampaignAdminTasks.AllCampaigns.ContainsKey(Message.SkillID)) Then
                Dim theCampaign As Campaign = CampaignAdminTasks.AllCampaigns.Item(Message.SkillID)
                theCampaign.SendCachedContacts()
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Campaign_Dict)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: AllCampaigns")
            Response_Campaigns()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' After saving, Response_Campaigns_ALL runs so administrators see the new list; if the save
    ''' throws, that refresh is skipped.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Save_CampaignList, localOnly As Boolean)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: SaveCampaignList: ", Message.Campaigns.Count)
            CampaignAdminTasks.Save_CampaignList(Message.Campaigns, localOnly)
            Response_Campaigns_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Save_Campaign, localOnly As Boolean)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: SaveCampaign: ", Message.Campaign.Name)
            CampaignAdminTasks.Save_Campaign(Message.Campaign, localOnly)
            Response_Campaigns_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion keeps the same order, change first and then the full campaign refresh.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Delete_Campaign, localOnly As Boolean)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: DeleteCampaign: ", Message.Campaign.Name)
            CampaignAdminTasks.Delete_Campaign(Message.Campaign, localOnly)
            Response_Campaigns_ALL()
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three ODBC requests narrow step by step: sources, then the tables of one source, then
    ''' the fields of one table, each tied to the campaign sent along.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_All_ODBCDataSources)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ODBCDataSources")
            Response_ODBCSources(Message.Campaign)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_All_ODBCDataSourceTables)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ODBCDataSourceTabless")
            Response_ODBCSourceTables(Message.ODBCDataSource, Message.Campaign)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_All_ODBCDataSourceTableFields)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ODBCDataSourceTableFields")
            Response_ODBCSourceTableFields(Message.ODBCDataSource, Message.ODBCDataTable, Message.Campaign)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_ODBCSourceCheckConnect)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: ODBCDataSourceCheckConnect")
            CheckDBConnect(Message.Campaign)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_PowerDialerLogonTest)
        Try
            AdminTrace.Verbose(TraceHead, "REQUEST: PowerDialerLogonTest")
            PowerDialerGeneral.LogonPowerDialer(Message.PowerDialerLogonData)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The count is computed only while no synchronisation runs; during one, the request is dropped
    ''' without a reply. The total is stored in the shared Synchronizing.AllSynchronizingMessages,
    ''' and the same message object is sent back with Count set.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Tracking_Count)
        Try
            If (Not Synchronizing.IsSynchronizing) Then
                Synchronizing.AllSynchronizingMessages = GetTableEntryCount(Message.IncludeTrackingTables, Message.IncludeConfigurationTables)
                Message.Count = Synchronizing.AllSynchronizingMessages
                SendMessage(Message)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Synchronize_Servers)
        Try
            ' Synchronisation runs on a thread-pool task, so this handler returns at once;
            ' exceptions inside Synchronize are not seen by this catch, which only covers starting
            ' the task.
            Task.Factory.StartNew(Sub() Synchronizing.Synchronize(Message))
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Clean_Database, localOnly As Boolean)
        Try
            ' Like synchronisation, this runs on a separate task. CleanDB's failures never reach
            ' this catch.
            Task.Factory.StartNew(
                Sub()
                    CleanDB(Message)
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


    Public Sub HandleMessage(message As MSG_Admin_Register)
        Try
            AdminTrace.Verbose("Handling MSG_Admin_Register.")

            ' message.AdminData must be set, or the ID's ToString call throws, and that exception
            ' is only logged.
            TryRegisterAdmin(message.Passwort, message.AdminData.ID.ToString, message.AdminName, message.AdminDomain, message.Version)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the bare file names, without folders, of every file in the backup folder. The list
    ''' is empty if the folder does not exist, and the result is Nothing if listing fails, so
    ''' callers must handle both.
    ''' </summary>
    Private Function GetBackups() As List(Of String)
        Try
            AdminTrace.Info("Retreive Backups")
            Dim Backups As New List(Of String)
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Backup\") Then
                Dim Folder As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Backup\")
                Dim Files() As FileInfo = Folder.GetFiles()
                For Each File As FileInfo In Files
                    AdminTrace.Info("File found: ", File.Name)
                    Backups.Add(File.Name)
                Next File
            End If
            Return Backups
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Writes a full SQL Server backup of the database named by the connection string's initial
    ''' catalog and returns True on success. The full path of the new file is written back through
    ''' the ByRef FileName. That assignment happens before the backup runs, so on a failure the
    ''' caller's value may already have changed.
    ''' </summary>
    Private Function CreateBackup(ByRef FileName As String) As Boolean
        Dim Res As Boolean
        Try
            'Objects and Variables        
            AdminTrace.Info("Create new Backup of Database")
            Using SQLConnect As New SqlConnection(SQLConnectionString)
                Dim SQLBuilder As New SqlConnectionStringBuilder(SQLConnectionString)
                Dim SQLCommand As SqlCommand = New SqlCommand()

                ' A freshly created connection starts closed, so this always opens it.
                If SQLConnect.State = ConnectionState.Open Then
                Else
                    SQLConnect.Open()
                End If

                SQLCommand.Connection = SQLConnect
                FileName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Backup\" & SQLBuilder("initial catalog").ToString().Trim()
                ' The stamp uses unpadded parts of server time, each read from a separate Now
                ' call, giving Catalog_Y_M_D_h_m_s.bak. Month 3 and second 5 appear as _3_ and _5,
                ' so the names do not sort by time as text.
                FileName = FileName & "_" & wellevex.ServerTime.Now.Year & "_" & wellevex.ServerTime.Now.Month & "_" & wellevex.ServerTime.Now.Day & "_" & wellevex.ServerTime.Now.Hour & "_" & wellevex.ServerTime.Now.Minute & "_" & wellevex.ServerTime.Now.Second & ".bak"
                AdminTrace.Info("Backup stored in File ", FileName)
                SQLCommand.CommandText = "BACKUP DATABASE " & SQLBuilder("initial catalog").ToString().Trim() & " TO DISK = '" & FileName & "'"
                SQLCommand.CommandType = CommandType.Text
                ' Timeout 0 means no limit, since a backup of a large database can run far beyond
                ' the default 30 seconds.
                SQLCommand.CommandTimeout = 0
                SQLCommand.ExecuteNonQuery()
                AdminTrace.Info("Backup created successfully")
            End Using
            Res = True
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
            Res = False
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Replaces the live database with a file from the backup folder while no client can connect,
    ''' then reloads the cached tables and reopens the ports. Returns True only when every step
    ''' succeeded.
    ''' </summary>
    Private Function RestoreBackup(FileName As String) As Boolean
        Try
            Dim SQLConnect As New SqlConnection(SQLConnectionString)
            Dim SQLBuilder As New SqlConnectionStringBuilder(SQLConnectionString)
            Dim SQLCommand As SqlCommand = New SqlCommand()
            Dim PortsClosed As Boolean = False
            Try
                AdminTrace.Info("Restoring Backup ", FileName)
                ' The name is resolved and checked first, so a name outside the backup folder
                ' throws before the ports are closed.
                FileName = GetBackupFilePath(FileName)

                ClosePorts(UnregisterReason.RestoringBackup)
                ' PortsClosed records that ClosePorts returned, so the failure path reopens the
                ' ports only if they were closed here.
                PortsClosed = True

                SQLCommand.CommandTimeout = 0
                If SQLConnect.State = ConnectionState.Open Then
                Else
                    SQLConnect.Open()
                End If

                SQLCommand.Connection = SQLConnect
                SQLCommand.CommandType = CommandType.Text

                ' The session must leave the target database before that database can be switched
                ' to single user and overwritten.
                SQLCommand.CommandText = "USE master"
                SQLCommand.ExecuteNonQuery()

                ' SINGLE_USER WITH ROLLBACK IMMEDIATE rolls back and disconnects every other
                ' session; RESTORE needs this because it cannot replace a database that is in use.
                SQLCommand.CommandText = "ALTER DATABASE " & SQLBuilder("initial catalog").ToString().Trim() & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE"
                SQLCommand.ExecuteNonQuery()

                SQLCommand.CommandText = "RESTORE DATABASE " & SQLBuilder("initial catalog").ToString().Trim() & " FROM DISK = @FileName"
                ' The file path is passed as a parameter, and the parameters are cleared
                ' afterwards so the later commands on the same SqlCommand carry none.
                SQLCommand.Parameters.AddWithValue("@FileName", FileName)
                SQLCommand.ExecuteNonQuery()
                SQLCommand.Parameters.Clear()

                ' Switching back into the restored database lets the next statement act on its
                ' tables.
                SQLCommand.CommandText = "USE " & SQLBuilder("initial catalog").ToString().Trim()
                SQLCommand.ExecuteNonQuery()

                ' The restored database always starts with an empty ReplicationMessages table,
                ' whatever the backup held.
                SQLCommand.CommandText = "delete from ReplicationMessages"
                SQLCommand.ExecuteNonQuery()

                AdminTrace.Info("Restored successfully, reload tables")
                ' Cached tables are reloaded from the restored data before the ports reopen, so
                ' clients that reconnect see the restored state.
                RefreshTables()
                AdminTrace.Info("Tables refreshed, start Synchronistation")

                AdminTrace.Info("Sync completed")
                TCPListeners.OpenPorts()

                Return True

            Catch ex As Exception
                Try
                    ' As a best effort, the database is set back to multi user so it does not stay
                    ' locked to one session. Any error here is swallowed, so the original
                    ' exception is the one that gets logged.
                    SQLCommand.CommandText = "ALTER DATABASE " & SQLBuilder("initial catalog").ToString().Trim() & " SET MULTI_USER"
                    SQLCommand.ExecuteNonQuery()
                Catch ex2 As Exception
                End Try
                ' The ports closed above open again, so a failed restore does not keep the
                ' clients out.
                If PortsClosed Then TCPListeners.OpenPorts()

                AdminTrace.Error(TraceHead, ex)
            End Try
        Catch ex As Exception
            ' The outer catch covers building the connection and the builder, for example from an
            ' unparsable connection string; both failure paths end in Return False.
            AdminTrace.Error(TraceHead, ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns False if the folder is missing or the name fails the GetBackupFilePath check, which
    ''' throws and is logged. A file that does not exist still returns True, since File.Delete does
    ''' not fail for an absent file.
    ''' </summary>
    Private Function DeleteBackup(FileName As String) As Boolean
        Try
            AdminTrace.Info("Delete Backup ", FileName)
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Backup\") Then
                File.Delete(GetBackupFilePath(FileName))
                Return True
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Resolves FileName against the backup folder and rejects anything that does not end up
    ''' strictly inside it. Path.GetFullPath collapses .. segments, so ..\other.bak resolves to the
    ''' folder's parent and fails the StartsWith test, while a name resolving to the folder itself
    ''' fails the length test. Because backupFolder ends in a separator, a sibling folder whose name
    ''' merely starts with Backup cannot pass. The comparison ignores case.
    ''' </summary>
    Private Function GetBackupFilePath(FileName As String) As String
        Dim backupFolder As String = Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Backup\")
        Dim fullPath As String = Path.GetFullPath(backupFolder & FileName)
        If fullPath.Length <= backupFolder.Length OrElse Not fullPath.StartsWith(backupFolder, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("Backup file must be located in the backup folder.", NameOf(FileName))
        End If
        Return fullPath
    End Function


#End Region


#End Region

End Class
