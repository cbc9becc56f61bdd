Imports System.Security.Permissions
Imports ProtoBuf
''' <summary>
''' Abstract class BaseAppointment acts as a base for all Appointment classes using the Dorrotec Scheduler
''' </summary>
<ProtoContract()>
Public MustInherit Class BaseAppointment
    Public GUID As Guid
    ''' <summary>
    ''' A name for this appointment
    ''' </summary>
    Public Name As String
    ''' <summary>
    ''' A description for this appointment
    ''' </summary>
    Public Description As String
    ''' <summary>
    ''' Defines whether this appointment should be interpreted as an all day appointment
    ''' </summary>
    Public AllDay As Boolean = False
    ''' <summary>
    ''' The index of this exception according to the recurrence pattern. Only necessary if <see cref="ExceptionType"/> is not <see cref="ExceptionType.NoException"/>
    ''' </summary>
    Public ExceptionIndex As Integer
    ''' <summary>
    ''' The exceptiontype of this <see cref="Appointment"/>. If this appointment is a stand alone appointment <see cref="ExceptionType"/> is set to <see cref="ExceptionType.NoException"/>
    ''' </summary>
    Public ExceptionType As ExceptionType
    ''' <summary>
    ''' The range of recurrence of this <see cref="Appointment"/>
    ''' </summary>
    Public RecurrenceRange As RecurrenceRange
    ''' <summary>
    ''' The startdate of this <see cref="Appointment"/>. The time is only considered by <see cref="Duration"/>
    ''' </summary>
    Public StartDate As Date
    ''' <summary>
    ''' The date of the last occurence of this <see cref="Appointment"/>. The time is only considered by <see cref="Duration"/>
    ''' </summary>
    Public EndDate As Date
    ''' <summary>
    ''' The start time of this <see cref="Appointment"/>
    ''' </summary>
    Public StartTime As TimeSpan
    ''' <summary>
    ''' The end time of this <see cref="Appointment"/>. If this setting exceeds 1 day, please adjust the <see cref="EndDate"/> accordingly.
    ''' </summary>
    Public EndTime As TimeSpan
    ''' <summary>
    ''' The number of occurencies if <see cref="RecurrenceRange"/> is <see cref="RecurrenceRange.OccurenceCount"/>
    ''' </summary>
    Public NumberOfOccurrences As Integer = 0
    ''' <summary>
    ''' The <see cref="RecurrenceType"/> for this <see cref="Appointment"/>
    ''' </summary>
    Public RecurrenceType As AppointmentRecurrenceType
    ''' <summary>
    ''' Defines the periodicity in days, weeks, months or years depending on RecurrenceType. Default is 1.
    ''' </summary>
    Public Periodicity As Integer = 1
    ''' <summary>
    ''' Weekdays to apply this <see cref="Appointment"/> to The value can be a combination of weekdays and date parts.
    ''' </summary>
    Public Weekdays As Integer
    ''' <summary>
    ''' Determines the return time of the occurence tests
    ''' </summary>
    Public RecurrencePattern As AppointmentRecurrencePattern
    ''' <summary>
    ''' Holds the value of the last teted date
    ''' </summary>
    Public OriginalTestTime As Date
    ''' <summary>
    ''' Indicates in which month day this appointment shall occur
    ''' </summary>
    Public DayInMonth As Integer
    ''' <summary>
    ''' Indicates in which particular month day this appointment shall occur if <see cref="RecurrenceType"/> is <see cref="AppointmentRecurrenceType.Yearly"/>
    ''' </summary>
    Public YearlyOccurrenceDay As Integer
    ''' <summary>
    ''' Indicates in which particular month this appointment occurs if <see cref="RecurrenceType"/> is <see cref="AppointmentRecurrenceType.Yearly"/>
    ''' </summary>
    Public YearlyOccurrenceMonth As Integer
    ''' <summary>
    ''' Indicates in which particular week this appointment occurs if <see cref="RecurrenceType"/> is <see cref="AppointmentRecurrenceType.Yearly"/> ot <see cref="AppointmentRecurrenceType.Monthly"/>
    ''' </summary>
    Public WeekOfMonth As Integer
    ''' <summary>
    ''' Gets whether this appointment has one or more exceptions
    ''' </summary>
    MustOverride ReadOnly Property HasExceptions As Boolean
    ''' <summary>
    ''' Keyed by exception index. The setter swaps the whole dictionary, so a holder of the old one
    ''' sees no later change.
    ''' </summary>
    Private _Exceptions As New Dictionary(Of Integer, BaseAppointment)()
    ''' <summary>
    ''' Base exceptions, used for calculating the occurence index of this <see cref="Appointment"/>
    ''' </summary>
    Public Property BaseExceptions As Dictionary(Of Integer, BaseAppointment)
        Get
            Return _Exceptions
        End Get
        Set(ByVal value As Dictionary(Of Integer, BaseAppointment))
            _Exceptions = value
        End Set
    End Property
    Public Sub New()
        ' Every new instance gets a fresh GUID; a MemberwiseClone copy keeps the same one.
        GUID = Guid.NewGuid()
    End Sub
    ''' <summary>
    ''' Gets the duration of this <see cref="Appointment"/>
    ''' </summary>
    Public ReadOnly Property Duration() As TimeSpan
        Get
            If AllDay Then
                ' All-day appointments report 24 hours whatever StartDate and EndDate say.
                Return New TimeSpan(24, 0, 0)
            Else
                ' Dates and times combine, e.g. day 1 at 22:00 to day 2 at 02:00 gives 4 hours.
                Return (EndDate.Add(EndTime) - StartDate.Add(StartTime))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Calculates the end date of this appointment.
    ''' </summary>
    Public Function OccurrenceEndDate() As Date
        ' An appointment without recurrence ends on EndDate.
        If RecurrenceType = AppointmentRecurrenceType.None Then
            Return EndDate
        End If
        ' An exception ends on its own EndDate whatever its range says.
        If ExceptionType <> ExceptionType.NoException Then
            Return EndDate
        End If
        If RecurrenceRange = RecurrenceRange.NoEndDate Then
            Return Date.MaxValue
        ElseIf RecurrenceRange = RecurrenceRange.EndByDate Then
            Return EndDate
        ElseIf RecurrenceRange = RecurrenceRange.OccurenceCount Then
            If (RecurrenceType And AppointmentRecurrenceType.Daily) <> 0 Then
                If Weekdays = AppointmentWeekdays.WorkDays Then
                    ' Workdays only: the last occurrence is the (count - 1) * Periodicity-th
                    ' workday after StartDate; each weekend on the way adds its two days.
                    Dim LastDay As Date = StartDate
                    For Workday As Integer = 1 To (NumberOfOccurrences - 1) * Periodicity
                        LastDay = LastDay.AddDays(If(LastDay.DayOfWeek = DayOfWeek.Friday, 3, If(LastDay.DayOfWeek = DayOfWeek.Saturday, 2, 1)))
                    Next
                    Return LastDay
                End If
                ' The minus one counts StartDate as the first day, e.g. 5 occurrences every 2 days
                ' with factor 1 end 9 days after StartDate.
                Return StartDate.AddDays(NumberOfOccurrences * Periodicity * OccurrenceFactorDaily() - 1)
            ElseIf (RecurrenceType And AppointmentRecurrenceType.Weekly) <> 0 Then
                ' OccurrenceFactorWeekly already includes the count and Periodicity.
                Return StartDate.AddDays(OccurrenceFactorWeekly() - 1)
            ElseIf (RecurrenceType And AppointmentRecurrenceType.Monthly) <> 0 Then
                ' StartDate is the first occurrence: 3 monthly occurrences from the 15th end on the
                ' 15th two months later.
                Return StartDate.AddMonths((NumberOfOccurrences - 1) * Periodicity * OccurrenceFactorMonthly())
            ElseIf (RecurrenceType And AppointmentRecurrenceType.Yearly) <> 0 Then
                Return StartDate.AddYears((NumberOfOccurrences - 1) * Periodicity * OccurrenceFactorYearly())
            End If
        End If
        ' Reached for a count-bounded type other than Daily to Yearly; such an appointment is
        ' treated as unbounded.
        Return Date.MaxValue
    End Function
    Public Function OccurrenceFactorYearly() As Integer
        Return 1
    End Function
    Public Function OccurrenceFactorMonthly() As Integer
        Return 1
    End Function
    Public Function OccurrenceFactorWeekly() As Integer
        ' The local hides the function name, so Me is needed to call WeekDaySum.
        Dim WeekDaySum As Integer = Me.WeekDaySum
        If WeekDaySum = 0 Then
            If (Weekdays And AppointmentWeekdays.EveryDay) <> 0 Then
                WeekDaySum = 7
            ElseIf (Weekdays And AppointmentWeekdays.WorkDays) <> 0 Then
                WeekDaySum = 5
            End If
        End If
        ' No day set at all: one week, which also avoids dividing by zero below.
        If WeekDaySum = 0 Then
            Return 7
        Else
            ' A partial last week counts as a whole period; e.g. 6 occurrences on 3 weekdays
            ' every 2 weeks gives 7*2*2 = 28.
            Return 7 * Periodicity * ((NumberOfOccurrences + WeekDaySum - 1) \ WeekDaySum)
        End If
    End Function
    ''' <summary>
    ''' Returns the number of days in which this <see cref="Appointment"/> occurs according to the <see cref="Weekdays"/> setting
    ''' </summary>
    Public Function WeekDaySum() As Integer
        ' Only the seven single-day bits count; WorkDays, WeekendDays and EveryDay add nothing, so
        ' Weekdays = EveryDay gives 0.
        Dim Sum As Integer
        If (Weekdays And Enumerators.AppointmentWeekdays.Monday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Tuesday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Wednesday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Thursday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Friday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Saturday) <> 0 Then Sum += 1
        If (Weekdays And Enumerators.AppointmentWeekdays.Sunday) <> 0 Then Sum += 1
        Return Sum
    End Function
    ''' <summary>
    ''' Returns the multiplication factor for the <see cref="AppointmentRecurrenceType.Daily"/> type
    ''' </summary>
    Public Function OccurrenceFactorDaily() As Integer
        ' Integer division: EveryDay gives 7\7 = 1, WeekDay gives 7\5 = 1, any other value 7\1 =
        ' 7.
        Dim Factor1 As Integer = 1
        If (Weekdays And AppointmentWeekdays.EveryDay) <> 0 Then Factor1 = 7
        If (Weekdays And AppointmentWeekdays.WorkDays) <> 0 Then Factor1 = 5
        Return 7 \ Factor1
    End Function
    ''' <summary>
    ''' Returns the occurrence index of this appointment according to its start date. If there are exceptions the return value might not reflect the index of the
    ''' checked occurance. In this case the <see cref="BaseExceptions"/> should be checked where there should be the original index stored.
    ''' </summary>
    Default Public ReadOnly Property OccurrenceIndex(ByVal TestTime As DateTime) As Integer
        Get
            ' Zero-based: counts matching days after StartDate up to the test date, so the start
            ' day itself is 0. A plain Daily type with Weekdays other than exactly WeekDay or
            ' EveryDay ends at Return 1.
            Dim UnitCount As Integer
            'Check for daily recurrence and Weekdayflags
            If (RecurrenceType And AppointmentRecurrenceType.Daily) <> 0 Then
                If Weekdays = AppointmentWeekdays.WorkDays Then
                    For Each Day As DayOfWeek In [Enum].GetValues(GetType(DayOfWeek))
                        ' DayOfWeek numbers Sunday as 0, so Monday to Friday is the range 1 to 5.
                        If Day >= DayOfWeek.Monday And Day <= DayOfWeek.Friday Then
                            UnitCount += GetElapsedDays(Day, TestTime)
                        End If
                    Next
                    ' E.g. starting on a Monday, testing the Wednesday gives 2 before dividing by
                    ' Periodicity.
                    Return UnitCount \ Periodicity
                ElseIf Weekdays = AppointmentWeekdays.EveryDay Then
                    For Each Day As DayOfWeek In [Enum].GetValues(GetType(DayOfWeek))
                        UnitCount += GetElapsedDays(Day, TestTime)
                    Next
                    Return UnitCount \ Periodicity
                End If
            End If
            If (RecurrenceType And AppointmentRecurrenceType.Weekly) <> 0 Then
                Dim Index As Integer
                ' And binds tighter than Or, so this is true when the single-day bit, WeekDay or
                ' EveryDay is set; the nonzero Integer converts to True.
                If (Weekdays And AppointmentWeekdays.Monday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Monday, TestTime)
                If (Weekdays And AppointmentWeekdays.Tuesday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Tuesday, TestTime)
                If (Weekdays And AppointmentWeekdays.Wednesday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Wednesday, TestTime)
                If (Weekdays And AppointmentWeekdays.Thursday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Thursday, TestTime)
                If (Weekdays And AppointmentWeekdays.Friday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Friday, TestTime)
                If (Weekdays And AppointmentWeekdays.Saturday Or Weekdays And AppointmentWeekdays.WeekendDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Saturday, TestTime)
                If (Weekdays And AppointmentWeekdays.Sunday Or Weekdays And AppointmentWeekdays.WeekendDays Or Weekdays And AppointmentWeekdays.EveryDay) Then Index += GetElapsedDays(DayOfWeek.Sunday, TestTime)
                ' Not divided here: GetElapsedDays already divides weeks by Periodicity for the
                ' Weekly type.
                Return Index
            ElseIf (RecurrenceType And AppointmentRecurrenceType.Monthly) <> 0 Then
                Dim Index As Integer
                ' Month difference across years, e.g. November to February of the next year gives
                ' 12 - 9 = 3.
                Index += (TestTime.Year - StartDate.Year) * 12
                Index += TestTime.Month - StartDate.Month
                ' Months inside one period share an index: with Periodicity 2, months 0 and 1 give
                ' 0, months 2 and 3 give 1.
                Return Index \ Periodicity
            ElseIf (RecurrenceType And AppointmentRecurrenceType.Yearly) <> 0 Then
                Dim Index As Integer
                Index += (TestTime.Year - StartDate.Year)
                Return Index \ Periodicity
            End If
            ' Single appointments and the daily patterns not handled above all report index 1.
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Gets the number of days of the given <see cref="DayOfWeek"/> elapsed since <see cref="StartDate"/>
    ''' </summary>
    Function GetElapsedDays(ByVal Weekday As DayOfWeek, ByVal TestTime As Date) As Integer
        ' Nothing has elapsed before StartDate.
        If StartDate > TestTime.Date Then Return 0
        Dim TotalDays As Double = (TestTime.Date - StartDate).TotalDays
        Dim TotalWeeks As Integer = TotalDays \ 7
        ' Leftover 0 to 6 days past the last full week.
        Dim DaysExceedingWeek As Integer = TotalDays - 7 * TotalWeeks
        Dim FirstDay As Boolean = False
        Dim DayOffset As Integer = 0
        ' Walks the leftover days from the day after StartDate, so StartDate itself is never
        ' counted. E.g. start Monday, 10 days on: 1 full week, leftover Tuesday to Thursday, so
        ' Wednesday gives 2 and Monday 1.
        Do While DaysExceedingWeek - DayOffset <> 0
            DayOffset += 1
            If StartDate.AddDays(DayOffset).DayOfWeek = Weekday Then FirstDay = True : Exit Do
        Loop
        If FirstDay Then
            ' Only Weekly divides the full weeks by Periodicity; Daily callers divide the sum
            ' themselves.
            If (RecurrenceType And AppointmentRecurrenceType.Weekly) <> 0 Then Return TotalWeeks \ Periodicity + 1 Else Return TotalWeeks + 1
        Else
            If (RecurrenceType And AppointmentRecurrenceType.Weekly) <> 0 Then Return TotalWeeks \ Periodicity Else Return TotalWeeks
        End If
    End Function
    ''' <summary>
    ''' Checks if the given date is equal to <see cref="StartDate"/> with respect of <see cref="StartTime"/> or <see cref="EndTime"/>. 
    ''' </summary>
    Public Function CheckSingleDay(TestTime As Date) As Boolean
        Dim blnResult As Boolean = False
        ' Both ends of the date range are inclusive; the time of day is then checked separately.
        If StartDate <= TestTime.Date And OccurrenceEndDate() >= TestTime.Date Then Return CheckTime(TestTime)
        Return blnResult
    End Function
    ''' <summary>
    ''' Checks if the given <see cref="TestTime"/> has the same <see cref="TimeOfDay"/> as <see cref="StartTime"/>. This is valid for all day <see cref="Appointment"/> as well
    ''' </summary>
    Public Function CheckTime(TestTime As Date) As Boolean
        If AllDay Then Return True
        ' Same-day appointment: start and end times are both inclusive.
        If StartDate = EndDate Then
            If StartTime <= TestTime.TimeOfDay And EndTime >= TestTime.TimeOfDay Then Return True
        Else
            ' OriginalTestTime is the date Occurrence was asked about; TestTime is that date
            ' stepped back k days at the same time, so this yields k. Relies on Occurrence setting
            ' OriginalTestTime first.
            Dim TestDays As Integer = (OriginalTestTime - TestTime).TotalDays
            Dim DurationDays As Integer = (EndDate - StartDate).TotalDays
            ' Stepped back the full span: the asked date is the last day, so only times up to
            ' EndTime count. E.g. Monday 22:00 to Wednesday 02:00 asked on Wednesday at 01:00
            ' gives k = 2 and passes.
            If TestDays = DurationDays Then
                If TestTime.TimeOfDay <= EndTime Then Return True
            ElseIf TestDays = 0 Then
                If StartTime <= TestTime.TimeOfDay Then Return True
            Else
                ' Days strictly inside the span match at any time.
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Checks the old Outlook style recurrence pattern "Daily"
    ''' </summary>
    Public Function CheckDaily(TestTime As Date) As Boolean
        Dim blnResult As Boolean = False
        Dim ElapsedDays As Integer
        ' Only exactly EveryDay or exactly WeekDay; combinations and single days throw.
        If Not Weekdays = AppointmentWeekdays.EveryDay And Not Weekdays = AppointmentWeekdays.WorkDays Then
            Throw New NotSupportedException(String.Format("{0} not supported in Recurrence Type {1}", Weekdays, RecurrenceType))
        Else
            If (Weekdays And AppointmentWeekdays.EveryDay) <> 0 Then
                ' Every Periodicity-th day counted from StartDate.
                ElapsedDays = (TestTime.Date - StartDate).TotalDays
                If ElapsedDays Mod Periodicity = 0 Then blnResult = CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.WorkDays) <> 0 Then
                ' DayOfWeek counts Sunday as 0, so this steps back to the Sunday on or before
                ' StartDate.
                Dim LastMonday As Date = StartDate.AddDays(-StartDate.DayOfWeek)
                ' Saturdays and Sundays never match here.
                If TestTime.DayOfWeek <> DayOfWeek.Saturday And TestTime.DayOfWeek <> DayOfWeek.Sunday Then
                    If CInt((TestTime.Date - LastMonday).TotalDays) <= 7 Then
                        blnResult = CheckTime(TestTime)
                    ElseIf CInt((TestTime.Date - LastMonday).TotalDays) Mod 1 = 0 Then
                        blnResult = CheckTime(TestTime)
                    End If
                End If
            End If
        End If
        Return blnResult
    End Function
    ''' <summary>
    ''' Checks the old Outlook style recurrence pattern "Weekly"
    ''' </summary>
    Public Function CheckWeekly(TestTime As Date) As Boolean
        ' This is the Monday of StartDate's Monday-to-Sunday week; a Sunday start steps back six
        ' days.
        Dim LastMonday As Date = StartDate.AddDays(-((CInt(StartDate.DayOfWeek) + 6) Mod 7))
        Dim ElapsedDays As Integer = (TestTime.Date - LastMonday).TotalDays
        ' Whole Monday-to-Sunday weeks since that Monday; with Periodicity 2, weeks 0, 2, 4
        ' qualify.
        Dim ElapsedWeeks As Integer = ElapsedDays \ 7
        If ElapsedWeeks Mod Periodicity = 0 Then
            ' Only one weekday can equal TestTime's, so the order of these checks does not matter.
            If (Weekdays And AppointmentWeekdays.Monday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Monday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Tuesday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Tuesday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Wednesday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Wednesday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Thursday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Thursday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Friday Or Weekdays And AppointmentWeekdays.WorkDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Friday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Saturday Or Weekdays And AppointmentWeekdays.WeekendDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Saturday Then Return CheckTime(TestTime)
            End If
            If (Weekdays And AppointmentWeekdays.Sunday Or Weekdays And AppointmentWeekdays.WeekendDays Or Weekdays And AppointmentWeekdays.EveryDay) Then
                If TestTime.DayOfWeek = DayOfWeek.Sunday Then Return CheckTime(TestTime)
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Checks the old Outlook style recurrence pattern "Monthly"
    ''' </summary>
    Public Function CheckMonthly(TestTime As Date) As Boolean
        Dim ElapsedMonths As Integer = 0
        ElapsedMonths += (TestTime.Year - StartDate.Year) * 12
        ElapsedMonths += TestTime.Month - StartDate.Month
        If ElapsedMonths Mod Periodicity = 0 Then
            ' With EveryDay the pattern picks a calendar day: First is day 1, Fourth day 4, Last
            ' the month's final day.
            If (Weekdays And AppointmentWeekdays.EveryDay) <> 0 Then
                Select Case RecurrencePattern
                    Case AppointmentRecurrencePattern.First
                        If TestTime.Day = 1 Then If CheckTime(TestTime) Then Return True
                    Case AppointmentRecurrencePattern.Second
                        If TestTime.Day = 2 Then If CheckTime(TestTime) Then Return True
                    Case AppointmentRecurrencePattern.Third
                        If TestTime.Day = 3 Then If CheckTime(TestTime) Then Return True
                    Case AppointmentRecurrencePattern.Fourth
                        If TestTime.Day = 4 Then If CheckTime(TestTime) Then Return True
                    Case AppointmentRecurrencePattern.Last
                        If TestTime.Day = Date.DaysInMonth(TestTime.Year, TestTime.Month) Then If CheckTime(TestTime) Then Return True
                    ' Any other pattern, including None, ends the check here with False.
                    Case Else
                        Return False
                End Select
            End If
            ' The None bit selects the fixed DayInMonth and returns either way, so the weekday
            ' checks below are skipped.
            If (RecurrencePattern And AppointmentRecurrencePattern.None) <> 0 Then
                If TestTime.Day = DayInMonth Then Return CheckTime(TestTime) Else Return False
            End If
            ' EveryDay is not part of these tests; it is handled above.
            If (Weekdays And AppointmentWeekdays.Monday Or Weekdays And AppointmentWeekdays.WorkDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Monday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Tuesday Or Weekdays And AppointmentWeekdays.WorkDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Tuesday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Wednesday Or Weekdays And AppointmentWeekdays.WorkDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Wednesday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Thursday Or Weekdays And AppointmentWeekdays.WorkDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Thursday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Friday Or Weekdays And AppointmentWeekdays.WorkDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Friday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Saturday Or Weekdays And AppointmentWeekdays.WeekendDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Saturday) Then Return True
            End If
            If (Weekdays And AppointmentWeekdays.Sunday Or Weekdays And AppointmentWeekdays.WeekendDays) Then
                If TestDay(TestTime, RecurrencePattern, DayOfWeek.Sunday) Then Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Tests the given day and returns true if this is an occurrence date of this appointment, else false. Regards <see cref="RecurrencePattern"/> 
    ''' </summary>
    Public Function TestDay(ByVal TestTime As Date, MyMonthlyRecurrence As AppointmentRecurrencePattern, DayOfWeek As DayOfWeek) As Boolean
        ' Defaults to days 1 to 7 when no ordinal bit is set; when several are set, the later bit
        ' wins.
        Dim FirstDay As Integer = 1
        Dim LastDay As Integer = 7
        If (MyMonthlyRecurrence And AppointmentRecurrencePattern.First) <> 0 Then
            FirstDay = 1 : LastDay = 7
        End If
        If (MyMonthlyRecurrence And AppointmentRecurrencePattern.Second) <> 0 Then
            FirstDay = 8 : LastDay = 14
        End If
        If (MyMonthlyRecurrence And AppointmentRecurrencePattern.Third) <> 0 Then
            FirstDay = 15 : LastDay = 21
        End If
        If (MyMonthlyRecurrence And AppointmentRecurrencePattern.Fourth) <> 0 Then
            FirstDay = 22 : LastDay = 28
        End If
        If (MyMonthlyRecurrence And AppointmentRecurrencePattern.Last) <> 0 Then
            ' Exactly WorkDays matches only the month's last weekday. Otherwise any matching weekday
            ' in the last 7 days returns here, before the Weekdays handling below; a 30-day month
            ' gives days 24 to 30.
            If Weekdays = AppointmentWeekdays.WorkDays Then
                Dim LastWeekDay As New Date(TestTime.Year, TestTime.Month, Date.DaysInMonth(TestTime.Year, TestTime.Month))
                If LastWeekDay.DayOfWeek = DayOfWeek.Sunday Then LastWeekDay = LastWeekDay.AddDays(-2)
                If LastWeekDay.DayOfWeek = DayOfWeek.Saturday Then LastWeekDay = LastWeekDay.AddDays(-1)
                If TestTime.Day = LastWeekDay.Day Then Return CheckTime(TestTime) Else Return False
            End If
            If TestTime.DayOfWeek = DayOfWeek And (Date.DaysInMonth(TestTime.Year, TestTime.Month) - 7) < TestTime.Day Then Return CheckTime(TestTime)
            FirstDay = Date.DaysInMonth(TestTime.Year, TestTime.Month) - 6
            LastDay = Date.DaysInMonth(TestTime.Year, TestTime.Month)
        End If
        ' Selects on the whole Weekdays value, so only exactly WorkDays or WeekendDays get the
        ' special rules. The parameter shares its type's name, so DayOfWeek.Monday still means the
        ' enum member.
        Select Case Weekdays
            Case AppointmentWeekdays.WorkDays
                ' First weekday of the range: FirstDay itself if Monday to Friday, else the Monday
                ' after it, e.g. range 8 to 14 with the 8th a Saturday matches Monday the 10th (14
                ' - 4).
                If TestTime.DayOfWeek >= DayOfWeek.Monday And TestTime.DayOfWeek <= DayOfWeek.Friday Then
                    If TestTime.Day = FirstDay Then Return CheckTime(TestTime)
                End If
                If TestTime.Day >= FirstDay And TestTime.Day <= LastDay - 4 Then
                    Dim OccurDate As Date = TestTime.AddDays(-1)
                    If OccurDate.DayOfWeek = DayOfWeek.Sunday Then Return CheckTime(TestTime)
                End If
            Case AppointmentWeekdays.WeekendDays
                ' First weekend day: FirstDay itself if Saturday or Sunday, else the Saturday
                ' after it, e.g. range 1 to 7 with the 1st a Wednesday matches the 4th.
                If TestTime.DayOfWeek = DayOfWeek.Saturday Or TestTime.DayOfWeek = DayOfWeek.Sunday Then
                    If TestTime.Day = FirstDay Then Return CheckTime(TestTime)
                End If
                If TestTime.Day >= FirstDay And TestTime.Day <= LastDay - 1 Then
                    Dim OccurDate As Date = TestTime.AddDays(-1)
                    If OccurDate.DayOfWeek = DayOfWeek.Friday Then Return CheckTime(TestTime)
                End If
            Case Else
                ' Any other Weekdays value matches the passed weekday anywhere inside the range.
                If TestTime.DayOfWeek = DayOfWeek And TestTime.Day >= FirstDay And TestTime.Day <= LastDay Then Return CheckTime(TestTime)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Checks the old Outlook style recurrence pattern "Yearly"
    ''' </summary>
    Public Function CheckYearly(TestTime As Date) As Boolean
        Select Case RecurrencePattern
            Case AppointmentRecurrencePattern.None
                ' A day and month that do not exist in a year, such as 29 February outside leap
                ' years, never match.
                If TestTime.Month = YearlyOccurrenceMonth And TestTime.Day = YearlyOccurrenceDay And (TestTime.Year - StartDate.Year) Mod Periodicity = 0 Then If CheckTime(TestTime) Then Return True
            Case Else
                If TestTime.Month = YearlyOccurrenceMonth Then
                    ' Throws only for dates in the occurrence month.
                    If Weekdays = AppointmentWeekdays.WorkDays Then Throw New NotSupportedException(String.Format("{0} not supported in Recurrence Type {1}", Weekdays, RecurrenceType))
                    ' The elapsed years are tested against Periodicity; the ordinal and weekday
                    ' rules come from CheckMonthly.
                    If (TestTime.Year - StartDate.Year) Mod Periodicity = 0 AndAlso CheckMonthly(TestTime) Then Return True
                End If
        End Select
        Return False
    End Function
End Class
