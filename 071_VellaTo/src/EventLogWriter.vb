Imports VellaTo.AlarmSystem

''' <summary>
''' Writes the programs' entries to the "myContactCenter" event log, each program part under its own
''' source (the LogSources name). EventLogType values are those of EventLogEntryType; NoWriting writes
''' nothing. A failure to write is swallowed, as in Trace.WriteEventLogEntry: logging never breaks the
''' caller.
''' </summary>
Public NotInheritable Class EventLogWriter

    Public Const LogName As String = "myContactCenter"

    Public Enum LogSources
        Server
        Client
        Alarms
        MCCCoreServer
        CampaignServer
        myCC
        ServerInfo
        JobInfo
        Logger
        CCLogger
        LoggerWizzardLogSource
        ApplicationEventLogSource
        ECR
        QueueEngine
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>Registers the source in the log; the setup wizards call it, as creating a source needs administrator rights.</summary>
    Public Shared Sub CreateEventLog(source As LogSources)
        Try
            If Not EventLog.SourceExists(source.ToString) Then EventLog.CreateEventSource(source.ToString, LogName)
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub WriteEventLog(message As String, source As LogSources, Optional type As EventLogType = EventLogType.Error)
        Write(source, GeneralEnums.EventLogID.Default, message, type)
    End Sub

    Public Shared Sub WriteEventLog(id As GeneralEnums.EventLogID, message As String, source As LogSources, type As EventLogType)
        Write(source, id, message, type)
    End Sub

    ''' <summary>additionalInfo, when given, follows the message on its own line.</summary>
    Public Shared Sub WriteEventLog(source As LogSources, id As GeneralEnums.EventLogID, message As String, Optional type As EventLogType = EventLogType.Information, Optional additionalInfo As String = "")
        If Not String.IsNullOrEmpty(additionalInfo) Then message &= Environment.NewLine & additionalInfo
        Write(source, id, message, type)
    End Sub

    Private Shared Sub Write(source As LogSources, id As GeneralEnums.EventLogID, message As String, type As EventLogType)
        If type <= EventLogType.NoWriting Then Return
        Try
            Using log As New EventLog(LogName) With {.Source = source.ToString}
                log.WriteEntry(message, CType(type, EventLogEntryType), CInt(id))
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class
