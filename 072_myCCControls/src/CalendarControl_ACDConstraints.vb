Imports VellaTo

''' <summary>
''' Uses Struct_SkillConstraints, as the campaign calendar does, so changing that struct affects
''' both.
''' </summary>
Public Class CalendarControl_ACDConstraints
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_SkillConstraints)

End Class
