Imports VellaTo.GeneralEnums
Imports wellevex
Imports wellevex.Versioning
Imports wellevex.LicensingFramework
Imports VellaTo.GeneralDefinitions
Imports MimeKit
Imports MailKit
Imports VellaTo.AdministratorMessaging

Partial Public Class Administration : Inherits Struct_Administrator
    Implements wellevex.Messaging.IHandleMessage

    Dim _providedPassword As String = String.Empty
    Dim _providedName As String = String.Empty
    Dim _providedDomain As String = String.Empty
    Dim _TraceHead As String = String.Empty
    Private Registered As Boolean = False
    Private RemoveAtUnregister As Boolean = True
    Private Unregistered As Boolean = False

    Private Function GetTableEntryCount(ByVal IncludeTrackingTables As Boolean, ByVal IncludeConfigurationTables As Boolean) As Integer
        Try
            Dim Count = 0I

            If IncludeTrackingTables Then
                Count += GetNumberOfEntries("AgentTrackingDetails")
                Count += GetNumberOfEntries("ConversationTrackingDetails")
                Count += GetNumberOfEntries("ConversationTrackingStatistics")
                Count += GetNumberOfEntries("CallAttachedData")
            End If

            If IncludeConfigurationTables Then
                Count += GetNumberOfEntries("ACDHolidays")
                Count += GetNumberOfEntries("AgentLanguages")
                Count += GetNumberOfEntries("AgentProfiles")
                Count += GetNumberOfEntries("Agents") * 2
                Count += GetNumberOfEntries("AgentSkillGroup")
                Count += GetNumberOfEntries("AgentSkills")
                Count += GetNumberOfEntries("Announcements")
                Count += GetNumberOfEntries("Blending")
                Count += GetNumberOfEntries("BoilerPlates")
                Count += GetNumberOfEntries("CallBacks")
                Count += GetNumberOfEntries("CallClassification")
                Count += GetNumberOfEntries("CampaignAnnouncements")
                Count += GetNumberOfEntries("CampaignConstraints")
                Count += GetNumberOfEntries("CampaignHolidays")
                Count += GetNumberOfEntries("CampaignMessages")
                Count += GetNumberOfEntries("CampaignProfiles")
                Count += GetNumberOfEntries("Holidays")
                Count += GetNumberOfEntries("LanguageGroup")
                Count += GetNumberOfEntries("LanguageLevels")
                Count += GetNumberOfEntries("Languages")
                Count += GetNumberOfEntries("ManagerCampaigns")
                Count += GetNumberOfEntries("Managers")
                Count += GetNumberOfEntries("ManagerSkills")
                Count += GetNumberOfEntries("PauseTypes")
                Count += GetNumberOfEntries("PerformanceIndicators")
                Count += GetNumberOfEntries("PhoneClasses")
                Count += GetNumberOfEntries("PhoneNumbers")
                Count += GetNumberOfEntries("Reports")
                Count += GetNumberOfEntries("RoutingGroups")
                Count += GetNumberOfEntries("ServerConfiguration")
                Count += GetNumberOfEntries("Severities")
                Count += GetNumberOfEntries("SeverityMapping")
                Count += GetNumberOfEntries("Skills") * 3
                Count += GetNumberOfEntries("SkillPhones")
                Count += GetNumberOfEntries("SkillProfile")
                Count += GetNumberOfEntries("SkillVIPs")
                Count += GetNumberOfEntries("SkillAnnouncements")
                Count += GetNumberOfEntries("SkillGroup")
                Count += GetNumberOfEntries("SkillLevels")
                Count += GetNumberOfEntries("SkillMessages")
                Count += GetNumberOfEntries("SkillPauseTypes")
                Count += GetNumberOfEntries("SpellCheckerDictionaries")
                Count += GetNumberOfEntries("VIPClasses")
                Count += GetNumberOfEntries("VIPs")
                Count += GetNumberOfEntries("WallboardConfiguration")
                Count += GetNumberOfEntries("WallboardDisplays")
                Count += GetNumberOfEntries("Wallboards")
                Count += GetNumberOfEntries("WallboardVariables")

            End If

            Return Count

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

        Return 0

    End Function

    Private Function GetNumberOfEntries(ByVal TableName As String) As Integer
        Dim result As Integer = 0

        Try
            Using CN As New SqlClient.SqlConnection(SQLConnectionString)
                CN.Open()
                Dim CMD As New SqlClient.SqlCommand("Select count(*) as CNT from [" & TableName.Replace("]", "]]") & "]")
                CMD.CommandTimeout = SQLCommandTimeout
                CMD.Connection = CN

                Dim RDR As SqlClient.SqlDataReader = CMD.ExecuteReader
                Try
                    While RDR.Read
                        result += CInt(RDR.Item("CNT"))
                    End While
                Catch ex As Exception
                    AdminTrace.Error(TraceHead, ex)
                End Try
                CN.Close()
                CMD.Dispose()
            End Using
        Catch ex As Exception
            ' Probably table does not exist
            AdminTrace.Error(TraceHead, ex)
        End Try

        Return result
    End Function

    Public Sub TryRegisterAdmin(ByVal adminPassword As String, ByVal adminIdentifier As String, ByVal adminName As String, ByVal adminDomain As String, ByVal adminVersionNumber As wellevex.Versioning.VersionNumber)
        Try
            Dim adm As Struct_Administrator = AdministrationAdminTasks.GetAdminData(adminName, adminDomain)
            If adm Is Nothing OrElse adm.ID <= 0 Then
                Response_Register(False, LoginResult.WrongUserOrPassword, TCPConnection.RemoteEndPoint.ToString)
            Else
                AdminTrace.Verbose(TraceHead, "Try register administrator: ", adminName, " with version ", Version)
                _providedPassword = adminPassword
                _providedName = adminName
                _providedVersion = adminVersionNumber
                _version = If(adminVersionNumber Is Nothing, New VersionNumber, adminVersionNumber)
                AdminFeatureSetRequester = New FeatureSetRequester(wellevex.LicensingFramework.UserType.Admin, adm.ID.ToString(), adm.Name, MCCLicensingModule.Licensing)
                Registered = True
                TraceHead = ""

                If Not HasCompatibleVersion Then
                    Dim mStr As New MSG_Admin_GeneralInfo
                    mStr.InfoText = String.Format("WRONGVERSION{0} Use Version {1} instead{0} You will be logged OFF", Environment.NewLine, GlobalElements.ServerVersion.AdminCompareVersion)
                    mStr.InfoType = mStr.InfoText
                    mStr.InfoHead = mStr.InfoText
                    SendMessage(mStr)
                    Response_Register(False, LoginResult.NotAllowed, TCPConnection.RemoteEndPoint.ToString)
                    Return
                End If

                Update(adm)
                PermissionProfile = adm.PermissionProfile
                If PermissionProfile Is Nothing Then PermissionProfile = New VellaTo.Permissions.Administrator_PermissionProfile
                PermissionProfile.IsRoot = IsRootAdmin
                TCPConnection.Name = "Admin " & Name

                If Not AdministrationAdminTasks.LoggedinAdmins.ContainsKey(ID) Then

                    AdminFeatureSetRequester.RequestFeatureSet(New FeatureType() {FeatureType.ADMINISTRATION_Key, FeatureType.ADMINISTRATION_OEMConfiguration, FeatureType.ADMINISTRATION_ReportModule})
                    If Not AdminFeatureSetRequester.BookedFeatures.Contains(FeatureType.ADMINISTRATION_Key) And IsRootAdmin Then
                        ' search for an admin to unregister due to missing license
                        For Each ad As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
                            If Not ad.IsRootAdmin Then
                                ad.Unregister(UnregisterReason.UsedByRootAdmin, Name)
                                Exit For
                            End If
                        Next
                    End If

                    If AdminFeatureSetRequester.BookedFeatures.Contains(FeatureType.ADMINISTRATION_Key) AndAlso ServerDataAdminTasks.ServerFeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_Key) Then

                        LoginDeviceIPAddress = TCPConnection.RemoteEndPoint
                        LoginTime = wellevex.ServerTime.Now
                        TraceHead = ""
                        Dim passwordIsOK As Boolean = False
                        If IsActiveDirectoryUser Then
                            passwordIsOK = AdminADPasswordCheck.IsNTPasswordValid(Name, adminPassword, Domain)
                        Else
                            passwordIsOK = adminPassword = Password
                        End If
                        If IsLoginAllowed And passwordIsOK Then

                            ServerDataAdminTasks.MCCServerData.LoggedinUsers = AgentAdminTasks.GetLoggedInAgentCount()
                            ServerDataAdminTasks.MCCServerData.PBXUsers = AgentAdminTasks.GetAgentDict().Count
                            AdministrationAdminTasks.LoggedinAdmins.TryAdd(ID, Me)

                            Send_Limits()

                            SendMessage(GlobalElements.Get_Server_SystemConfigAndStatus)
                            GlobalMessageHandlers.SendRealtimeStatistics(TCPConnection)
                            Response_Register(True, LoginResult.LoginOK, TCPConnection.RemoteEndPoint.ToString)

                            SyncLock GlobalElements.AdminLogonMessages
                                For Each mStr As wellevex.Messaging.MessageBase In GlobalElements.AdminLogonMessages
                                    For Each ad As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
                                        ad.SendMessage(mStr)
                                    Next
                                Next

                                GlobalElements.AdminLogonMessages.Clear()
                            End SyncLock

                            If AdministrationAdminTasks.LoggedinAdmins.Count = 1 Then
                                Try
                                    GlobalElements.AdminErrorManager.Update()
                                Catch ex As Exception
                                    AdminTrace.Error(TraceHead, ex)
                                End Try

                            End If

                            Response_Licensing()
                            Response_LicensingProxy()

                            Response_AllCampaignCaches()

                            GlobalElements.SendOrStoreAdminMessage(New MSG_Admin_SetUpdatingFlag With {.isUpdating = ReportCorrections.isUpdating, .UpdatingStartTime = ReportCorrections.updateStartTime})
                        Else
                            Response_Register(False, LoginResult.WrongUserOrPassword, TCPConnection.RemoteEndPoint.ToString)
                        End If
                    Else
                        If Not IsLoginAllowed Then
                            Response_Register(False, LoginResult.NotAllowed, TCPConnection.RemoteEndPoint.ToString)
                        Else
                            Response_Register(False, LoginResult.Restricted, TCPConnection.RemoteEndPoint.ToString)
                        End If
                    End If

                Else

                    Dim StrRemoteEndpoint As String = AdministrationAdminTasks.LoggedinAdmins(ID).TCPConnection.RemoteEndPoint.ToString()
                    Response_Register(False, LoginResult.SecondaryLogin, StrRemoteEndpoint)
                    RemoveAtUnregister = False

                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub

    Private Sub Response_AllCampaignCaches()
        Try
            For Each camp As Campaign In CampaignAdminTasks.AllCampaigns.Values
                camp.SendCachedContacts()
            Next
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub EnqueueUnregister(ByVal Reason As UnregisterReason)
        If TCPConnection IsNot Nothing Then
            TCPConnection.EnqueueIncomingMessage(New MSG_Admin_Unregister() With {.ID = ID, .Reason = Reason})
        Else
            Unregister(Reason)
        End If
    End Sub

    Public Sub Unregister(ByVal Reason As UnregisterReason, Optional ReplacingAdmin As String = "")
        Try
            Unregistered = True
            Registered = False
            LoginDeviceIPAddress = String.Empty
            SendMessagesToAll.SendAll(New MSG_Admin_Unregister With {.ID = ID, .Reason = Reason, .Administrator = ReplacingAdmin})
            If Reason <> UnregisterReason.AdminLock And RemoveAtUnregister Then
                If AdminFeatureSetRequester IsNot Nothing Then
                    AdminFeatureSetRequester.RequestFeatureSet(New FeatureType() {})
                End If
                RemoveAdminFromLists()
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        Finally
            Try
                If Reason <> UnregisterReason.UsedByRootAdmin Then
                    StopListening()
                End If
            Catch ex As Exception
                ACDTrace.Error(TraceHead, ex)
            End Try
        End Try

    End Sub

    Private Sub TCPConnection_ConnectedEvent() Handles TCPConnection.ConnectedEvent
        Try
            SendMessage(New MSG_Admin_TraceSettings With {.Sysloghost = ServerDataAdminTasks.MCCServerData.TraceSettings.SyslogHost, .TraceSettings = ServerDataAdminTasks.MCCServerData.TraceSettings.Administrator})
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub New(ByVal Socket As System.Net.Sockets.Socket)
        If Socket IsNot Nothing Then
            TCPConnection = New wellevex.Messaging.TCPConnection("MSG-SRV-Admin:", wellevex.Tracing.TraceSwitches.AdminMessagingTraceSwitch, GlobalElements.ServerTrace.Head, Socket)
            TCPConnection.StartMessaging(Me)
        Else
            TCPConnection = Nothing
        End If
    End Sub

    Sub ConnectionLost() Handles TCPConnection.ConnectionLostEvent
        Try
            EnqueueUnregister(UnregisterReason.ConnectionLost)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

End Class
