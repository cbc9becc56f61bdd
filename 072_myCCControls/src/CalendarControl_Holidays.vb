' Binds BaseCalendarControl to Struct_HolidayCalendarSettings, adding no members of its own.
Imports VellaTo

Public Class CalendarControl_Holidays
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_HolidayCalendarSettings)

End Class
