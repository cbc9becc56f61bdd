Public Module Enumerators

''' <summary>
''' Defines weekdays as flags
''' </summary>
<Flags>
<Serializable()> _
Public Enum AppointmentWeekdays
    ''' <summary>
    ''' None has its own bit, so a Weekdays value of zero is not None and matches no day at all.
    ''' </summary>
    None = 1024
    Monday = 1
    Tuesday = 2
    Wednesday = 4
    Thursday = 8
    Friday = 16
    Saturday = 32
    Sunday = 64
    WeekDay = 128
    WeekendDay = 256
    EveryDay = 512
End Enum

''' <summary>
''' Defines recurrence pattern as flags to use in <see cref="Appointment"/>
''' </summary>
<Flags>
<Serializable()> _
Public Enum AppointmentRecurrencePattern
    ''' <summary>
    ''' None is a real bit here; CheckMonthly tests it with And to select the fixed DayInMonth rule.
    ''' </summary>
    None = 1
    First = 2
    Second = 4
    Third = 8
    Fourth = 16
    Last = 32
End Enum

''' <summary>
''' Defines the recurrence type of an <see cref="Appointment"/>
''' </summary>
<Flags>
<Serializable()> _
Public Enum AppointmentRecurrenceType
    None = 2
    Hourly = 4
    Daily = 8
    Weekly = 16
    Monthly = 32
    Yearly = 64
End Enum

''' <summary>
''' Defines the exception state of an <see cref="Appointment"/>
''' </summary>
<Flags>
<Serializable()> _
Public Enum ExceptionType
    NoException = 0
    Changed = 4
    Deleted = 32
End Enum

''' <summary>
''' Defines the recurrence range of an <see cref="Appointment"/>
''' </summary>
<Serializable()> _
Public Enum RecurrenceRange
    NoEndDate = 0
    EndByDate = 1
    OccurenceCount = 2
End Enum

End Module
