' Runs one-time data corrections at server start and keeps their progress in two registry values
' under the server's Options key, so a correction that stops part-way resumes at the next start.
' The tracking correction recomputes first-occurrence flags in the agent and conversation tracking
' tables. The UTC correction shifts stored times by the server's current UTC offset, first in the
' ticket tables of the monitoring database and then in the statistics tables.
' startRequiredStatisticsUpdates launches each pending correction on its own background task, and
' each task advances its registry value after every finished step and deletes the value when done.
' While either value remains, isUpdating reports True, and a watcher task turns the admin updating
' flag on at launch and off once both values are gone.
Imports System.Data.SqlClient
Imports DevExpress.XtraScheduler.Native
Imports wellevex
Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.SwyxWareRelated
Imports Microsoft.Win32

Module ReportCorrections
    ''' <summary>
    ''' Moment the corrections were launched, taken from ServerTime.Now and sent with the message
    ''' that raises the updating flag; it is set only when at least one correction is pending.
    ''' </summary>
    Public updateStartTime As DateTime

    ''' <summary>
    ''' True while either registry value still marks a pending correction; the watcher task polls it
    ''' every second. Both checks read the registry, and an unreadable key counts as nothing
    ''' pending.
    ''' </summary>
    Public Function isUpdating() As Boolean
        If isTrackingCorrectionRequired() Or isUTCCorrectionRequired() Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Starts each pending correction on a separate task and returns without waiting, so the
    ''' tracking pass, the UTC pass and the watcher run in parallel. Their registry values are the
    ''' only record of progress, so the same call at the next start picks up each pass at the step
    ''' where it stopped.
    ''' </summary>
    Public Sub startRequiredStatisticsUpdates()
        Try
            Dim doStartupUpdate As Boolean = False
            If isTrackingCorrectionRequired() Then
                'Sonderscript abarbeiten
                doStartupUpdate = True
                ' Tracking state: 1 means the agent pass is still due, 2 means only the
                ' conversation pass is due, and an absent or zero value means nothing to do.
                Task.Factory.StartNew(Sub()
                                          'Check if Tracking correct is Required
                                          If getTrackingCorrection() = 1 Then
                                              Try
                                                  ' Throws only for failures in its own connection and
                                                  ' reader loop; the per-conversation helpers log
                                                  ' their own failures and return.
                                                  correctAgentTrackingIsFirstOccurance()
                                              Catch ex As Exception
                                                  ' The value stays at 1, so the agent correction
                                                  ' runs again at the next start.
                                                  Return
                                              End Try
                                              ' Recording 2 right after the agent pass means a
                                              ' restart skips the agent pass and goes straight to
                                              ' the conversation pass.
                                              setTrackingCorrection(2)
                                          End If
                                          ' The value is read again rather than carried over, so a
                                          ' start with the value already at 2 enters here
                                          ' directly.
                                          If getTrackingCorrection() = 2 Then
                                              Try
                                                  ' Throws only when the distinct-guid query or its
                                                  ' reader fails; failed per-action updates are logged
                                                  ' inside the helper and the pass still counts as
                                                  ' complete.
                                                  correctConversationTrackingDetails()
                                              Catch ex As Exception
                                                  ' The value stays at 2, so the conversation
                                                  ' correction runs again at the next start.
                                                  Return
                                              End Try
                                          End If
                                          ' Reached after a completed conversation pass, and also
                                          ' when the value was neither 1 nor 2: a stored 3, for
                                          ' example, matches neither block and is deleted without
                                          ' any data change.
                                          finishTrackingCorrection()
                                      End Sub)
            End If
            If isUTCCorrectionRequired() Then
                'Sonderscript abarbeiten
                doStartupUpdate = True
                Task.Factory.StartNew(Sub()
                                          Dim sqlMonitoringDBType As DatabaseType = SQLMonitoringDatabaseType
                                          ' Runs ticket steps 1 to 10 against the monitoring
                                          ' database and leaves the value at 11 when all ten
                                          ' succeed; on a failure the value stays at the step that
                                          ' failed.
                                          updateTicketsToUniversalTime(sqlMonitoringDBType)
                                          ' The step is set to 100 only when the ticket pass has
                                          ' completed or the database type has no ticket pass. A
                                          ' step of 100 or more is kept, so the statistics pass
                                          ' resumes at the statement where it stopped.
                                          Dim ticketStep As Integer = getUTCCorrectionStep()
                                          ' Example: a first run on SQL Server starts at 1, the
                                          ' ticket pass leaves 11, and 11 > 10 sets 100. If ticket
                                          ' step 4 failed, the value is 4, neither clause holds,
                                          ' so it stays 4, the statistics pass below does nothing
                                          ' and the next start resumes at step 4. For any other
                                          ' database type a value below 100 goes straight to 100,
                                          ' since no ticket pass ran.
                                          If ticketStep < 100 AndAlso (ticketStep > 10 OrElse (sqlMonitoringDBType <> DatabaseType.MsSql AndAlso sqlMonitoringDBType <> DatabaseType.PostgreSql)) Then
                                              setUTCCorrectionStep(100)
                                          End If
                                          ' Acts only on values 100 to 106; a lower value falls
                                          ' through every step, which keeps the statistics pass
                                          ' from running before the ticket pass has finished.
                                          updateStatisticsToUniversalTime()
                                          ' A completed statistics pass leaves 107; any stored
                                          ' value above 106, such as 200, is deleted here as well,
                                          ' whether or not a statistics statement ran.
                                          If getUTCCorrectionStep() > 106 Then
                                              finishUTCCorrectionSteps()
                                          End If
                                      End Sub)
            End If
            If doStartupUpdate Then
                Dim msg As MSG_Admin_SetUpdatingFlag

                updateStartTime = ServerTime.Now

                ' Sent once per launch, before the passes finish; the matching message with
                ' isUpdating False is sent only by the watcher task below.
                msg = New MSG_Admin_SetUpdatingFlag
                msg.isUpdating = True
                msg.UpdatingStartTime = updateStartTime
                SendOrStoreAdminMessage(msg)

                ' Sleeps first, then re-reads the registry each second until neither value marks a
                ' pending correction. While a value stays in the registry, as it does after a pass
                ' stops on an error, this loop keeps polling and the clearing message is not sent.
                Task.Factory.StartNew(Sub()
                                          Do
                                              Threading.Thread.Sleep(1000)
                                          Loop While isUpdating()
                                          Dim finishedMsg As New MSG_Admin_SetUpdatingFlag
                                          finishedMsg.isUpdating = False
                                          SendOrStoreAdminMessage(finishedMsg)
                                      End Sub)
            End If
        Catch ex As Exception
            ' Catches only failures while launching the tasks or sending the first message;
            ' exceptions thrown inside the task bodies stay with their tasks and do not arrive
            ' here.
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any nonzero value, including a negative one, counts as pending, whereas the UTC check treats
    ''' only positive values as pending.
    ''' </summary>
    Private Function isTrackingCorrectionRequired() As Boolean
        Return getTrackingCorrection() <> 0
    End Function

    ''' <summary>
    ''' Reads TrackingCorrection from the Options key; CInt accepts the value whether it is stored
    ''' as text or as a number. A missing value yields the default 0; a missing key or a non-numeric
    ''' value throws, is logged and also yields 0, which callers treat as no correction needed.
    ''' </summary>
    Private Function getTrackingCorrection() As Integer
        Try
            Using tmp As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
                Return CInt(tmp.GetValue("TrackingCorrection", "0"))
            End Using
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Overwrites TrackingCorrection with the given step as an integer value; if the key cannot be
    ''' opened, the error is logged and the stored step stays as it was.
    ''' </summary>
    Private Sub setTrackingCorrection(steps As Integer)
        Try
            Dim tmp As RegistryKey = Nothing
            tmp = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
            tmp.SetValue("TrackingCorrection", steps)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the value instead of writing 0, so later reads fall back to the default 0; deleting
    ''' a value that is already absent throws inside the Try and is only logged.
    ''' </summary>
    Private Sub finishTrackingCorrection()
        Try
            Dim tmp As RegistryKey = Nothing
            tmp = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
            tmp.DeleteValue("TrackingCorrection")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Function isUTCCorrectionRequired() As Boolean
        Return getUTCCorrectionStep > 0
    End Function

    ''' <summary>
    ''' Step meanings for UTCUpdate: 1 to 10 are ticket steps, 11 marks a finished ticket pass, 100
    ''' to 106 are statistics steps and 107 marks a finished statistics pass. A missing value yields
    ''' 0; a missing key or an unparsable value is logged and also yields 0.
    ''' </summary>
    Private Function getUTCCorrectionStep() As Integer
        Try
            Using tmp As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
                Return CInt(tmp.GetValue("UTCUpdate", "0"))
            End Using
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Each pass calls this right after a statement succeeds. If the write fails, the step does not
    ''' advance, no later If matches, the rest of the pass is skipped for this run, and the
    ''' statement just executed runs again at the next start.
    ''' </summary>
    Private Sub setUTCCorrectionStep(steps As Integer)
        Try
            Dim tmp As RegistryKey = Nothing
            tmp = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
            tmp.SetValue("UTCUpdate", steps)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes UTCUpdate so that isUTCCorrectionRequired reads the default 0 afterwards.
    ''' </summary>
    Private Sub finishUTCCorrectionSteps()
        Try
            Dim tmp As RegistryKey = Nothing
            tmp = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Current\Options\", True)
            tmp.DeleteValue("UTCUpdate")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Statistics steps 100 to 106 on the main SQL Server database, one UPDATE per time column of
    ''' the conversation and agent tracking tables, always through
    ''' GlobalElements.SQLConnectionString whatever the monitoring database type. Every statement
    ''' shifts all rows of its column, so the step is advanced after each one and a restart never
    ''' applies the same shift twice.
    ''' </summary>
    Private Sub updateStatisticsToUniversalTime()
        Try
            ' Get the Timezone from server
            Dim offsetHours As Integer = DateTimeOffset.Now.Offset.Hours * -1
            ' The offset is the one in effect when this pass runs, and it is applied to every row
            ' alike. Example: at UTC+02:00 the values are -2 hours and 0 minutes; at UTC+05:30
            ' they are -5 and -30; at UTC-03:30 they are 3 and 30, because Hours and Minutes of a
            ' TimeSpan carry the same sign.
            Dim offsetMinutes As Integer = DateTimeOffset.Now.Offset.Minutes * -1

            Using sqlConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlComand As New SqlCommand()
                    sqlComand.Connection = sqlConnection
                    If getUTCCorrectionStep() = 100 Then
                        ' DATEADD adds the hours first, then the minutes; the format arguments put
                        ' minutes in {0} and hours in {1}, the reverse of the PostgreSQL ticket
                        ' pass.
                        sqlComand.CommandText = String.Format("UPDATE ConversationTrackingDetails set ConversationStart = DATEADD(mi,{0}, DATEADD(hh,{1}, ConversationStart))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        ' 100 becomes 101; the next block re-reads the registry, so it runs only
                        ' if this write succeeded.
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 101 Then
                        sqlComand.CommandText = String.Format("UPDATE ConversationTrackingDetails set StartTime = DATEADD(mi,{0}, DATEADD(hh,{1}, StartTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 102 Then
                        sqlComand.CommandText = String.Format("UPDATE ConversationTrackingDetails set EndTime = DATEADD(mi,{0}, DATEADD(hh,{1}, EndTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 103 Then
                        sqlComand.CommandText = String.Format("UPDATE ConversationTrackingStatistics set ConversationStartTime = DATEADD(mi,{0}, DATEADD(hh,{1}, ConversationStartTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 104 Then
                        sqlComand.CommandText = String.Format("UPDATE ConversationTrackingStatistics set ConversationEndTime = DATEADD(mi,{0}, DATEADD(hh,{1}, ConversationEndTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 105 Then
                        sqlComand.CommandText = String.Format("UPDATE AgentTrackingDetails set StartTime = DATEADD(mi,{0}, DATEADD(hh,{1}, StartTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 106 Then
                        sqlComand.CommandText = String.Format("UPDATE AgentTrackingDetails set EndTime = DATEADD(mi,{0}, DATEADD(hh,{1}, EndTime))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                End Using
            End Using


        Catch ex As Exception
            ' Logged and swallowed; the step left in the registry is the statement that failed, so
            ' the pass restarts at that statement on the next start.
            ServerTrace.Error(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the ticket pass for the monitoring database. For any other type only a trace line is
    ''' written and the step is left unchanged; the caller then moves a step below 100 straight to
    ''' 100.
    ''' </summary>
    Private Sub updateTicketsToUniversalTime(databaseType As DatabaseType)
        Select Case databaseType
            Case DatabaseType.MsSql
                updateSqlTicketsToUniversalTime()
            Case DatabaseType.PostgreSql
                updatePostgreTicketsToUniversalTime()
            Case Else
                ServerTrace.Info("Not supported yet: " & databaseType.ToString())
        End Select
    End Sub

    ''' <summary>
    ''' Ticket steps 1 to 10 for a PostgreSQL monitoring database, with the same step-per-statement
    ''' bookkeeping as the SQL Server variant. Table and column names are double-quoted because they
    ''' are case-sensitive identifiers there, and End is a keyword.
    ''' </summary>
    Private Sub updatePostgreTicketsToUniversalTime()
        Try
            ' Get the Timezone from server
            Dim offsetHours As Integer = DateTimeOffset.Now.Offset.Hours * -1
            Dim offsetMinutes As Integer = DateTimeOffset.Now.Offset.Minutes * -1

            Using sqlConnection As New Npgsql.NpgsqlConnection(GlobalElements.PostgreSQLMonitoringConnectionString)
                sqlConnection.Open()
                Using sqlComand As New Npgsql.NpgsqlCommand()
                    sqlComand.Connection = sqlConnection
                    If getUTCCorrectionStep() = 1 Then
                        ' Hours go into {0} and minutes into {1}; a negative number inside the
                        ' interval literal, such as '-2 hour', subtracts.
                        sqlComand.CommandText = String.Format("UPDATE public.""Ticket"" set ""CreatedAt"" = (""CreatedAt"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        ' Step 1 becomes 2; each later block re-reads the registry, so one failed
                        ' write ends this run at that point.
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 2 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""Chat"" set ""End"" = (""End"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 3 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""Chat"" set ""Start"" = (""Start"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 4 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""ChatComment"" set ""CommentDate"" = (""CommentDate"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 5 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""ChatData"" set ""Time"" = (""Time"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 6 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""EMail"" set ""End"" = (""End"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 7 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""EMail"" set ""Start"" = (""Start"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 8 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""EMailComment"" set ""CommentDate"" = (""CommentDate"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 9 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""PhoneCall"" set ""End"" = (""End"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 10 Then
                        sqlComand.CommandText = String.Format("UPDATE public.""PhoneCall"" set ""Start"" = (""Start"" + interval '{0} hour' + interval '{1} minute')", offsetHours, offsetMinutes)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        ' Step 10 becomes 11, which is above 10 and lets the caller switch to the
                        ' statistics steps.
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Swallowed after logging, so the caller sees the failed step; being at most 10, it is
            ' neither moved to 100 nor accepted by the statistics pass.
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Ticket steps 1 to 10 for a SQL Server monitoring database, using the monitoring connection
    ''' string rather than the main one. The step order matches the PostgreSQL pass, so a step
    ''' number names the same column for either database type.
    ''' </summary>
    Private Sub updateSqlTicketsToUniversalTime()
        Try
            ' Get the Timezone from server
            Dim offsetHours As Integer = DateTimeOffset.Now.Offset.Hours * -1
            Dim offsetMinutes As Integer = DateTimeOffset.Now.Offset.Minutes * -1

            Using sqlConnection As New SqlConnection(GlobalElements.SQLMonitoringConnectionString)
                sqlConnection.Open()
                Using sqlComand As New SqlCommand()
                    sqlComand.Connection = sqlConnection
                    If getUTCCorrectionStep() = 1 Then
                        sqlComand.CommandText = String.Format("UPDATE Ticket set CreatedAt = DATEADD(mi,{0}, DATEADD(hh,{1},CreatedAt))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 2 Then
                        ' End is a reserved word in T-SQL, so the column is bracketed.
                        sqlComand.CommandText = String.Format("UPDATE Chat set [End] = DATEADD(mi,{0}, DATEADD(hh,{1}, [End]))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 3 Then
                        sqlComand.CommandText = String.Format("UPDATE Chat set Start = DATEADD(mi,{0}, DATEADD(hh,{1}, Start))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 4 Then
                        sqlComand.CommandText = String.Format("UPDATE ChatComment set CommentDate = DATEADD(mi,{0}, DATEADD(hh,{1}, CommentDate))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 5 Then
                        sqlComand.CommandText = String.Format("UPDATE ChatData set Time = DATEADD(mi,{0}, DATEADD(hh,{1}, Time))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 6 Then
                        sqlComand.CommandText = String.Format("UPDATE EMail set [End] = DATEADD(mi,{0}, DATEADD(hh,{1}, [End]))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 7 Then
                        sqlComand.CommandText = String.Format("UPDATE EMail set Start = DATEADD(mi,{0}, DATEADD(hh,{1}, Start))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 8 Then
                        sqlComand.CommandText = String.Format("UPDATE EMailComment set CommentDate = DATEADD(mi,{0}, DATEADD(hh,{1}, CommentDate))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 9 Then
                        sqlComand.CommandText = String.Format("UPDATE PhoneCall set [End] = DATEADD(mi,{0}, DATEADD(hh,{1}, [End]))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                    If getUTCCorrectionStep() = 10 Then
                        sqlComand.CommandText = String.Format("UPDATE PhoneCall set Start = DATEADD(mi,{0}, DATEADD(hh,{1}, Start))", offsetMinutes, offsetHours)
                        ServerTrace.Info("Will execute statement: " & sqlComand.CommandText)
                        sqlComand.ExecuteNonQuery()
                        ServerTrace.Info("Statement executed: " & sqlComand.CommandText)
                        setUTCCorrectionStep(getUTCCorrectionStep() + 1)
                    End If
                End Using
            End Using

        Catch ex As Exception
            ' Logged and swallowed like the other passes; the caller keeps the failed step, and
            ' the next start resumes at it.
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Conversation pass of the tracking correction: for every distinct non-null guid in
    ''' ConversationTrackingDetails, and for each distinct non-empty action of that guid, marks
    ''' which rows were the first occurrence.
    ''' </summary>
    Private Sub correctConversationTrackingDetails()
        Try

            Using sqlConnection As SqlConnection = New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand
                    sqlCommand.Connection = sqlConnection
                    ' The reader stays open for the whole loop, which keeps this connection busy;
                    ' each helper call below works on its own connection.
                    sqlCommand.CommandText = "select distinct(guid) as guid from ConversationTrackingDetails"
                    Dim reader As SqlDataReader = sqlCommand.ExecuteReader()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText)
                    While reader.Read
                        If Not IsDBNull(reader("guid")) Then

                            ' Nothing, returned when the helper's query failed, and an empty list
                            ' are both skipped.
                            Dim ActionList As List(Of String) = getConversationTrackingDetailsActions(CStr(reader("guid")))
                            If ActionList IsNot Nothing AndAlso ActionList.Count > 0 Then
                                For Each aList As String In ActionList
                                    If Not String.IsNullOrEmpty(aList) Then
                                        updateConversationStatisticsDetailsIsFirstOccurance(CStr(reader("guid")), aList)
                                    End If
                                Next
                            End If
                        End If
                    End While
                End Using

            End Using
        Catch ex As Exception
            ServerTrace.Error("###### ERROR: " & ex.ToString)
            ' Rethrown so the tracking task leaves the value at 2 and the conversation pass runs
            ' again at the next start.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets isFirstOccurred to 0 on rows of this guid and action whose StartTime differs from the
    ''' earliest StartTime of that pair, then to 1 on rows at the earliest time. Example: StartTimes
    ''' 10:00, 10:05 and 10:00 give 1, 0 and 1, so ties at the earliest time are all marked first. A
    ''' row with a NULL StartTime fails both comparisons and keeps its value.
    ''' </summary>
    Private Sub updateConversationStatisticsDetailsIsFirstOccurance(guid As String, action As String)
        Try
            Using sqlConnection As SqlConnection = New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand
                    sqlCommand.Connection = sqlConnection
                    sqlCommand.CommandText = "update ConversationTrackingDetails set isFirstOccurred = 0
                        where guid = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from ConversationTrackingDetails where GUID = @C and action = @A
		                        )"
                    ' The same two parameters serve the outer filter and the subquery, so the rows
                    ' updated and the earliest time always come from the same guid and action.
                    sqlCommand.Parameters.AddWithValue("@C", guid)
                    sqlCommand.Parameters.AddWithValue("@A", action)
                    ServerTrace.Info("Will execute statement: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    Dim row As Integer = sqlCommand.ExecuteNonQuery()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    For Each p As SqlParameter In sqlCommand.Parameters
                        ServerTrace.Info("Statement used parameter " & p.ParameterName & " with value " & p.Value.ToString())
                    Next

                    ' The two updates touch disjoint rows, so together they set the flag on every
                    ' row of the pair that has a StartTime, whatever it held before.
                    sqlCommand.CommandText = "update ConversationTrackingDetails set isFirstOccurred = 1
                        where guid = @C 
	                        and action=@A 
	                        and StartTime = (
		                        select Min(StartTime) as FirstTime from ConversationTrackingDetails where GUID = @C and action = @A
		                        )"
                    sqlCommand.Parameters("@C").Value = guid
                    sqlCommand.Parameters("@A").Value = action
                    ServerTrace.Info("Will execute statement: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    row = sqlCommand.ExecuteNonQuery()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    For Each p As SqlParameter In sqlCommand.Parameters
                        ServerTrace.Info("Statement used parameter " & p.ParameterName & " with value " & p.Value.ToString())
                    Next
                End Using

            End Using

        Catch ex As Exception
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns the distinct non-null actions recorded for one conversation guid: an empty list when
    ''' there are none, Nothing after a logged exception.
    ''' </summary>
    Private Function getConversationTrackingDetailsActions(guid As String) As List(Of String)
        Try
            Using sqlConnection As SqlConnection = New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand
                    sqlCommand.Connection = sqlConnection
                    sqlCommand.CommandText = "select distinct(Action) as action from ConversationTrackingDetails where guid = @G"
                    sqlCommand.Parameters.AddWithValue("@G", guid)
                    Dim sqlDataReader As SqlDataReader = sqlCommand.ExecuteReader()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText)
                    For Each p As SqlParameter In sqlCommand.Parameters
                        ServerTrace.Info("Statement used parameter " & p.ParameterName & " with value " & p.Value.ToString())
                    Next

                    Dim results As New List(Of String)
                    Do While sqlDataReader.Read()
                        If Not IsDBNull(sqlDataReader("Action")) Then
                            results.Add(CStr(sqlDataReader("Action")))
                        End If
                    Loop
                    Return results
                End Using

            End Using

        Catch ex As Exception
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Agent pass of the tracking correction: takes every distinct non-null ConversationID that has
    ''' a row with ChannelType 'PhoneCall', then clears first-occurrence flags on all but the
    ''' earliest rows for each of its actions.
    ''' </summary>
    Private Sub correctAgentTrackingIsFirstOccurance()
        Try
            Using sqlConnection As SqlConnection = New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand
                    sqlCommand.Connection = sqlConnection
                    ' Only this query filters by channel type; the action list and the updates
                    ' that follow select by ConversationID alone, so rows of such a conversation
                    ' with another channel type are included too.
                    sqlCommand.CommandText = "select distinct(ConversationID) as ID from AgentTrackingDetails where ChannelType = 'PhoneCall'"
                    ServerTrace.Info("Will execute statement: " & sqlCommand.CommandText)
                    Dim reader As SqlDataReader = sqlCommand.ExecuteReader()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText)

                    While reader.Read
                        If Not IsDBNull(reader("ID")) Then

                            Dim ActionList As List(Of String) = getActionsToBeUpdated(CStr(reader("ID")))
                            If ActionList IsNot Nothing AndAlso ActionList.Count > 0 Then
                                For Each aList As String In ActionList
                                    If Not String.IsNullOrEmpty(aList) Then
                                        updateIsFirstOccurance(CStr(reader("ID")), aList)
                                    End If
                                Next
                            End If
                        End If
                    End While
                End Using
            End Using
        Catch ex As Exception
            ServerTrace.Error("###### ERROR: " & ex.ToString)
            ' Rethrown so the tracking task keeps the value at 1 and the whole agent pass runs
            ' again at the next start; updates already made stay, and running them again leaves
            ' the same flags, since they only write 0 to rows after the earliest.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct non-null actions of one conversation from AgentTrackingDetails;
    ''' returns the list, possibly empty, or Nothing after a logged exception.
    ''' </summary>
    Private Function getActionsToBeUpdated(CallID As String) As List(Of String)
        Try
            Dim results As New List(Of String)
            Using sqlConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand()
                    sqlCommand.Connection = sqlConnection
                    sqlCommand.CommandText = "select distinct(Action) as Action from AgentTrackingDetails where ConversationID = @C"
                    sqlCommand.Parameters.AddWithValue("@C", CallID)
                    ServerTrace.Info("Will execute statement: " & sqlCommand.CommandText)
                    Dim reader As SqlDataReader = sqlCommand.ExecuteReader()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()))
                    For Each p As SqlParameter In sqlCommand.Parameters
                        ServerTrace.Info("Statement used parameter " & p.ParameterName & " with value " & p.Value.ToString())
                    Next

                    While reader.Read
                        If Not IsDBNull(reader("Action")) Then
                            results.Add(CStr(reader("Action")))
                        End If
                    End While
                End Using
            End Using
            Return results
        Catch ex As Exception
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears isFirstOccurrance on rows of this conversation and action whose StartTime is not the
    ''' earliest of that pair, and for some actions also the matching conversation flag; it never
    ''' writes 1, so the earliest rows keep their values. Example: action Active with rows at 09:00
    ''' and 09:02 sets isFirstOccurrance, isConnectedConversation and isHandledConversation to 0 on
    ''' the 09:02 row only.
    ''' </summary>
    Private Sub updateIsFirstOccurance(CallID As String, Action As String)
        Try
            Using sqlConnection As SqlConnection = New SqlConnection(GlobalElements.SQLConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand
                    sqlCommand.Connection = sqlConnection
                    ' Action is compared with ChannelState member names as text, so only an action
                    ' stored under such a name gets its extra flag cleared; Dialed and Dialing
                    ' share one statement.
                    If Action = ChannelState.Active.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isConnectedConversation = 0, isHandledConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    ElseIf Action = ChannelState.Dialed.ToString() Or Action = ChannelState.Dialing.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isPresentedConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    ElseIf Action = ChannelState.ReviewedOutgoing.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isReviewedConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    ElseIf Action = ChannelState.Transferred.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isTransferredConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    ElseIf Action = ChannelState.OnHold.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isOnHoldConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    ElseIf Action = ChannelState.CorrectedIncoming.ToString() Then
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0, isCorrectedConversation = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    Else
                        ' Any other action, including one with no ChannelState member, only has
                        ' isFirstOccurrance cleared.
                        sqlCommand.CommandText = "update AgentTrackingDetails set isFirstOccurrance = 0
                        where ConversationID = @C 
	                        and action=@A 
	                        and StartTime <> (
		                        select Min(StartTime) as FirstTime from AgentTrackingDetails where ConversationID = @C and action = @A
		                        )"
                    End If

                    ' Parameters are added after the branch, so whichever statement text was
                    ' chosen binds the same @C and @A.
                    sqlCommand.Parameters.AddWithValue("@C", CallID)
                    sqlCommand.Parameters.AddWithValue("@A", Action)
                    ServerTrace.Info("Will execute statement: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    Dim row As Integer = sqlCommand.ExecuteNonQuery()
                    ServerTrace.Info("Statement executed: " & sqlCommand.CommandText.Replace("@C", sqlCommand.Parameters("@C").ToString()).Replace("@A", sqlCommand.Parameters("@A").ToString()))
                    For Each p As SqlParameter In sqlCommand.Parameters
                        ServerTrace.Info("Statement used parameter " & p.ParameterName & " with value " & p.Value.ToString())
                    Next
                End Using

            End Using

        Catch ex As Exception
            ' Logged and swallowed, so one failed conversation and action pair neither stops the
            ' agent pass nor changes the registry value.
            ServerTrace.Error("###### ERROR: " & ex.ToString())
        End Try


    End Sub



End Module
