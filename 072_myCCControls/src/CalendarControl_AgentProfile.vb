''' <summary>
''' Binds BaseCalendarControl to Struct_AgentProfile as its type argument, adding no members.
''' </summary>
Public Class CalendarControl_AgentProfile
    Inherits myCCControls.BaseCalendarControl(Of VellaTo.GeneralDefinitions.Struct_AgentProfile)

End Class
