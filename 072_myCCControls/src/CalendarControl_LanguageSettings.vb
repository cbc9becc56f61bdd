' Binds BaseCalendarControl to a dictionary of language qualification entries keyed by integer.
Imports VellaTo

Public Class CalendarControl_LanguageSettings
    Inherits BaseCalendarControl(Of Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry))

End Class
