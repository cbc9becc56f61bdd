' Binds BaseCalendarControl to a dictionary of skill qualification entries keyed by integer.
Imports VellaTo

Public Class CalendarControl_SkillSettings
    Inherits BaseCalendarControl(Of Dictionary(Of Integer, GeneralDefinitions.Struct_SkillQualificationEntry))

End Class
