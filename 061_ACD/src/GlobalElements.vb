' Holds process-wide tracing state and applies trace settings. UpdateTraceLevels writes per-switch
' levels through Registry, re-points the shared LogWriter's syslog host, then saves and remembers
' the applied settings. Later calls without an argument change nothing. LogWriter must be assigned
' before UpdateTraceLevels runs, or the call ends in the Catch with nothing applied.
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Reflection
Imports VellaTo.ConversationMessaging
Imports VellaTo
Imports OEMSettings

Module GlobalElements
    Public Const MaxMessagesInBuffer = 300
    Public Const CathegoryLength As Int32 = 25
    Public LogWriter As wellevex.Tracing.LogWriter = Nothing
    Public ECRTrace As New Trace(TraceFacilities.CallTraceFacility, TraceSwitches.CallTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
    Public TraceSettingsHandler As TraceSettingsStore(Of MSG_PBXScript_TraceSettings) = New TraceSettingsStore(Of MSG_PBXScript_TraceSettings)
    Private CurrentSettings As MSG_PBXScript_TraceSettings = Nothing
    ''' <summary>
    ''' With no argument, stored settings are read only on the first call. After that, a
    ''' parameterless call exits at once. Because the check below compares references, passing the
    ''' same object again skips all work, while a new object with equal values is applied again.
    ''' </summary>
    Public Sub UpdateTraceLevels(Optional ByVal Settings As MSG_PBXScript_TraceSettings = Nothing)
        Try
            If Settings Is Nothing Then
                If CurrentSettings Is Nothing Then
                    Settings = TraceSettingsHandler.Read
                Else
                    Exit Sub
                End If
            End If
            If Not Settings Is CurrentSettings Then
				'2020-04-30 #FD4579 - [Internal][Traces] add new tracelevel settings to PBX_Interface
                If Not Settings.TraceSettings Is Nothing Then
                    ' DefaultTraceSwitch and CallTraceSwitch both take the Calls level.
                    Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, Settings.TraceSettings(PBXScript_TraceKeys.Calls))
                    Registry.UpdateTraceLevel(TraceSwitches.CallTraceSwitch, Settings.TraceSettings(PBXScript_TraceKeys.Calls))
                    Registry.UpdateTraceLevel(TraceSwitches.ACDMessagingTraceSwitch, Settings.TraceSettings(PBXScript_TraceKeys.Messaging))

					' The host comparison ignores case, so the writer is closed and reconnected
					' only when the host name really changes.
					If LogWriter.Host.ToLower <> Settings.Sysloghost.ToLower Then
                        LogWriter.Close()
                        LogWriter.Host = Settings.Sysloghost
                        LogWriter.Connect()
                    End If
                Else
                    ' Without per-key levels, all three switches fall back to Verbose and syslog
                    ' goes to localhost.
                    Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, TraceLevel.Verbose)
                    Registry.UpdateTraceLevel(TraceSwitches.CallTraceSwitch, TraceLevel.Verbose)
                    Registry.UpdateTraceLevel(TraceSwitches.ACDMessagingTraceSwitch, TraceLevel.Verbose)

					If LogWriter.Host.ToLower <> "localhost".ToLower Then
                        LogWriter.Close()
                        LogWriter.Host = "localhost"
                        LogWriter.Connect()
                    End If
                End If
                ' Saving happens only after every update above succeeds. Any exception skips both
                ' this save and CurrentSettings, so the next call tries again.
                TraceSettingsHandler.Save(Settings)
                CurrentSettings = Settings
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Function IPAddress() As String
        Return Registry.GetString("Software\" & ProjectSpecifics.ProjectConstants.OEMPath() & "\Engine\Current\Options\", "IPAddress")
    End Function

End Module
