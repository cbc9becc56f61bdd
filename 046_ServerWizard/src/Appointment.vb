Imports System.ComponentModel
Imports ProtoBuf

''' <summary>
''' Represents an appointment based on <see cref="BaseAppointment"/> using a data source as main information
''' </summary>
''' <typeparam name="T"></typeparam>
<ProtoContract()>
Public Class Appointment(Of T)
    Inherits BaseAppointment
    ''' <summary>
    ''' Represents the data source of this appointment. It should contain the necessary data to create a new or update an existing appointment.
    ''' </summary>
    <ProtoMember(100)>
    Public Property AppointmentData() As T
    ''' <summary>
    ''' Tag numbers identify fields in serialized data; changing one breaks reading data already
    ''' stored. These properties pass straight through to the base fields.
    ''' </summary>
    <ProtoMember(1)>
    Public Overloads Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal Value As String)
            MyBase.Name = Value
        End Set
    End Property
    <ProtoMember(2)>
    Public Overloads Property Description() As String
        Get
            Return MyBase.Description
        End Get
        Set(ByVal Value As String)
            MyBase.Description = Value
        End Set
    End Property
    <ProtoMember(3)>
    Public Overloads Property AllDay() As Boolean
        Get
            Return MyBase.AllDay
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllDay = Value
        End Set
    End Property
    <ProtoMember(4)>
    Public Overloads Property ExceptionIndex() As Integer
        Get
            Return MyBase.ExceptionIndex
        End Get
        Set(ByVal Value As Integer)
            MyBase.ExceptionIndex = Value
        End Set
    End Property
    <ProtoMember(6)>
    Public Overloads Property ExceptionType() As ExceptionType
        Get
            Return MyBase.ExceptionType
        End Get
        Set(ByVal Value As ExceptionType)
            MyBase.ExceptionType = Value
            ' ExceptionType here reads the value just set. A changed or deleted occurrence becomes
            ' a single timed daily occurrence bounded by count.
            If Not ExceptionType = ExceptionType.NoException Then
                MyBase.RecurrenceType = AppointmentRecurrenceType.Daily
                NumberOfOccurencies = 1
                MyBase.AllDay = False
                MyBase.RecurrenceRange = RecurrenceRange.OccurenceCount
            End If
        End Set
    End Property
    <ProtoMember(7)>
    Public Overloads Property RecurrenceRange() As RecurrenceRange
        Get
            Return MyBase.RecurrenceRange
        End Get
        Set(ByVal Value As RecurrenceRange)
            MyBase.RecurrenceRange = Value
        End Set
    End Property
    <ProtoMember(8)>
    Public Overloads Property StartDate() As Date
        Get
            ' Time is stripped on both get and set; the time of day lives in StartTime.
            Return MyBase.StartDate.Date
        End Get
        Set(ByVal Value As Date)
            MyBase.StartDate = Value.Date
        End Set
    End Property
    <ProtoMember(9)>
    Public Overloads Property EndDate() As Date
        Get
            Return MyBase.EndDate
        End Get
        Set(ByVal Value As Date)
            ' Only the setter strips the time; a time placed on the base field directly is
            ' returned as is.
            MyBase.EndDate = Value.Date
        End Set
    End Property
    <ProtoMember(10)>
    Public Overloads Property StartTime() As TimeSpan
        Get
            Return MyBase.StartTime
        End Get
        Set(ByVal Value As TimeSpan)
            MyBase.StartTime = Value
        End Set
    End Property
    <ProtoMember(11)>
    Public Overloads Property EndTime() As TimeSpan
        Get
            Return MyBase.EndTime
        End Get
        Set(ByVal Value As TimeSpan)
            MyBase.EndTime = Value
        End Set
    End Property
    <ProtoMember(12)>
    Public Overloads Property NumberOfOccurencies() As Integer
        Get
            Return MyBase.NumberOfOccurrences
        End Get
        Set(ByVal Value As Integer)
            MyBase.NumberOfOccurrences = Value
        End Set
    End Property
    <ProtoMember(13)>
    Public Overloads Property RecurrenceType() As AppointmentRecurrenceType
        Get
            Return MyBase.RecurrenceType
        End Get
        Set(ByVal Value As AppointmentRecurrenceType)
            MyBase.RecurrenceType = Value
        End Set
    End Property
    <ProtoMember(14)>
    Public Overloads Property Periodicy() As Integer
        Get
            Return MyBase.Periodicity
        End Get
        Set(ByVal Value As Integer)
            ' Values below 1 become 1, because the occurrence checks divide by Periodicity.
            If Value < 1 Then Value = 1
            MyBase.Periodicity = Value
        End Set
    End Property
    <ProtoMember(15)>
    Public Overloads Property Weekdays() As AppointmentWeekdays
        Get
            Try
                Return CType(MyBase.Weekdays, AppointmentWeekdays)
            Catch ex As Exception
                General.WriteInfo(ex.ToString() + ". Weekdays is smoothed to every day.")
                Return AppointmentWeekdays.EveryDay
            End Try
        End Get
        Set(ByVal Value As AppointmentWeekdays)
            MyBase.Weekdays = CInt(Value)
        End Set
    End Property
    <ProtoMember(16)>
    Public Overloads Property RecurrencePattern() As AppointmentRecurrencePattern
        Get
            Return MyBase.RecurrencePattern
        End Get
        Set(ByVal Value As AppointmentRecurrencePattern)
            MyBase.RecurrencePattern = Value
        End Set
    End Property
    <ProtoMember(17)>
    Public Overloads Property DayInMonth() As Integer
        Get
            Return MyBase.DayInMonth
        End Get
        Set(ByVal Value As Integer)
            MyBase.DayInMonth = Value
        End Set
    End Property
    <ProtoMember(18)>
    Public Overloads Property YearlyOccurenceDay() As Integer
        Get
            Return MyBase.YearlyOccurrenceDay
        End Get
        Set(ByVal Value As Integer)
            MyBase.YearlyOccurrenceDay = Value
        End Set
    End Property
    <ProtoMember(19)>
    Public Overloads Property YearlyOccurenceMonth() As Integer
        Get
            Return MyBase.YearlyOccurrenceMonth
        End Get
        Set(ByVal Value As Integer)
            MyBase.YearlyOccurrenceMonth = Value
        End Set
    End Property
    <ProtoMember(20)>
    Public Overloads Property WeekOfMonth() As Integer
        Get
            Return MyBase.WeekOfMonth
        End Get
        Set(ByVal Value As Integer)
            MyBase.WeekOfMonth = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets whether this appointment has one or more exceptions
    ''' </summary>
    Public Overrides ReadOnly Property HasExceptions As Boolean
        Get
            ' Builds a full copy of Exceptions on every call.
            Return Exceptions.Count <> 0
        End Get
    End Property
    ''' <summary>
    ''' Represents the exceptions of this appointment. An appointment can have either exceptions or be an exception itself. 
    ''' In one appointment there may be multiple exceptions with a NoException exceptiontype. This datach represents this information
    ''' </summary>
    <ProtoMember(5)>
    Public Property Exceptions() As Dictionary(Of Integer, Appointment(Of T))
        Get
            ' Each access builds a new dictionary keyed by each exception's ExceptionIndex, not by
            ' the stored key. Two exceptions with one index throw ArgumentException, and an entry
            ' not of type Appointment(Of T) throws InvalidCastException. Adding to the returned
            ' copy does not change the appointment.
            Dim Result As New Dictionary(Of Integer, Appointment(Of T))()
            For Each i As BaseAppointment In BaseExceptions.Values
                Result.Add(i.ExceptionIndex, CType(i, Appointment(Of T)))
            Next
            Return Result
        End Get
        Set(ByVal Value As Dictionary(Of Integer, Appointment(Of T)))
            Dim BaseException As New Dictionary(Of Integer, BaseAppointment)
            ' Keys of the given dictionary are ignored; entries are rekeyed by ExceptionIndex.
            For Each i As Appointment(Of T) In Value.Values
                BaseException.Add(i.ExceptionIndex, i)
            Next
            BaseExceptions = BaseException
        End Set
    End Property
    ''' <summary>
    ''' Adds an <see cref="Appointment"/> to the exceptions collection
    ''' </summary>
    ''' <param name="Appointment">The instance of <see cref="Appointment"/> to add</param>
    Public Sub AddException(ByVal Appointment As Appointment(Of T))
        ' Also copies the added exception's index onto this appointment.
        MyBase.ExceptionIndex = Appointment.ExceptionIndex
        ' The added appointment is changed in place: no recurrence and one occurrence.
        With Appointment
            .RecurrenceType = Enumerators.AppointmentRecurrenceType.None
            .NumberOfOccurencies = 1
        End With
        ' A second exception with the same index throws ArgumentException.
        BaseExceptions.Add(Appointment.ExceptionIndex, Appointment)
    End Sub
    ''' <summary>
    ''' Removes the given exception following to its <see cref="ExceptionIndex"/>
    ''' </summary>
    ''' <param name="Appointment">The exception to remove</param>
    Public Sub RemoveException(ByVal Appointment As Appointment(Of T))
        ' An unknown index is ignored.
        BaseExceptions.Remove(Appointment.ExceptionIndex)
    End Sub
    ''' <summary>
    ''' True when TestTime is an occurrence of this appointment, as Calendar tests its slots.
    ''' </summary>
    Public ReadOnly Property Item(TestTime As Date) As Boolean
        Get
            Return IsOccurance(TestTime)
        End Get
    End Property
    ''' <summary>
    ''' The main procedure to check if a given date is an occurence of this appointmenmt
    ''' </summary>
    ''' <param name="TestTime">The <see cref="DateTime"/> to test</param>
    Private Function IsOccurance(ByVal TestTime As Date) As Boolean
        Dim blnResult As Boolean = False
        ' Exact equality: combined flags, None and zero all go to the single-day check; Hourly
        ' throws.
        Select Case RecurrenceType
            Case AppointmentRecurrenceType.Hourly
                Throw New NotSupportedException(String.Format("Recurrence Type {0} not supported", RecurrenceType))
            Case AppointmentRecurrenceType.Daily
                blnResult = CheckDaily(TestTime)
            Case AppointmentRecurrenceType.Weekly
                blnResult = CheckWeekly(TestTime)
            Case AppointmentRecurrenceType.Monthly
                blnResult = CheckMonthly(TestTime)
            Case AppointmentRecurrenceType.Yearly
                blnResult = CheckYearly(TestTime)
            Case Else
                blnResult = CheckSingleDay(TestTime)
        End Select
        If blnResult Then
            ' Exceptions are keyed by occurrence index, so this date's index finds the exception
            ' that replaces it.
            Dim index As Integer = Me.OccurrenceIndex(TestTime)
            If Exceptions.ContainsKey(index) Then
                Dim Exception As Appointment(Of T) = Exceptions(index)
                'Check which type of exception it is and return accordingly
                If Exception.ExceptionType = ExceptionType.Deleted Then
                    blnResult = False
                    ' A deleted occurrence can still match if a Changed exception starts on this
                    ' same date.
                    Exception = CheckException(TestTime, Enumerators.ExceptionType.Changed)
                    'Theres no exception of type Changed, so return false
                    If Exception IsNot Nothing Then
                        'But if we have one of type Deleted, e.g. a single day/occurence of a changed appointment is deleted., so return false as well
                        If Exception.ExceptionType = ExceptionType.Deleted Then
                            blnResult = False
                        Else
                            ' Exception(TestTime) is the exception's own Occurrence default
                            ' property, so it runs the full check, including its own exceptions,
                            ' and sets its OriginalTestTime.
                            blnResult = Exception(TestTime)
                            If blnResult Then _OccurringAppointment = Exception
                        End If
                    Else
                        'Theres no changed exception, so return false as well
                        blnResult = False
                    End If
                ElseIf Exception.ExceptionType = ExceptionType.Changed Then
                    blnResult = Exception(TestTime)
                    If blnResult Then _OccurringAppointment = Exception
                ElseIf Exception.ExceptionType = ExceptionType.NoException Then
                    _OccurringAppointment = Me
                End If
            Else
                'OK, every other combination is tested, so simply return true
                _OccurringAppointment = Me
            End If
        Else
            ' Not a pattern date: a NoException entry starting on this date adds an extra
            ' occurrence.
            Dim Exception As Appointment(Of T) = CheckException(TestTime)
            'If theres a NoException then get that exceptions appointment and test it
            If Exception IsNot Nothing Then
                'So, if there's one and it's marked as deleted, quit everything and return false
                If Exception.ExceptionType = ExceptionType.Deleted Then
                    blnResult = False
                Else
                    blnResult = Exception(TestTime)
                    If blnResult Then _OccurringAppointment = Exception
                End If
            End If
        End If
        Return blnResult
    End Function
    ''' <summary>
    ''' Not cleared when a test fails, so it holds the last appointment that matched.
    ''' </summary>
    Public ReadOnly Property OccurringAppointment As Appointment(Of T)
        Get
            Return _OccurringAppointment
        End Get
    End Property
    Private _OccurringAppointment As Appointment(Of T)
    ''' <summary>
    ''' The main chain of recurrence tests
    ''' </summary>
    ''' <param name="TestTime">The <see cref="DateTime"/> to test</param>
    Default Public ReadOnly Property Occurrence(ByVal TestTime As DateTime) As Boolean
        Get
            ' Must be set before the loop: CheckTime compares against it to learn how far back
            ' each step went.
            OriginalTestTime = TestTime
            'Quit all tests if appointment ends before testdate or starts after the testdate
            If TestTime.Date > OccurrenceEndDate.Date Or TestTime.Date < StartDate.Date Then Return False
            'Perform tests beginning with searched day and going back for the duration of the appointment
            Dim loopMax As Integer = (EndDate - StartDate).TotalDays
            For TestDay As Integer = 0 To loopMax
                If IsOccurance(TestTime.AddDays(-TestDay)) Then Return True
            Next
            Return False
        End Get
    End Property
    Private Function CheckException(ByVal TestTime As Date, Optional ExceptionType As ExceptionType = ExceptionType.NoException) As Appointment(Of T)
        ' The first exception starting on the date with the requested type wins, in the order of
        ' the copied dictionary.
        For Each BaseAppointment As Appointment(Of T) In Exceptions.Values
            If BaseAppointment.StartDate = TestTime.Date Then
                If BaseAppointment.ExceptionType = ExceptionType Then
                    Return BaseAppointment
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Creates a new appointment with the given datasource
    ''' </summary>
    Public Sub New(ByVal AppointmentData As T)
        Me.AppointmentData = AppointmentData
    End Sub
    ''' <summary>
    ''' Creates a new appointment
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Shallow copy: the clone shares the exceptions dictionary, the GUID and, for a reference type
    ''' T, the same AppointmentData object.
    ''' </summary>
    Public Function MemberwiseClone() As Appointment(Of T)
        Return CType(MyBase.MemberwiseClone(), Appointment(Of T))
    End Function
End Class
