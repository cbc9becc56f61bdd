' Holds a skill group's ID, name, description, active flag and a calendar whose values are
' dictionaries of skill qualification entries keyed by integer. The group's Key is its ID as text,
' and UpdateConfiguration copies only the active flag and calendar from another instance.
Option Explicit On
Option Infer Off
Option Strict On

Imports VellaTo.GeneralEnums
Imports RentaRen
Imports wellevex

Namespace GeneralDefinitions
<Serializable, ProtoBuf.ProtoContract(), ProtoBuf.ProtoSerializeInheritedAsBase()> Public Class Struct_SkillGroup
	Implements IHasStringKey


	Sub New()
	End Sub

	<ProtoBuf.ProtoMember(1)> Public Property ID As Integer
	<ProtoBuf.ProtoMember(2)> Public Property Name As String
	<ProtoBuf.ProtoMember(3)> Public Property Description As String
	<ProtoBuf.ProtoMember(4)> Public Property Active As Boolean
	<ProtoBuf.ProtoMember(6)> Public WithEvents Calendar As RentaRen.RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))

#Region " Interface Implementation "
	Public ReadOnly Property Key As String Implements IHasStringKey.Key
		Get
			Return CStr(Me.ID)
		End Get
	End Property

#End Region

	''' <summary>
	''' False when no calendar is set; otherwise the calendar decides through HasActiveAppointment.
	''' </summary>
	Public ReadOnly Property CalendarOpen() As Boolean
		Get
			If Me.Calendar Is Nothing Then Return False

			Return Me.Calendar.HasActiveAppointment
		End Get
	End Property

	Public Sub UpdateConfiguration(From As Struct_SkillGroup)

		Me.Active = From.Active
		' Assigns the same calendar reference, so both groups then share one calendar object; ID,
		' Name and Description are left as they were.
		Me.Calendar = From.Calendar

	End Sub

End Class
End Namespace
