' Wraps a numbered, named holiday calendar whose appointments live in a RentaRen.RentaRen(Of
' Struct_HolidayCalendarSettings) instance. Protobuf-net serializes that instance together with ID
' and Name. Read-only properties ask the calendar for an appointment at ServerTime.Now, for the
' current appointment's description and for the appointment count. They give False, an empty
' string or 0 when Calendar is Nothing. ID as a string serves as the IHasStringKey key, and
' ToString shows Name.
Imports wellevex
Imports RentaRen
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable(), ProtoContract(), ProtoSerializeInheritedAsBase>
Public Class Struct_HolidayCalendar
    Implements IComparable
    Implements IHasStringKey

    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Name As String
    <ProtoMember(3)> Public WithEvents Calendar As RentaRen.RentaRen(Of Struct_HolidayCalendarSettings)

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' A Nothing argument returns -1. GetType is compared exactly, so a subclass instance or
        ' any other type throws NotImplementedException.
        If obj Is Nothing Then Return -1
        If obj.GetType Is GetType(Struct_HolidayCalendar) Then
            ' Returns 1 when the other name compares greater, so calendars sort by Name
            ' descending. Equal names give 0.
            If CType(obj, Struct_HolidayCalendar).Name > Name Then
                Return 1
            End If
            If CType(obj, Struct_HolidayCalendar).Name = Name Then Return 0
            Return -1
        End If
        Throw New NotImplementedException
    End Function

    'Strukturkey:
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            Return CStr(ID)
        End Get
    End Property

    Public ReadOnly Property Holiday As Boolean
        Get
            Return (Calendar IsNot Nothing AndAlso Calendar.GetAppointment(ServerTime.Now) IsNot Nothing)
        End Get
    End Property

    Public ReadOnly Property CurrentHolidayName As String
        Get
            If Calendar IsNot Nothing Then
                ' Uses the GetAppointment overload without arguments, unlike Holiday, which passes
                ' ServerTime.Now.
                Dim ap = Calendar.GetAppointment()
                If ap IsNot Nothing Then
                    Return ap.Description
                End If
            End If
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property HolidayCount As Integer
        Get
            ' CType needs Calendar to be a DevExpress SchedulerStorage, or the cast throws
            ' InvalidCastException.
            If Calendar IsNot Nothing AndAlso CType(Calendar, DevExpress.XtraScheduler.SchedulerStorage).Appointments IsNot Nothing Then
                Return Calendar.AllAppointments.Count
            End If
            Return 0
        End Get
    End Property

End Class
End Namespace
