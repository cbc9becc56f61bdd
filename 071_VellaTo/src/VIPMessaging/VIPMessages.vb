' Defines protobuf message contracts derived from MessageBase for VIP classes and VIP class
' filters. Collection messages key items by integer, and save and delete messages carry one item.
' The skill variants pair a VIP class filter with skill-specific filters.
Option Strict On
Option Explicit On
Option Infer On

Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Namespace VIPMessaging

	<ProtoContract>
	Public Class MSG_VIPClassFilters
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIPClassFilters As Dictionary(Of Integer, Struct_VIPClassFilter)

	End Class

	<ProtoContract>
	Public Class MSG_Save_VIP
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIP As Struct_VIPClassFilter

	End Class

	<ProtoContract>
	Public Class MSG_Delete_VIP
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIP As Struct_VIPClassFilter

	End Class

	<ProtoContract>
	Public Class MSG_VIPClasses
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIPClasses As Dictionary(Of Integer, Struct_VIPClass)

	End Class

	<ProtoContract>
	Public Class MSG_Save_VIPClass
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIPClass As Struct_VIPClass

	End Class

	<ProtoContract>
	Public Class MSG_Delete_VIPClass
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIPClass As Struct_VIPClass

	End Class

	<ProtoContract>
	Public Class MSG_SkillVIPClassFilters
		Inherits MessageBase

		''' <summary>
		''' Field 1 carries the VIP class filter that is sent alongside the skill filters in field
		''' 2; each tag number identifies the field on the wire and must not change.
		''' </summary>
		<ProtoMember(1)>
		Public VIP As Struct_VIPClassFilter
		<ProtoMember(2)>
		Public SkillVIPClassFilters As Dictionary(Of Integer, Struct_SkillVIPClassFilter)

	End Class

	<ProtoContract>
	Public Class MSG_Save_SkillVIP
		Inherits MessageBase

		''' <summary>
		''' Like the list message above, save and delete send the VIP class filter together with the
		''' single skill-specific filter they act on.
		''' </summary>
		<ProtoMember(1)>
		Public VIP As Struct_VIPClassFilter
		<ProtoMember(2)>
		Public SkillVIP As Struct_SkillVIPClassFilter

	End Class

	<ProtoContract>
	Public Class MSG_Delete_SkillVIP
		Inherits MessageBase

		<ProtoMember(1)>
		Public VIP As Struct_VIPClassFilter
		<ProtoMember(2)>
		Public SkillVIP As Struct_SkillVIPClassFilter

	End Class


End Namespace
