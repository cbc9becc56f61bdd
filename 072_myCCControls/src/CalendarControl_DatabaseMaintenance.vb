' Binds BaseCalendarControl to the MSG_Run_DatabaseMaintenance message type, adding no members.
Imports VellaTo.GeneralMessaging

Public Class CalendarControl_DatabaseMaintenance
    Inherits BaseCalendarControl(Of MSG_Run_DatabaseMaintenance)

End Class
