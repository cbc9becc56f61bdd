' Defines the protobuf-net message contracts for the server side. One is a bulk snapshot of
' agents, conversations, skills, languages, ACDs, campaigns, active alarms and database details. A
' subclass of that snapshot adds profiles, groups, holidays, VIP and conversation classes,
' reports, wallboard settings, boilerplates, dictionaries and routing groups. The rest are small
' messages for syncing servers, sending or saving server configuration, database maintenance and
' cleanup, and popups. Every class derives from wellevex.Messaging.MessageBase, and the only
' computed member is IsDeleteOnDateOnly on the cleanup request.
Imports VellaTo.AlarmSystem
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralMessaging

Namespace GeneralMessaging

	''' <summary>
	''' ProtoInclude tag 100 shares this class's own member number space, so base members must avoid
	''' 100. Tags 101 to 112 are taken, and changing any of these numbers breaks messages already
	''' encoded.
	''' </summary>
	<ProtoBuf.ProtoContract>
	<ProtoBuf.ProtoInclude(100, GetType(MSG_Server_SystemConfigAndState))>
	Public Class MSG_Server_Data
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(101)>
		Public Property Agents As List(Of Struct_Agent)

		<ProtoBuf.ProtoMember(102)>
		Public Property Conversations As List(Of Struct_Conversation)

		<ProtoBuf.ProtoMember(103)>
		Public Property Skills As List(Of Struct_Skill)

		<ProtoBuf.ProtoMember(104)>
		Public Property SkillQualifications As List(Of Struct_SkillQualification)

		<ProtoBuf.ProtoMember(105)>
		Public Property Languages As List(Of Struct_Language)

		<ProtoBuf.ProtoMember(106)>
		Public Property LanguageQualifications As List(Of Struct_LanguageQualification)

		<ProtoBuf.ProtoMember(107)>
		Public Property ACDs As List(Of Struct_ACD)

		<ProtoBuf.ProtoMember(108)>
		Public Property Campaigns As List(Of Struct_Campaign)

		<ProtoBuf.ProtoMember(109)>
		Public Property ActiveAlarms As List(Of VellaTo.AlarmSystem.Struct_Alarm)

		<ProtoBuf.ProtoMember(110)>
		Public Property DatabaseName As String

		<ProtoBuf.ProtoMember(111)>
		Public Property DatabaseServer As String

		<ProtoBuf.ProtoMember(112)>
		Public Property ServerConfiguration As VellaTo.GeneralDefinitions.Struct_ServerConfiguration

		''' <summary>
		''' Reports only the two list counts and shows 0 when a list is Nothing. For example, 3
		''' agents with Conversations left Nothing gives "MSG_Server_Data with Agents 3,
		''' Conversations 0".
		''' </summary>
		Public Overrides Function ToString() As String
			Return "MSG_Server_Data with Agents " + If(Agents IsNot Nothing, Agents.Count.ToString, "0") + ", Conversations " + If(Conversations IsNot Nothing, Conversations.Count.ToString, "0")
		End Function

	End Class

	''' <summary>
	''' Numbers 1 to 21 are in this subclass's own field space, which protobuf-net nests under tag
	''' 100 of the base, so they do not collide with the base's 101 to 112.
	''' </summary>
	<ProtoBuf.ProtoContract>
	Public Class MSG_Server_SystemConfigAndState
		Inherits MSG_Server_Data

		<ProtoBuf.ProtoMember(1)>
		Public Property AgentProfiles As IEnumerable(Of Struct_AgentProfile)


		<ProtoBuf.ProtoMember(2)>
		Public Property AgentProfileGroup As IEnumerable(Of Struct_UserProfileGroup)

		<ProtoBuf.ProtoMember(3)>
		Public Property SkillGroups As IEnumerable(Of Struct_SkillGroup)

		<ProtoBuf.ProtoMember(4)>
		Public Property LanguageGroups As IEnumerable(Of Struct_LanguageGroup)

		<ProtoBuf.ProtoMember(5)>
		Public Property Administrators As IEnumerable(Of Struct_Administrator)

		<ProtoBuf.ProtoMember(6)>
		Public Property AdministratorProfiles As IEnumerable(Of Struct_AdministratorProfile)

		<ProtoBuf.ProtoMember(7)>
		Public Property AdministratorSkillProfileRelations As IEnumerable(Of Struct_AdministratorProfileRelation)

		<ProtoBuf.ProtoMember(8)>
		Public Property Holidays As IEnumerable(Of Struct_HolidayCalendar)

		<ProtoBuf.ProtoMember(9)>
		Public Property Activities As IEnumerable(Of Struct_Activity)

		<ProtoBuf.ProtoMember(10)>
		Public Property VIPClasses As IEnumerable(Of Struct_VIPClass)

		<ProtoBuf.ProtoMember(11)>
		Public Property VIPClassFilters As IEnumerable(Of Struct_VIPClassFilter)

		<ProtoBuf.ProtoMember(12)>
		Public Property ConversationClasses As IEnumerable(Of Struct_ConversationClass)

		<ProtoBuf.ProtoMember(13)>
		Public Property ConversationClassFilters As IEnumerable(Of Struct_ConversationClassFilter)

		<ProtoBuf.ProtoMember(14)>
		Public Property CrystalReports As IEnumerable(Of Struct_CrystalReport)

		<ProtoBuf.ProtoMember(15)>
		Public Property ReportDesigns As IEnumerable(Of Struct_ReportDesign)

		<ProtoBuf.ProtoMember(16)>
		Public Property Reports As IEnumerable(Of Struct_Report)

		<ProtoBuf.ProtoMember(17)>
		Public Property WallboardConfigurations As IEnumerable(Of Struct_WallboardConfiguration)

		<ProtoBuf.ProtoMember(18)>
		Public Property WallboardDisplayConfigurations As IEnumerable(Of Struct_WallboardDisplayConfiguration)

		<ProtoBuf.ProtoMember(19)>
		Public Property Boilerplates As IEnumerable(Of Struct_BoilerPlate)

		<ProtoBuf.ProtoMember(20)>
		Public Property SpellCheckerDictionaries As IEnumerable(Of Struct_SpellCheckerDictionary)

		<ProtoBuf.ProtoMember(21)>
		Public Property RoutingGroups As IEnumerable(Of struct_RoutingGroup)

		''' <summary>
		''' Returns exactly the base text, including the "MSG_Server_Data" prefix, and counts only
		''' the inherited Agents and Conversations, so a log line does not show which of the two
		''' types was sent.
		''' </summary>
		Public Overrides Function ToString() As String
			Return "MSG_Server_Data with Agents " + If(Agents IsNot Nothing, Agents.Count.ToString, "0") + ", Conversations " + If(Conversations IsNot Nothing, Conversations.Count.ToString, "0")
		End Function

	End Class

End Namespace

Namespace GeneralMessaging

	''' <summary>
	''' Carries two independent Boolean flags and no other data; a flag left False on the sender
	''' arrives as False.
	''' </summary>
	<ProtoBuf.ProtoContract>
	Public Class MSG_Synchronize_Servers
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public Configuration As Boolean

		<ProtoBuf.ProtoMember(2)>
		Public Tracking As Boolean

	End Class

	''' <summary>
	''' Pairs a configuration with a server name, while MSG_Save_ServerConfiguration below sends the
	''' configuration alone.
	''' </summary>
	<ProtoBuf.ProtoContract>
	Public Class MSG_ServerConfiguration
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public ServerData As Struct_ServerConfiguration

		<ProtoBuf.ProtoMember(2)>
		Public ServerName As String

	End Class

	<ProtoBuf.ProtoContract>
	Public Class MSG_Save_ServerConfiguration
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public ServerData As Struct_ServerConfiguration

	End Class

	''' <summary>
	''' Has no members, so receiving an instance of this type is the whole request.
	''' </summary>
	<ProtoBuf.ProtoContract>
	Public Class MSG_Run_DatabaseMaintenance
		Inherits wellevex.Messaging.MessageBase

	End Class

	<ProtoBuf.ProtoContract>
	Public Class MSG_Clean_Database
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public DeleteStartTime As Date

		<ProtoBuf.ProtoMember(2)>
		Public Skills As List(Of Struct_Skill)

		<ProtoBuf.ProtoMember(3)>
		Public Agents As List(Of Struct_Agent)

		<ProtoBuf.ProtoMember(4)>
		Public Languages As List(Of Struct_Language)

		''' <summary>
		''' Not a ProtoMember, so it is never sent and each side derives it from the three lists. It
		''' is True only when Skills, Agents and Languages are each Nothing or empty. For example,
		''' Skills empty, Agents Nothing and one language gives False, while all three Nothing gives
		''' True.
		''' </summary>
		Public ReadOnly Property IsDeleteOnDateOnly As Boolean
			Get
				Return (Skills Is Nothing OrElse Skills.Count = 0) AndAlso
					   (Agents Is Nothing OrElse Agents.Count = 0) AndAlso
					   (Languages Is Nothing OrElse Languages.Count = 0)
			End Get
		End Property
	End Class

	''' <summary>
	''' Four separate counters; nothing in this class computes Total from the other three.
	''' </summary>
	<ProtoBuf.ProtoContract>
	Public Class MSG_Clean_DatabaseResult
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public Total As Integer

		<ProtoBuf.ProtoMember(2)>
		Public Skills As Integer

		<ProtoBuf.ProtoMember(3)>
		Public Agents As Integer

		<ProtoBuf.ProtoMember(4)>
		Public Languages As Integer
	End Class

	<ProtoBuf.ProtoContract>
	Public Class MSG_PopupMessage
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public PopupHead As String

		<ProtoBuf.ProtoMember(2)>
		Public PopupBody As String

		<ProtoBuf.ProtoMember(3)>
		Public IconType As EventLogType

	End Class

End Namespace
