' Wraps a stored holiday calendar so the server can ask whether the current moment falls in a
' holiday.
Imports VellaTo.GeneralDefinitions
Imports RentaRen

Public Class HolidayCalendar
    Inherits Struct_HolidayCalendar
    Private TraceHead As String

    Public Sub New()
        MyBase.New
        TraceHead = String.Empty
    End Sub

    Public Sub New(Calendar As Struct_HolidayCalendar)
        MyBase.New
        TraceHead = String.Empty
        Me.Calendar = Calendar.Calendar
        ID = Calendar.ID
        Name = Calendar.Name
    End Sub

    ''' <summary>
    ''' Returns False when no Calendar is set; otherwise returns whatever
    ''' Calendar.HasActiveAppointment reports.
    ''' </summary>
    Public Function IsNowHoliday() As Boolean
        Dim InHoliday As Boolean = False
        If Calendar IsNot Nothing Then
            InHoliday = Calendar.HasActiveAppointment
        End If
        Return InHoliday
    End Function
End Class
