' Declares the appointment recurrence enumerations, each marked for protobuf-net with EnumPassthru
' so values serialize as their raw integers. Weekdays, recurrence patterns and recurrence types
' give each member its own bit and can be combined with Or. Months, recurrence range and exception
' type are plain single values.
Imports ProtoBuf

Public Module Enumerators
#Region "Appointments"
    ''' <summary>
    ''' Monday Or Friday gives &amp;H11 (17); WorkDays, WeekendDays and EveryDay hold their own bits
    ''' rather than being the union of the day bits.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)> Public Enum AppointmentWeekdays
        None = 0
        Monday = &H1
        Tuesday = &H2
        Wednesday = &H4
        Thursday = &H8
        Friday = &H10
        Saturday = &H20
        Sunday = &H40
        WorkDays = &H80
        WeekendDays = &H100
        EveryDay = &H200
    End Enum

    ''' <summary>
    ''' Undefined (0) means no value set, while None has its own bit.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)> Public Enum AppointmentRecurrencePattern
        Undefined = &H0
        None = &H1
        First = &H2
        Second = &H4
        Third = &H8
        Fourth = &H10
        [Last] = &H20
    End Enum

    ''' <summary>
    ''' Members with no explicit value count up from 0.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)> Public Enum RecurrenceRange
        NoEndDate
        OccurenceCount
        EndByDate
    End Enum

    <ProtoContract(EnumPassthru:=True)> Public Enum ExceptionType
        NoException
        Changed
        Deleted
    End Enum

    <ProtoContract(EnumPassthru:=True)> Public Enum AppointmentRecurrenceType
        None = &H0
        Hourly = &H1
        Daily = &H2
        Weekly = &H4
        Monthly = &H8
        Yearly = &H10
    End Enum

    ''' <summary>
    ''' Months run 1 to 12 in calendar order and are single values, not flags: January Or February
    ''' gives 3, which reads as March.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)> Public Enum AppointmentMonths
        None = &H0
        January = &H1
        February = &H2
        March = &H3
        April = &H4
        May = &H5
        June = &H6
        July = &H7
        August = &H8
        September = &H9
        October = &HA
        November = &HB
        December = &HC
    End Enum
#End Region
End Module
