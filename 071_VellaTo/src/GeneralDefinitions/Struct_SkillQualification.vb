' Describes one named qualification level: an ID, a numeric Qualification and a display Name,
' carried under protobuf-net tags 1 to 3. It also serves as an IComparer that orders instances by
' Qualification, lowest first. GetQualification maps a displayed name back to its numeric level,
' with -1 meaning none.
Option Explicit On
Option Infer Off
Option Strict On

Imports wellevex

Namespace GeneralDefinitions
<Serializable, ProtoBuf.ProtoContract(), ProtoBuf.ProtoSerializeInheritedAsBase()> Public Class Struct_SkillQualification
	Implements IHasStringKey
	Implements System.Collections.IComparer

	Sub New()
	End Sub

	<ProtoBuf.ProtoMember(1)> Public Property ID As Integer
	<ProtoBuf.ProtoMember(2)> Public Property Qualification As Integer
	<ProtoBuf.ProtoMember(3)> Public Property Name As String

	Public Overrides Function ToString() As String
		Return Me.Name
	End Function

#Region " Interface Implementation "
	Public ReadOnly Property Key As String Implements IHasStringKey.Key
		Get
			Return Me.ID.ToString()
		End Get
	End Property

	''' <summary>
	''' If either argument is Nothing the result is 0, so Nothing compares equal to anything; an
	''' argument of another type makes CType throw an InvalidCastException.
	''' </summary>
	Public Function Compare(objA As Object, objB As Object) As Integer Implements System.Collections.IComparer.Compare
		If objA IsNot Nothing AndAlso objB IsNot Nothing Then
			If CType(objA, Struct_SkillQualification).Qualification < CType(objB, Struct_SkillQualification).Qualification Then
				Return -1
			ElseIf CType(objA, Struct_SkillQualification).Qualification = CType(objB, Struct_SkillQualification).Qualification Then
				Return 0
			Else
				Return 1
			End If
		End If

		Return 0
	End Function
#End Region

	Public Shared Function GetQualification(skillQualifications As IEnumerable(Of Struct_SkillQualification), skillQualificationName As String) As Integer

		' A name of "-" is taken as no selection and gives -1, as do a Nothing list and an
		' unmatched name; the first entry whose Name matches wins.
		If skillQualifications IsNot Nothing AndAlso skillQualificationName <> "-" Then
			For Each skillQualification As Struct_SkillQualification In skillQualifications
				If skillQualificationName = skillQualification.Name Then
					Return skillQualification.Qualification
				End If
			Next
		End If

		Return -1

	End Function
End Class
End Namespace
