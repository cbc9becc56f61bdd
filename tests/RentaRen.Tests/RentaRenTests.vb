Imports System.Text
Imports DevExpress.XtraScheduler
Imports ProtoBuf

<ProtoContract>
Public Class OpeningPayload
    <ProtoMember(1)> Public Property Name As String
    <ProtoMember(2)> Public Property Level As Integer
End Class

Public Class RentaRenTests
    <Fact>
    Public Sub RecurringAppointmentWithDataTagSurvivesSerialization()
        Using calendar As New RentaRen.RentaRen(Of OpeningPayload)()
            Dim ap = calendar.CreateAppointment(AppointmentType.Pattern)
            ap.Start = New DateTime(2024, 1, 1, 9, 0, 0) ' a Monday
            ap.End = ap.Start.AddHours(8)
            ap.Subject = "Open; Mon, Wed"
            ap.RecurrenceInfo.Type = RecurrenceType.Weekly
            ap.RecurrenceInfo.WeekDays = WeekDays.Monday Or WeekDays.Wednesday
            ap.RecurrenceInfo.Range = RecurrenceRange.OccurrenceCount
            ap.RecurrenceInfo.OccurrenceCount = 10
            ap.CustomFields("DataTag") = New OpeningPayload With {.Name = "day shift", .Level = 3}
            calendar.Appointments.Add(ap)

            Using copy = Serializer.DeepClone(calendar)
                Dim back = copy.AllAppointments.Single()
                Assert.Equal("Open; Mon, Wed", back.Subject)
                Assert.Equal(ap.Start, back.Start)
                Assert.Equal(WeekDays.Monday Or WeekDays.Wednesday, back.RecurrenceInfo.WeekDays)

                ' Wednesday noon lies in the second occurrence, and its payload came back.
                Dim hit = copy.GetAppointment(New DateTime(2024, 1, 3, 12, 0, 0))
                Assert.Equal(1, hit.RecurrenceIndex)
                Dim payload = CType(hit.CustomFields("DataTag"), OpeningPayload)
                Assert.Equal("day shift", payload.Name)
                Assert.Equal(3, payload.Level)
                ' Tuesdays, evenings and days after the tenth occurrence (31 Jan) are free.
                Assert.Null(copy.GetAppointment(New DateTime(2024, 1, 2, 12, 0, 0)))
                Assert.Null(copy.GetAppointment(New DateTime(2024, 1, 31, 18, 0, 0)))
                Assert.NotNull(copy.GetAppointment(New DateTime(2024, 1, 31, 16, 0, 0)))
                Assert.Null(copy.GetAppointment(New DateTime(2024, 2, 5, 12, 0, 0)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub InsertingACurrentAppointmentRaisesItsData()
        Using calendar As New RentaRen.RentaRen(Of OpeningPayload)()
            Dim raised As OpeningPayload = Nothing
            AddHandler calendar.OnAppointmentDataChanged, Sub(s, data) raised = data
            Dim ap = calendar.CreateAppointment(AppointmentType.Normal)
            ap.Start = Now.AddMinutes(-5)
            ap.End = Now.AddMinutes(5)
            ap.CustomFields("DataTag") = New OpeningPayload With {.Name = "now"}
            calendar.Appointments.Add(ap)

            Assert.True(calendar.HasActiveAppointment)
            Assert.Equal("now", raised.Name)
            Assert.Same(raised, calendar.CurrentAppointmentData)
        End Using
    End Sub

    <Fact>
    Public Sub MovingTheCurrentAppointmentAwayRaisesTheNextOnesData()
        Using calendar As New RentaRen.RentaRen(Of OpeningPayload)()
            Dim raised As OpeningPayload = Nothing
            AddHandler calendar.OnAppointmentDataChanged, Sub(s, data) raised = data
            Dim first = calendar.CreateAppointment(AppointmentType.Normal), second = calendar.CreateAppointment(AppointmentType.Normal)
            For Each ap In {first, second}
                ap.Start = Now.AddMinutes(-5)
                ap.End = Now.AddMinutes(5)
            Next
            first.CustomFields("DataTag") = New OpeningPayload With {.Name = "early"}
            second.CustomFields("DataTag") = New OpeningPayload With {.Name = "late"}
            calendar.Appointments.AddRange({first, second})
            Assert.Equal("early", raised.Name)

            first.Start = Now.AddDays(1)

            Assert.Equal("late", raised.Name)
            Assert.Equal("late", calendar.CurrentAppointmentData.Name)
        End Using
    End Sub

    <Fact>
    Public Sub MalformedCalendarLeavesAppointmentsUntouched()
        Using calendar As New RentaRen.RentaRen(Of OpeningPayload)()
            calendar.FromICalendar(Encoding.UTF8.GetBytes("BEGIN:VCALENDAR" & vbCrLf & "BEGIN:VEVENT" & vbCrLf & "DTSTART:tomorrow" & vbCrLf & "END:VEVENT" & vbCrLf))
            Assert.Empty(calendar.AllAppointments)
        End Using
    End Sub
End Class
