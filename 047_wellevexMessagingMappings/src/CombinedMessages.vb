''' <summary>
''' Every message mapping in one list, for clients that register them all at once: the general,
''' wallboard, performance indicator, ticket and licence mappings, in the order the server
''' registers them.
''' </summary>
Public Module CombinedMessages

    Public CombinedMessageMapping As New List(Of MessageMapping)

    Sub New()
        CombinedMessageMapping.AddRange(GeneralMessages.GeneralMessageMapping)
        CombinedMessageMapping.AddRange(WallboardMessages.WallboardMessageMapping)
        CombinedMessageMapping.AddRange(wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.PerformanceIndicatorMessages.PerformanceIndicatorMessageMapping)
        CombinedMessageMapping.AddRange(TicketMessages.TicketMessageMapping)
        CombinedMessageMapping.AddRange(LicenseMessages.LicenseMessageMapping)
    End Sub

End Module
