' Binds BaseCalendarControl to Struct_SkillConstraints, as the ACD constraints control also does.
Imports VellaTo

Public Class CalendarControl_CampaignConstraints
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_SkillConstraints)

End Class
