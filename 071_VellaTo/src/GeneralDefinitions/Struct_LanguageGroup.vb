' Holds a language group whose configuration can be refreshed from another instance. Whether the
' group is open is read from an optional RentaRen calendar of per-language qualification sets.
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports RentaRen
Imports wellevex
Namespace GeneralDefinitions
    <Serializable>
    <ProtoContract>
    <ProtoSerializeInheritedAsBase>
    Public Class Struct_LanguageGroup :Implements IHasStringKey

        <ProtoMember(1)>
        Public Property ID As Integer
        <ProtoMember(2)>
        Public Property Name As String
        <ProtoMember(3)>
        Public Property Description As String
        <ProtoMember(4)>
        Public Property Active As Boolean
        <ProtoMember(6)>
        Public WithEvents Calendar As RentaRen.RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry))

        ''' <summary>
        ''' ID is converted implicitly to its decimal string.
        ''' </summary>
        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return ID
            End Get
        End Property

        Public ReadOnly Property CalendarOpen As Boolean
            Get
                ' Without a calendar the group is treated as closed.
                If Calendar Is Nothing Then Return False
                Return Calendar.HasActiveAppointment
            End Get
        End Property

        ''' <summary>
        ''' Copies only Active and the Calendar reference, leaving ID, Name and Description as they
        ''' are. Both groups then share one calendar object.
        ''' </summary>
        Public Sub UpdateConfiguration(From As Struct_LanguageGroup)
            Active = From.Active
            Calendar = From.Calendar
        End Sub

    End Class
End Namespace
