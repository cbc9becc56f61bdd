' Defines protobuf message contracts derived from MessageBase for conversation class filters. One
' message holds a set of filters keyed by integer, two carry a single filter to save or delete,
' and one deletes a skill-specific filter together with its conversation class filter.
Option Strict On
Option Explicit On
Option Infer On

Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Namespace ConversationClassMessaging

	<ProtoContract>
	Public Class MSG_Delete_SkillConversationClassFilter
		Inherits MessageBase

		''' <summary>
		''' ProtoMember numbers are the protobuf wire tags, so they must stay unchanged for any peer
		''' that exchanges these messages.
		''' </summary>
		<ProtoMember(1)>
		Public ConversationClassFilter As Struct_ConversationClassFilter
		<ProtoMember(2)>
		Public SkillConversationClassFilter As Struct_SkillConversationClassFilter

	End Class

	<ProtoContract>
	Public Class MSG_ConversationClassFilters
		Inherits MessageBase

		<ProtoMember(1)>
		Public ConversationClassFilters As Dictionary(Of Integer, Struct_ConversationClassFilter)

	End Class

	<ProtoContract>
	Public Class MSG_Save_ConversationClassFilter
		Inherits MessageBase

		<ProtoMember(1)>
		Public ConversationClassFilter As Struct_ConversationClassFilter

	End Class

	<ProtoContract>
	Public Class MSG_Delete_ConversationClassFilter
		Inherits MessageBase

		<ProtoMember(1)>
		Public ConversationClassFilter As Struct_ConversationClassFilter

	End Class

End Namespace
