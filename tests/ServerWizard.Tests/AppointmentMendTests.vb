Imports Server_Wizard

''' <summary>Recurring appointments of the old calendars that the wizard converts.</summary>
Public Class AppointmentMendTests
    ''' <summary>Ten weekday-only occurrences from a Monday run to the Friday of the next week, skipping the weekend.</summary>
    <Fact>
    Public Sub ADailyWorkdaySeriesOfTenEndsOnItsTenthWorkday()
        Dim series As New Appointment(Of String)("Shift") With {
            .RecurrenceType = AppointmentRecurrenceType.Daily, .Weekdays = AppointmentWeekdays.WorkDays,
            .RecurrenceRange = RecurrenceRange.OccurenceCount, .NumberOfOccurencies = 10,
            .StartDate = #12/7/2026#, .EndDate = #12/7/2026#, .StartTime = TimeSpan.FromHours(8), .EndTime = TimeSpan.FromHours(17)}
        Assert.True(series(#12/18/2026 10:00#))
        Assert.False(series(#12/21/2026 10:00#))
    End Sub
End Class
