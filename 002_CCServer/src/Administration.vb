' Serves one connected administrator session: it reads data through the various admin-task
' helpers, wraps the result in a typed message and sends it either back to this administrator
' through SendMessage or to every administrator through SendMessagesToAll.Admin_SendAll. Nearly
' every pair of methods shares one payload builder, and the "_ALL" twin differs only in the send
' call. Every Response_ method catches any exception, logs it with TraceHead through
' AdminTrace.Error and returns, so failures never reach the caller. A successful login is the one
' case that also goes to agents. The version properties and TraceHead feed the compatibility check
' and the prefix written on each trace line.
Imports wellevex.LicensingFramework
Imports wellevex.Localization
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.ActivityMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.ConversationClassMessaging
Imports VellaTo.GeneralMessaging
Imports VellaTo.HolidayMessaging
Imports VellaTo.VIPMessaging
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Partial Public Class Administration
	Inherits Struct_Administrator
	Implements IHandleMessage

	Private AdminFeatureSetRequester As FeatureSetRequester

	''' <summary>
	''' Backs Version, which HasCompatibleVersion and the TraceHead setter read; it is kept apart
	''' from _providedVersion, which neither of them uses.
	''' </summary>
	Private _version As VersionNumber

	Public ReadOnly Property Version As VersionNumber
		Get
			Return _version
		End Get
	End Property

	Private _providedVersion As VersionNumber

	Public ReadOnly Property ProvidedDomain As String
		Get
			Return _providedDomain
		End Get
	End Property

	Public ReadOnly Property ProvidedName As String
		Get
			Return _providedName
		End Get
	End Property

	Public ReadOnly Property ProvidedVersion As VersionNumber
		Get
			Return _providedVersion
		End Get
	End Property

	''' <summary>
	''' An administrator passes when its AdminCompareVersion is equal to or higher than the
	''' server's. If Version is Nothing, the property access throws. That exception is logged, and
	''' False is returned, so a session with no version counts as incompatible rather than failing.
	''' </summary>
	Public ReadOnly Property HasCompatibleVersion As Boolean
		Get
			Try
				Return (Version.AdminCompareVersion >= ServerVersion.AdminCompareVersion)
			Catch ex As System.Exception
				AdminTrace.[Error](TraceHead, ex)
			End Try
			Return False
		End Get
	End Property

#Region "Send all to a specified Administrator"

	''' <summary>
	''' Replies only to this administrator. Response_VIPs_ALL builds the same payload but sends it
	''' to all administrators.
	''' </summary>
	Private Sub Response_VIPs()
		Try
			Dim sendVIPClassFilters As New MSG_VIPClassFilters()
			With sendVIPClassFilters
				.VIPClassFilters = VIPClassFilterAdminTasks.Get_VIPClassFilters()
			End With
			SendMessage(sendVIPClassFilters)
			' Count is read after the send. If the lookup returned Nothing, the message has
			' already gone out before the exception is caught and logged here.
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllVIPs: ", sendVIPClassFilters.VIPClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_VIPs_ALL()
		Try
			Dim sendVIPClassFilters As New MSG_VIPClassFilters()
			With sendVIPClassFilters
				.VIPClassFilters = VIPClassFilterAdminTasks.Get_VIPClassFilters()
			End With
			' Broadcasts the freshly built filter list, which keeps every administrator's view in
			' step after a change.
			SendMessagesToAll.Admin_SendAll(sendVIPClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllVIPsALL: ", sendVIPClassFilters.VIPClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Sends the VIP class definitions, as opposed to the class filters that Response_VIPs sends.
	''' </summary>
	Private Sub Response_VIPClasses()
		Try
			Dim sendVIPClasses As New MSG_VIPClasses()
			With sendVIPClasses
				.VIPClasses = VIPClassAdminTasks.Get_VIPClassesData()
			End With
			SendMessage(sendVIPClasses)
			AdminTrace.Verbose(TraceHead, "RESPONSE: VIPClasses: ", sendVIPClasses.VIPClasses.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_VIPClasses_ALL()
		Try
			Dim sendVIPClasses As New MSG_VIPClasses()
			With sendVIPClasses
				.VIPClasses = VIPClassAdminTasks.Get_VIPClassesData()
			End With
			SendMessagesToAll.Admin_SendAll(sendVIPClasses)
			AdminTrace.Verbose(TraceHead, "RESPONSE: VIPClassesALL: ", sendVIPClasses.VIPClasses.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Without an argument, this returns every skill/VIP-filter relation that SkillVIPsAdminTasks
	''' holds.
	''' </summary>
	Private Sub Response_SkillVIPs()
		Try
			Dim sendSkillVIPClassFilters As New MSG_SkillVIPClassFilters()
			With sendSkillVIPClassFilters
				.SkillVIPClassFilters = SkillVIPsAdminTasks.Get_SkillVIPs()
			End With
			SendMessage(sendSkillVIPClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillVIPs: ", sendSkillVIPClassFilters.SkillVIPClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_SkillVIPs_ALL()
		Try
			Dim sendSkillVIPClassFilters As New MSG_SkillVIPClassFilters()
			With sendSkillVIPClassFilters
				.SkillVIPClassFilters = SkillVIPsAdminTasks.Get_SkillVIPs()
			End With
			SendMessagesToAll.Admin_SendAll(sendSkillVIPClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillVIPs: ", sendSkillVIPClassFilters.SkillVIPClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' This overload narrows the reply to the skill relations of the given VIP filter by calling
	''' the Get_SkillVIPs(VIP) overload. The message type is the same, so the receiver cannot tell
	''' from the type whether the list is complete or filtered.
	''' </summary>
	Private Sub Response_SkillVIPs(ByVal VIP As Struct_VIPClassFilter)
		Try
			Dim sendSkillVIPClassFilters As New MSG_SkillVIPClassFilters()
			With sendSkillVIPClassFilters
				.SkillVIPClassFilters = SkillVIPsAdminTasks.Get_SkillVIPs(VIP)
			End With
			SendMessage(sendSkillVIPClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillVIPs: ", sendSkillVIPClassFilters.SkillVIPClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' The "Phones" names map onto conversation class filters. Response_PhoneClasses sends the
	''' conversation classes themselves.
	''' </summary>
	Private Sub Response_Phones()
		Try
			Dim sendConversationClassFilters As New MSG_ConversationClassFilters()
			With sendConversationClassFilters
				.ConversationClassFilters = ConversationClassAdminTasks.Get_ConversationClasses()
			End With
			SendMessage(sendConversationClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllPhones: ", sendConversationClassFilters.ConversationClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_Phones_ALL()
		Try
			Dim sendConversationClassFilters As New MSG_ConversationClassFilters()
			With sendConversationClassFilters
				.ConversationClassFilters = ConversationClassAdminTasks.Get_ConversationClasses()
			End With
			SendMessagesToAll.Admin_SendAll(sendConversationClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllPhonesALL: ", sendConversationClassFilters.ConversationClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_PhoneClasses()
		Try
			Dim sendConversationClasses As New MSG_ConversationClasses()
			With sendConversationClasses
				.ConversationClasses = PhoneClassAdminTasks.Get_PhoneClassesData()
			End With
			SendMessage(sendConversationClasses)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllPhoneClasses: ", sendConversationClasses.ConversationClasses.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_PhoneClasses_ALL()
		Try
			Dim sendConversationClasses As New MSG_ConversationClasses()
			With sendConversationClasses
				.ConversationClasses = PhoneClassAdminTasks.Get_PhoneClassesData()
			End With
			SendMessagesToAll.Admin_SendAll(sendConversationClasses)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllPhoneClassesALL: ", sendConversationClasses.ConversationClasses.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Unfiltered skill/conversation-filter relations go only to this administrator.
	''' </summary>
	Private Sub Response_SkillPhones()
		Try
			Dim sendSkillConversationClassFilters As New MSG_SkillConversationClassFilters()
			With sendSkillConversationClassFilters
				.SkillConversationClassFilters = SkillPhonesAdminTasks.Get_SkillPhones()
			End With
			SendMessage(sendSkillConversationClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillPhones: ", sendSkillConversationClassFilters.SkillConversationClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Filtered to one conversation class filter and sent only to this administrator.
	''' Response_SkillPhones_All sends the same filtered list to all administrators.
	''' </summary>
	Private Sub Response_SkillPhones(ByVal Phone As Struct_ConversationClassFilter)
		Try
			Dim sendSkillConversationClassFilters As New MSG_SkillConversationClassFilters()
			With sendSkillConversationClassFilters
				.SkillConversationClassFilters = SkillPhonesAdminTasks.Get_SkillPhones(Phone)
			End With
			SendMessage(sendSkillConversationClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillPhones: ", sendSkillConversationClassFilters.SkillConversationClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_SkillPhones_All(ByVal Phone As Struct_ConversationClassFilter)
		Try
			Dim sendSkillConversationClassFilters As New MSG_SkillConversationClassFilters()
			With sendSkillConversationClassFilters
				.SkillConversationClassFilters = SkillPhonesAdminTasks.Get_SkillPhones(Phone)
			End With
			SendMessagesToAll.Admin_SendAll(sendSkillConversationClassFilters)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllSkillPhones: ", sendSkillConversationClassFilters.SkillConversationClassFilters.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Holidays travel as the dictionary that HolidaysAdminTasks.GetHolidays returns, and its Count
	''' is what gets logged.
	''' </summary>
	Private Sub Response_Holidays()
		Try
			Dim sendHolidays As New MSG_Holiday_Dict()
			With sendHolidays
				.Holidays = HolidaysAdminTasks.GetHolidays()
			End With
			SendMessage(sendHolidays)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllHolidays: ", sendHolidays.Holidays.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_Holidays_ALL()
		Try
			Dim sendHolidays As New MSG_Holiday_Dict()
			With sendHolidays
				.Holidays = HolidaysAdminTasks.GetHolidays()
			End With
			SendMessagesToAll.Admin_SendAll(sendHolidays)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllHolidaysALL: ", sendHolidays.Holidays.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_Activities()
		Try
			Dim sendActivities As New MSG_All_Activities()
			' Activities are keyed by Int32 in the dictionary that is sent as is.
			Dim dblActivities As Dictionary(Of Int32, Struct_Activity) = ActivityAdminTasks.Get_All_Activities()
			sendActivities.Activities = dblActivities
			SendMessage(sendActivities)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllActivities: ", sendActivities.Activities.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_Activities_ALL()
		Try
			Dim sendActivities As New MSG_All_Activities()
			Dim dblActivities As Dictionary(Of Int32, Struct_Activity) = ActivityAdminTasks.Get_All_Activities()
			sendActivities.Activities = dblActivities
			' Uses SendAll, where every other _ALL method in this class uses Admin_SendAll.
			SendMessagesToAll.SendAll(sendActivities)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AllActivitiesALL: ", sendActivities.Activities.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

#End Region

#Region "Send everyone"

	''' <summary>
	''' Builds the registration reply. AdminData is this session object itself, so the client
	''' receives this administrator's own data together with the login outcome, the host already
	''' logged in, the server time and the licensing state.
	''' </summary>
	Private Sub Response_Register(loginState As TriState, loginReason As LoginResult, loggedInHost As String)
		Try
			Dim sendRegister As New MSG_Admin_Register()
			With sendRegister
				.AdminData = Me
				.AdminData.HelpLocation = HelpLocation
				.ServerTime = wellevex.ServerTime.Now
				.RegisterOK = loginState
				.LoginReason = loginReason
				.LoggedinHost = loggedInHost

				' The licensing check is nested so that a failure to read the licensing state only
				' marks LicensingOK as False; the registration reply is still sent.
				Try
					.LicensingOK = Licensing.LicensingState.IsOK()
					AdminTrace.Info(TraceHead, "Licensing OK ", .LicensingOK, ". ", Licensing.LicensingState)
				Catch ex As System.Exception
					' Any error from this fallback assignment is swallowed, so the outer send
					' still runs.
					Try
						.LicensingOK = False
					Catch msgEx As System.Exception
					End Try
				End Try
			End With

			' Only LoginResult.LoginOK is announced to every administrator and every agent. Any
			' other result, such as a rejected login, goes back only to the session that tried to
			' register.
			If loginReason = LoginResult.LoginOK Then
				SendMessagesToAll.Admin_SendAll(sendRegister)
				SendMessagesToAll.Agent_SendAll(sendRegister)
			Else
				SendMessage(sendRegister)
			End If
			' Logs the name, result and tristate even when the reply went only to this session.
			AdminTrace.Verbose(TraceHead, "RESPONSE: Register: ", Name, " ", loginReason, " ", loginState)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Single-recipient list of administrators. Response_Admins_ALL sends the same dictionary to
	''' all administrators.
	''' </summary>
	Private Sub Response_Admins()
		Try
			Dim sendAdmins As New MSG_Admins()
			sendAdmins.Admins = AdministrationAdminTasks.GetAdminDict()
			SendMessage(sendAdmins)
			AdminTrace.Verbose(TraceHead, "RESPONSE: Admins: ", sendAdmins.Admins.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_Admins_ALL()
		Try
			Dim sendAdmins As New MSG_Admins()
			sendAdmins.Admins = AdministrationAdminTasks.GetAdminDict()
			SendMessagesToAll.Admin_SendAll(sendAdmins)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AdminsALL: ", sendAdmins.Admins.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' The message carries AdminName alongside the relations, so a client can match the reply to
	''' the administrator it asked about.
	''' </summary>
	Private Sub Response_AdministratorProfileRelations(AdminName As String)
		Try
			Dim sendMSG_Administrator_SkillProfileRelations As New MSG_Administrator_SkillProfileRelations()
			With sendMSG_Administrator_SkillProfileRelations
				.AdminName = AdminName
				.SkillProfileRelations = AdminACDAdminTasks.Get_AdministratorProfileRelations(AdminName)
			End With
			SendMessage(sendMSG_Administrator_SkillProfileRelations)
			AdminTrace.Verbose(TraceHead, "RESPONSE: AdminACDs: ", sendMSG_Administrator_SkillProfileRelations.SkillProfileRelations.Count)

		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' This overload takes no name and sends every administrator profile instead of the relations
	''' of one administrator.
	''' </summary>
	Private Sub Response_AdministratorProfileRelations()
		Try
			Dim sendAdminACDProfiles As New MSG_All_AdministratorProfiles()
			With sendAdminACDProfiles
				.Profiles = AdminACDProfileAdminTasks.Get_All_AdministratorProfiles()
			End With
			SendMessage(sendAdminACDProfiles)
			AdminTrace.Verbose(TraceHead, "RESPONSE: ACDProfiles: ", sendAdminACDProfiles.Profiles.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	Private Sub Response_AdministratorProfileRelations_ALL()
		Try
			Dim sendAdminACDProfiles As New MSG_All_AdministratorProfiles()
			With sendAdminACDProfiles
				.Profiles = AdminACDProfileAdminTasks.Get_All_AdministratorProfiles()
			End With
			SendMessagesToAll.Admin_SendAll(sendAdminACDProfiles)
			AdminTrace.Verbose(TraceHead, "RESPONSE: ACDProfilesALL: ", sendAdminACDProfiles.Profiles.Count)
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Public, unlike the data replies above. It sends the server configuration together with the
	''' machine name of the host this process runs on.
	''' </summary>
	Public Sub Response_ServerData()
		Try
			Dim sendServerData As New MSG_ServerConfiguration()
			With sendServerData
				.ServerData = ServerDataAdminTasks.MCCServerData
				.ServerData.State = ServerDataAdminTasks.MCCServerData.State
				.ServerName = Environment.MachineName
			End With
			SendMessage(sendServerData)
			AdminTrace.Verbose(TraceHead, "RESPONSE: ServerData: ", sendServerData.ServerData.DatabaseServer)
			' Sent after the configuration, so a client that connects during a synchronization
			' gets the current sync state straight away and does not have to wait for the next
			' change.
			If Synchronizing.IsSynchronizing Then
				Synchronizing.InFormAdminAboutCurrentSyncState(False, True)
			End If
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub
#End Region

#Region "Send agent request answer to an Administrator"
	''' <summary>
	''' Forwards an agent's request for an activity to this administrator so it can be decided.
	''' Activity may be Nothing, and only the log line treats that case differently.
	''' </summary>
	Public Sub Response_Agent_RequestActivity(Agent As Agent, Activity As Struct_Activity)
		Try
			Dim sendRequestActivityPermission As New MSG_Agent_Request_Activity_Permission()
			With sendRequestActivityPermission
				.Activity = Activity
				.Agent = Agent
			End With
			SendMessage(sendRequestActivityPermission)
			If sendRequestActivityPermission.Activity IsNot Nothing Then
				' Agent.Name is read only when an activity is present. If Agent is Nothing, the
				' resulting exception is caught after the message has already been sent.
				AdminTrace.Verbose(TraceHead, "RESPONSE: RequestActivity: ", Localizer.Localize(sendRequestActivityPermission.Activity), " ", sendRequestActivityPermission.Agent.Name)
			Else
				AdminTrace.Verbose(TraceHead, "RESPONSE: RequestActivity: NOACTIVITY")
			End If
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub
	''' <summary>
	''' Forwards an agent's wrap-up permission request to this administrator. The only payload is
	''' the agent.
	''' </summary>
	Public Sub Response_Agent_RequestWrapup(Agent As Agent)
		Try
			Dim sendRequestWrapupPermission As New MSG_Agent_Request_Wrapup_Permission()
			With sendRequestWrapupPermission
				.Agent = Agent
			End With
			SendMessage(sendRequestWrapupPermission)
			AdminTrace.Verbose(TraceHead, "RESPONSE: RequestWrapup")
		Catch ex As System.Exception
			AdminTrace.[Error](TraceHead, ex)
		End Try
	End Sub
#End Region

	''' <summary>
	''' The setter ignores the value passed in and rebuilds the prefix from Name and Version, so it
	''' has to be assigned again after either of them changes. Name is cut to 20 characters and
	''' left-padded to 20. For example, "admin1" with no Version becomes 14 spaces, then "admin1",
	''' then " Version(00.000.000.00000): ".
	''' </summary>
	Public Property TraceHead As String
		Get
			Return _TraceHead
		End Get
		Set(value As String)
			If Version Is Nothing Then
				_TraceHead = (Mid(Name, 1, 20).PadLeft(20) & " Version(00.000.000.00000): ")
			Else
				_TraceHead = (Mid(Name, 1, 20).PadLeft(20) & " Version(" & Version.ToString & "): ")
			End If
		End Set
	End Property

	''' <summary>
	''' Declared WithEvents, so any method with a Handles clause on this field is attached to
	''' whatever connection object is assigned to it.
	''' </summary>
	Private WithEvents TCPConnection As TCPConnection

End Class
