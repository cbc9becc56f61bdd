' Holds a protobuf-serialized group of user profiles with a calendar, an active flag and an agents
' string. CalendarOpen reports whether the calendar has an active appointment and is False without
' one, while UpdateConfiguration copies only Active, Calendar and Agents from another group.
Imports protobuf
Imports wellevex
Namespace GeneralDefinitions
    <ProtoBuf.ProtoContract()>
    <Serializable>
    <ProtoBuf.ProtoSerializeInheritedAsBase>
    Public Class Struct_UserProfileGroup
        Implements IHasStringKey
        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

        <ProtoBuf.ProtoMember(2)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(3)>
        Public Property Description As String

        <ProtoBuf.ProtoMember(4)>
        Public WithEvents Calendar As RentaRen.RentaRen(Of Struct_AgentProfile)

        <ProtoBuf.ProtoMember(5)>
        Public Property Active As Boolean

        <ProtoBuf.ProtoMember(6)>
        Public Property Agents As String


        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                ' The Integer ID is converted implicitly to text for the key.
                Return ID
            End Get
        End Property

        Public ReadOnly Property CalendarOpen As Boolean
            Get
                ' With no calendar assigned, the group counts as closed.
                If Calendar Is Nothing Then Return False
                Return Calendar.HasActiveAppointment
            End Get
        End Property

        Public Sub UpdateConfiguration(From As Struct_UserProfileGroup)
            ' ID, Name and Description are left unchanged. A null From throws here because there
            ' is no guard.
            Active = From.Active
            ' The calendar instance is shared with From, not copied.
            Calendar = From.Calendar
            Agents = From.Agents
        End Sub


    End Class
End Namespace
