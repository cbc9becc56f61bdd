' Sets up the dispatcher's trace objects and applies trace settings. UpdateTraceLevels maps the
' keys of a MSG_Dispatcher_TraceSettings onto the four trace switches, points the syslog writer at
' the configured host, and saves the settings. A call without settings reads from the same store
' that applied settings are saved to. All of it runs under one lock, so settings arriving from
' several connections are applied one at a time.
Imports wellevex.ProcessStarter
Imports System.Security.AccessControl
Imports wellevex.Tracing
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.Tracing.TraceSwitches
Imports VellaTo.DispatcherMessaging
Imports System.Diagnostics
Imports VellaTo

Public Module Tracing
        Public DispatcherTrace As New wellevex.Tracing.Trace(DispatcherTraceFacility, DispatcherTraceSwitch, GlobalElements.DISPATCHERVERSION)
        Public DispatcherFailoverTrace As New wellevex.Tracing.Trace(DispatcherFailoverTraceFacility, DispatcherFailoverTraceSwitch, GlobalElements.DISPATCHERVERSION)
        Public LogWriter As wellevex.Tracing.LogWriter
        Private TraceSettingsHandler As New TraceSettingsStore(Of MSG_Dispatcher_TraceSettings)
        Private CurrentSettings As MSG_Dispatcher_TraceSettings = Nothing
        Private traceSetterLock As New Object

        Public Sub UpdateTraceLevels(Optional ByVal Settings As MSG_Dispatcher_TraceSettings = Nothing)
            SyncLock traceSetterLock

                Try
                    ' Without an argument, the stored settings are read only the first time; once
                    ' settings are current the call returns at once, and Exit Sub still releases
                    ' the lock.
                    If Settings Is Nothing Then
                        If CurrentSettings Is Nothing Then
                            Settings = TraceSettingsHandler.Read
                        Else
                            ' nothing to do here.
                            Exit Sub
                        End If
                    End If
                        ' The check compares references, so only the very object already applied
                        ' is skipped; a new message with equal values is applied and saved again.
                        If Settings IsNot CurrentSettings Then
                            CurrentSettings = Settings
                            If Settings.TraceSettings IsNot Nothing Then
                                ' DefaultTraceSwitch takes its level from the Dispatcher key,
                                ' since there is no separate key for it.
                                Registry.UpdateTraceLevel(DefaultTraceSwitch, Settings.TraceSettings(Dispatcher_TraceKeys.Dispatcher))
                                ' The Dispatcher switch takes the Dispatcher key, the same level as
                                ' DefaultTraceSwitch.
                                Registry.UpdateTraceLevel(DispatcherTraceSwitch, Settings.TraceSettings(Dispatcher_TraceKeys.Dispatcher))
                                Registry.UpdateTraceLevel(DispatcherFailoverTraceSwitch, Settings.TraceSettings(Dispatcher_TraceKeys.DispatcherFailover))
                                Registry.UpdateTraceLevel(DispatcherMessagingTraceSwitch, Settings.TraceSettings(Dispatcher_TraceKeys.Messaging))
                                ' Host names compare case-insensitively, and the writer is closed
                                ' and reconnected only when the host changes.
                                If LogWriter.Host.ToLower <> Settings.Sysloghost.ToLower Then
                                    LogWriter.Close()
                                    LogWriter.Host = Settings.Sysloghost
                                    LogWriter.Connect()
                                End If

                            Else
                                ' Settings without a trace table set every switch to Verbose and
                                ' send the log to localhost.
                                Registry.UpdateTraceLevel(DefaultTraceSwitch, TraceLevel.Verbose)
                                Registry.UpdateTraceLevel(DispatcherTraceSwitch, TraceLevel.Verbose)
                                Registry.UpdateTraceLevel(DispatcherFailoverTraceSwitch, TraceLevel.Verbose)
                                Registry.UpdateTraceLevel(DispatcherMessagingTraceSwitch, TraceLevel.Verbose)
                                If LogWriter.Host.ToLower <> "localhost".ToLower Then
                                    LogWriter.Close()
                                    LogWriter.Host = "localhost"
                                    LogWriter.Connect()
                                End If
                            End If

                            ' Saved after applying, so a later call without settings on a fresh
                            ' start reads these back.
                            TraceSettingsHandler.Save(Settings)
                        Else
                            ' Ignore, because it is our settings already.
                        End If
                Catch ex As Exception
                    DispatcherTrace.Error(ex)
                End Try

            End SyncLock
        End Sub

    End Module
