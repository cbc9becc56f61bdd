' Defines protobuf message contracts derived from MessageBase for skills, skill qualifications and
' skill groups. Collection messages hold items keyed by integer, and save and delete messages
' carry a single item. There are also variants for a batch save, for a group together with its
' agents, and for copying settings.
Option Strict On
Option Explicit On
Option Infer On

Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Namespace SkillMessaging

	<ProtoContract>
	Public Class MSG_Skills
		Inherits MessageBase

		<ProtoMember(1)>
		Public Skills As Dictionary(Of Integer, Struct_Skill)

		''' <summary>
		''' Gives the entry count, or "-" when the dictionary is Nothing, so a message without
		''' skills prints "MSG_Skills -" instead of throwing.
		''' </summary>
		Public Overrides Function ToString() As String
			Return "MSG_Skills " & If(Me.Skills IsNot Nothing, Skills.Count.ToString, "-")
		End Function

	End Class

	<ProtoContract>
	Public Class MSG_Save_Skill
		Inherits MessageBase

		<ProtoMember(1)>
		Public Skill As Struct_Skill

	End Class

	<ProtoContract>
	Public Class MSG_Delete_Skill
		Inherits MessageBase

		<ProtoMember(1)>
		Public Skill As Struct_Skill

	End Class

	<ProtoContract>
	Public Class MSG_SkillQualifications
		Inherits MessageBase

		<ProtoMember(1)>
		Public Qualifications As Dictionary(Of Integer, Struct_SkillQualification)

		''' <summary>
		''' Same pattern: three entries print "MSG_SkillQualifications 3", and a Nothing dictionary
		''' prints "-".
		''' </summary>
		Public Overrides Function ToString() As String
			Return "MSG_SkillQualifications " & If(Me.Qualifications IsNot Nothing, Qualifications.Count.ToString, "-")
		End Function

	End Class

	<ProtoContract>
	Public Class MSG_Save_SkillQualification
		Inherits MessageBase

		<ProtoMember(1)>
		Public SkillQualification As Struct_SkillQualification

	End Class

	<ProtoContract>
	Public Class MSG_Save_SkillQualifications
		Inherits MessageBase

		<ProtoMember(1)>
		Public SkillQualifications As Dictionary(Of Integer, Struct_SkillQualification)

	End Class

	<ProtoContract>
	Public Class MSG_Delete_SkillQualification
		Inherits MessageBase

		<ProtoMember(1)>
		Public SkillQualification As Struct_SkillQualification

	End Class

	<ProtoContract>
	Public Class MSG_All_SkillGroups
		Inherits MessageBase

		<ProtoMember(1)>
		Public SkillGroups As Dictionary(Of Integer, Struct_SkillGroup)

	End Class

	<ProtoContract>
	Public Class MSG_Save_SkillGroup
		Inherits MessageBase

		''' <summary>
		''' Sends the group with its agents; agent keys are Long, while the other dictionaries in
		''' these messages use Integer keys.
		''' </summary>
		<ProtoMember(1)>
		Public SkillGroup As Struct_SkillGroup
		<ProtoMember(2)>
		Public Agents As Dictionary(Of Long, Struct_Agent)

	End Class

	<ProtoContract>
	Public Class MSG_Delete_SkillGroup
		Inherits MessageBase

		<ProtoMember(1)>
		Public SkillGroup As Struct_SkillGroup

	End Class

	<ProtoContract>
	Public Class MSG_Copy_SkillGroupSettings
		Inherits MessageBase

		''' <summary>
		''' From is a single integer and [To] is a sequence of integers; To needs brackets because
		''' it is a Visual Basic keyword.
		''' </summary>
		<ProtoMember(1)>
		Public From As Integer
		<ProtoMember(2)>
		Public [To] As IEnumerable(Of Integer)

	End Class


End Namespace
