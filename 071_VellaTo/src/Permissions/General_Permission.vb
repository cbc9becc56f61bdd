' Models access rights as three ordered levels, None, Read and Full, plus enums naming the
' general, campaign and ACD areas a level can apply to. The module functions reduce a sequence of
' levels to its highest or lowest level. The Permission class wraps one level in comparison
' operators where "=" means the left level satisfies the right one rather than strict equality.
Option Strict On
Option Explicit On
Option Infer On

Imports ProtoBuf

Namespace Permissions

	Public Module Base

		''' <summary>
		''' Members take implicit values 0, 1, 2 and so on in declaration order, so inserting or
		''' reordering a member shifts the numeric value of every member after it.
		''' </summary>
		Public Enum General_PermissionElement
			BannedNumbers
			PBXLogin
			PredictiveDialerLogin
			ScriptConfiguration
			StandByConfiguration
			HistogrammConfiguration
			SkinTheme
			CampaignCache
			OnlineState
			Dispatcher
			AgentsInactivityHandling
			VIPClass_Configuration
			VIPClass_Filters
			ContactClass_Configuration
			ContactClass_Filters
			Language_Configuration
			Language_Qualification
			Language_GroupConfiguration
			Skill_Configuration
			Skill_Qualification
			Skill_GroupConfiguration
			ACD_Configuration
			Campaign_Configuration
			Activity_Configuration
			Holiday_Configuration
			Agent_Configuration
			Agent_ProfileConfiguration
			Admin_Configuration
			Admin_ProfileConfiguration
			Wallboard_DisplayConfiguration
			Wallboard_WallboardConfiguration
			FaxSkillFilter
			FaxLanguageFilter
			FaxAttachedDataFilter
			FaxMailServers
			FaxDefaults
			EMailSkillFilter
			EMailLanguageFilter
			EMailTemplates
			EMailAttachedDataFilter
			EMailMailServers
			EMailDefaults
			DTMFMethod
			FaxTemplates
			Alarms
			BoilerPlate_Configuration
			SpellCheckerDictionary_Configuration
			PerformanceCounters
			Severities
			ReportDesign
			ReportExecution
			GDPR
			RoutingGroups
			GlobalElements
			License
			RecordsInstantConnectResponse
			ServerConfiguration
			WebUsers
			WebUserSessions
			WebPortalSessionsLogging
		End Enum

		''' <summary>
		''' Campaign-level areas with the same implicit numbering; names such as BannedNumbers or
		''' Report repeat labels from other enums but are distinct values of this type.
		''' </summary>
		Public Enum Campaign_PermissionElement
			ManualOpen
			DialMode
			Wrapup
			KnownAgent
			Language
			MinLanguageQualification
			MinSkillQualification
			EscalationScheme
			CallDistributionScheme
			PresentedNumberAndPrefix
			PowerDialerPerformanceSettings
			CallMaxHandlingTime
			CallWarnHandlingTime
			CallSignalingTime
			TransferTime
			AbandonedCallsHandling
			RedialSettings
			ContactData
			BusinessHours
			ConstraintHours
			Holidays
			CallRecordingBaseSettings
			CallRecordingFileSettings
			BannedNumbers
			Report
			Contacts
			PhoneCall_Monitoring
			PhoneCall_Recording
			Contact_Dispatching
			DistributionStrategy
			PostCallHandling
			BroadcastAudioFiles
			Agent_AdminTheCampaignsToBeProcessed
			Campaign_ViewAgent
		End Enum

		Public Enum ACD_PermissionElement
			ManualOpen
			QuickPick
			ForceFeed
			WaitTimeThreshold
			MaxWaitTime
			MaxCallsWaiting
			CallPriority
			CallRepositioning
			CallWrapup
			KnownUser
			CallMaxHandlingTime
			CallWarnHandlingTime
			CallSignalingTime
			EscalationScheme
			EscalationDelay
			MaxSkillQualification
			MaxLanguageQualification
			DistributionScheme
			BusinessHours
			ConstraintHours
			Classifiers
			Holidays
			CallRecordingBaseSettings
			CallRecordingFileSettings
			BannedNumbers
			Report
			Contacts
			Contact_Dispatching
			DistributionStrategy
			PostCallHandling
			FaxPriority
			FaxRepositioning
			FaxWrapup
			FaxSkillFilter
			FaxLanguageFilter
			FaxAttachedDataFilter
			FaxTemplates
			FaxKnownAgent
			FaxMailServers
			FaxMaxHandlingTime
			FaxWarnHandlingTime
			FaxSignalingTime
			EMailPriority
			EMailRepositioning
			EMailWrapup
			EMailSkillFilter
			EMailLanguageFilter
			EMailAttachedDataFilter
			EMailTemplates
			EMailKnownAgent
			EMailMailServers
			EMailMaxHandlingTime
			EMailWarnHandlingTime
			EMailSignalingTime
			VirtualQueue
			WebChat
			Agent_AdminACDs
			ACD_ViewAgents
		End Enum

		''' <summary>
		''' Declaration order makes None = 0, Read = 1 and Full = 2, and every comparison below
		''' depends on that ordering.
		''' </summary>
		Public Enum Permission
			None
			Read
			Full
		End Enum

		''' <summary>
		''' Starts from None, so an empty sequence yields None, and stops as soon as Full appears
		''' because nothing ranks higher. Example: Read, None, Read gives Read; None, Full, Read
		''' returns Full on the second item.
		''' </summary>
		Public Function GetBestPermission(Permissions As IEnumerable(Of Permission)) As Permission
			Dim BestPermission As Permission = Permission.None
			For Each Permission As Permission In Permissions
				If Permission > BestPermission Then
					BestPermission = Permission
					If Permission = Permission.Full Then Return Permission.Full
				End If
			Next
			Return BestPermission
		End Function

		''' <summary>
		''' Mirror of GetBestPermission: starts from Full, so an empty sequence yields Full, and
		''' stops at the first None. Example: Full, Read, Full gives Read.
		''' </summary>
		Public Function GetWorstPermission(Permissions As IEnumerable(Of Permission)) As Permission
			Dim WorstPermission As Permission = Permission.Full
			For Each Permission As Permission In Permissions
				If Permission < WorstPermission Then
					WorstPermission = Permission
					If Permission = Permission.None Then Return Permission.None
				End If
			Next
			Return WorstPermission
		End Function

	End Module

	''' <summary>
	''' Wraps a single Base.Permission level so it can be serialized and compared through the
	''' overloaded operators below.
	''' </summary>
	<Serializable, ProtoContract(EnumPassthru:=True)>
	Public Class Permission

		<ProtoMember(1)>
		Public Property Permission As Base.Permission

		''' <summary>
		''' Tests whether A satisfies B. The same level gives True, a None requirement is met only
		''' by None, and otherwise A must be at least B. Example: Full = Read is True but Read =
		''' Full is False, and Read = None is False. Both operands are dereferenced, so neither may
		''' be Nothing.
		''' </summary>
		Public Shared Operator =(PermissionA As Permission, PermissionB As Permission) As Boolean
			If PermissionA.Permission = PermissionB.Permission Then
				Return True
			ElseIf PermissionB.Permission = Base.Permission.None Then
				Return PermissionA.Permission = Base.Permission.None
			Else
				Return PermissionA.Permission >= PermissionB.Permission
			End If
		End Operator

		Public Shared Operator <>(PermissionA As Permission, PermissionB As Permission) As Boolean
			Return Not (PermissionA = PermissionB)
		End Operator

		''' <summary>
		''' Same rule against a bare level, except that a Nothing wrapper yields False, which makes
		''' the matching "&lt;&gt;" return True.
		''' </summary>
		Public Shared Operator =(PermissionA As Permission, PermissionB As Base.Permission) As Boolean
			If PermissionA IsNot Nothing Then
				If PermissionA.Permission = PermissionB Then
					Return True
				ElseIf PermissionB = Base.Permission.None Then
					Return PermissionA.Permission = Base.Permission.None
				Else
					Return PermissionA.Permission >= PermissionB
				End If
			Else
				Return False
			End If
		End Operator

		Public Shared Operator <>(PermissionA As Permission, PermissionB As Base.Permission) As Boolean
			Return Not (PermissionA = PermissionB)
		End Operator

		''' <summary>
		''' Compares the wrapped levels directly; both operands must be non-Nothing.
		''' </summary>
		Public Shared Operator <(PermissionA As Permission, PermissionB As Permission) As Boolean
			Return PermissionA.Permission < PermissionB.Permission
		End Operator

		''' <summary>
		''' Defined as the negation of "&lt;", so it is also True when both levels are equal, for
		''' example Read &gt; Read.
		''' </summary>
		Public Shared Operator >(PermissionA As Permission, PermissionB As Permission) As Boolean
			Return Not (PermissionA < PermissionB)
		End Operator

		Public Shared Operator <(PermissionA As Permission, PermissionB As Base.Permission) As Boolean
			Return PermissionA.Permission < PermissionB
		End Operator

		''' <summary>
		''' Same negation against a bare level: Full &gt; Full is True and Read &gt; Full is False.
		''' </summary>
		Public Shared Operator >(PermissionA As Permission, PermissionB As Base.Permission) As Boolean
			Return Not (PermissionA < PermissionB)
		End Operator

	End Class

End Namespace
