''' <summary>
''' Event argument classes, each carrying one statistics object in a public Data field; idle,
''' activity and wrapup share the action data type, while conversation uses its own.
''' </summary>
Public Class RealtimeAgentIdleStatisticsDataAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeAgentActionStatisticsData

End Class

Public Class RealtimeAgentActivityStatisticsDataAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeAgentActionStatisticsData

End Class

Public Class RealtimeAgentConversationStatisticsDataAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeAgentConversationStatisticsData

End Class

Public Class RealtimeAgentWrapupStatisticsDataAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeAgentActionStatisticsData

End Class
