Imports VellaTo

''' <summary>
''' Uses Struct_SkillConstraints, as the campaign calendar does, so changing that struct affects
''' both.
''' </summary>
Public Class CalendarControl_ACDConstraints
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_SkillConstraints)

    ''' <summary>The classifications the constraints are checked against; the ACD form clears it when none is left.</summary>
    Public Property ConstraintsChecked As IEnumerable(Of Object)

End Class
