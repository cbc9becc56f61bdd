' Registers the server's message mappings and creates one shared serializer, logging any startup
' failure instead of raising it.
Imports wellevex.Extensions.Logging
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.Serializer

Public Module Serializing
    ''' <summary>
    ''' Stays Nothing until InitializeSerializer succeeds, so callers must run that first.
    ''' </summary>
    Public Serializer As MessageSerializer

    ''' <summary>
    ''' Initializes the Message Serializer for the server
    ''' </summary>

    Public Sub InitializeSerializer()
        Try
            ' Mappings are registered before the instance is built; if this throws, Serializer is
            ' never assigned.
            MessageSerializer.Initalize(
                GeneralMessages.GeneralMessageMapping,
                WallboardMessages.WallboardMessageMapping,
                wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.PerformanceIndicatorMessages.PerformanceIndicatorMessageMapping,
                TicketMessages.TicketMessageMapping,
                LicenseMessages.LicenseMessageMapping)

            Serializer = New MessageSerializer("MSG-SRV:", wellevex.Tracing.TraceSwitches.GeneralMessagingTraceSwitch)

        Catch ex As Exception
            ' The error is logged and written to the event log but not rethrown.
            ServerTrace.Error(ex)
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.myCC,
                                   VellaTo.GeneralEnums.EventLogID.StartFailure,
                                    "Initialize serializer failed " & Environment.NewLine & ex.ToString)
        End Try


    End Sub
End Module
