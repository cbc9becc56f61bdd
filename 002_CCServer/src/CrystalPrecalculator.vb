' Moves raw rows from AgentTracking, InboundCallTracking and OutboundCallTracking into reporting
' tables, then deletes the rows it has reported. The constructor reads the lowest skill and
' language qualifications and the base PBX. It then starts a background task that deletes
' incomplete tracking rows and runs a first pass. UpdateTimer_Elapsed runs the agent pass, then
' the inbound and outbound call passes, and restarts the one-shot timer, so each pass begins sixty
' seconds after the previous one ends. Agent rows go to ReportAgentTracking, and call rows are cut
' into five-minute slices for ConversationTrackingDetails with their caller fields copied to
' CallAttachedData. A failed insert, update or delete of tracking rows is logged and handed to
' SQLBuilder.Run, and the pass carries on.
Imports System.Data.SqlClient
Imports VellaTo
Public Class CrystalPrecalculator
    Public ReportAgentTrackingTable As New DataTable
    ''' <summary>
    ''' Fires sixty seconds after each Start. New switches AutoReset off, so the timer fires once
    ''' and stays quiet until UpdateTimer_Elapsed starts it again, which keeps two passes from
    ''' running at the same time.
    ''' </summary>
    Private WithEvents UpdateTimer As New System.Timers.Timer(60000)
    ''' <summary>
    ''' Lowest configured skill qualification, or 0 when none are configured. Every report row that
    ''' gets a skill receives this value as its skill level.
    ''' </summary>
    Private MinSkillQualification As Integer
    ''' <summary>
    ''' Lowest configured language qualification, or 0 when none are configured. It is used as the
    ''' language level in the same way that MinSkillQualification is used for skills.
    ''' </summary>
    Private MinLanguageQualification As Integer
    ''' <summary>
    ''' IDs of AgentTracking rows whose processing threw. The list lives as long as this object, so
    ''' a closed row listed here is still deleted in a later batch but is not reported again.
    ''' </summary>
    Private AgentFailedIDs As New List(Of Integer)
    ''' <summary>
    ''' Built once by the field initializer and shared by every agent row. UpdateAgentReport
    ''' overwrites the parameter values it uses before each execution.
    ''' </summary>
    Private AgentTrackingInsertCommand As SQLCommand = PrepareAgentTrackingInsertCommand()

    ''' <summary>
    ''' IDs of call tracking rows that threw. The list is recreated at the start of each
    ''' CallTrackingReportPrecalculate call, so it only covers the batches of one table in one pass.
    ''' </summary>
    Private CallTrackingFailedIDs As List(Of Integer)
    ''' <summary>
    ''' Built once and shared by every slice of every call row. UpdateInboundCallReport sets the
    ''' parameter values by name before each insert.
    ''' </summary>
    Private ConversationTrackingDetailsInsertCommand As SQLCommand = PrepareCallTrackingInsertCommand()
    Private BasePBX As String = String.Empty
    Private IndicesActivated As Boolean = False

    ''' <summary>
    ''' Rounds Time down to the latest five-minute boundary at or before it. For 10:17:42.300 the
    ''' candidate steps through 10:00, 10:05, 10:10 and 10:15. It stops at 10:15 because 10:15 is
    ''' later than 10:12:42.300. An exact 10:15:00 gives 10:15, and 10:04:59 gives 10:00.
    ''' </summary>
    Private Function GetCleanDateTime(ByVal Time As DateTime) As DateTime
        Dim CalculatedTime As DateTime = Time
        ' Subtracting the original value's minute, second and millisecond parts leaves the start
        ' of its hour. This is the first candidate boundary.
        Dim NormalizedDateTime = CalculatedTime.AddMinutes(0 - CalculatedTime.Minute)
        NormalizedDateTime = NormalizedDateTime.AddSeconds(0 - CalculatedTime.Second)
        CalculatedTime = NormalizedDateTime.AddMilliseconds(0 - CalculatedTime.Millisecond)
        Dim CleanTime = CalculatedTime

        ' The bound is Time minus five minutes so that the loop stops at the last boundary not
        ' after Time. Comparing against Time itself would overshoot by one step, for example to
        ' 10:20 for 10:17.
        Do While CleanTime <= Time.AddMinutes(-5)
            CleanTime = CleanTime.AddMinutes(5)
        Loop

        Return CleanTime
    End Function

    ''' <summary>
    ''' Copies AgentTracking rows into ReportAgentTracking in batches of MaxSelectSize. Closed rows
    ''' (Stop set) are reported once and deleted. Open rows are reported up to the current
    ''' five-minute boundary and kept, with Start moved to that boundary. It repeats while a batch
    ''' held closed rows to delete and the server keeps running.
    ''' </summary>
    Private Sub AgentReportPrecalculate()
        Try
            ' Decides whether another batch is read. It is only set to True when a batch contained
            ' closed rows.
            Dim moreData As Boolean = False

            Do
                Dim AgentTrackingRowsDeleteList As String = String.Empty
                Dim SQLString As String = String.Empty

                ' Reads at most MaxSelectSize rows with no ordering. Closed rows are deleted after
                ' each batch, so the next select returns the rows that remain.
                SQLString = "select top(" & GlobalElements.MaxSelectSize & ") * from agenttracking"
                GlobalElements.ServerTrace.Info("Precalculator SQL: ", SQLString)

                Using Conn As New SqlConnection(GlobalElements.SQLConnectionString)
                    Conn.Open()
                    Dim SQLCommand As New SqlClient.SqlCommand(SQLString, Conn)
                    SQLCommand.CommandTimeout = GlobalElements.SQLCommandTimeout
                    Dim Reader As SqlDataReader = SQLCommand.ExecuteReader()
                    If Reader.HasRows Then
                        Do While Reader.Read()
                            Try
                                ' A non-null Stop marks a finished interval. Its ID joins the
                                ' delete list before the report step, so the row is removed even
                                ' when its report is skipped.
                                If Not IsDBNull(Reader("Stop")) Then
                                    AgentTrackingRowsDeleteList &= CStr(Reader("ID")) & ","
                                    ' A closed row whose ID failed in an earlier batch is deleted
                                    ' without being reported a second time.
                                    If Not AgentFailedIDs.Contains(CInt(Reader("ID"))) Then
                                        UpdateAgentReport(Reader)
                                    End If
                                Else
                                    ' An open row is reported up to the current five-minute
                                    ' boundary, and that boundary becomes its new Start, so the
                                    ' next pass continues from there without counting the same
                                    ' minutes twice. For example, Start 10:02 with server time
                                    ' 10:13 gives a report row from 10:02 to 10:10 of 480 seconds,
                                    ' and Start becomes 10:10.
                                    Dim StartTime As DateTime = UpdateAgentReport(Reader)
                                    Using UpdateCMD As New SqlClient.SqlCommand("Update AgentTracking set Start = @START where ID = @ID")
                                        UpdateCMD.CommandTimeout = GlobalElements.SQLCommandTimeout
                                        UpdateCMD.Parameters.Add("@START", SqlDbType.DateTime)
                                        UpdateCMD.Parameters.Item("@START").Value = StartTime
                                        UpdateCMD.Parameters.Add("@ID", SqlDbType.Int)
                                        UpdateCMD.Parameters.Item("@ID").Value = CInt(Reader("ID"))
                                        ' Uses a second connection because Conn is still occupied
                                        ' by the open reader while this update runs.
                                        Dim UpdateConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                                        UpdateConnection.Open()
                                        UpdateCMD.Connection = UpdateConnection
                                        Try
                                            GlobalElements.StatisticsTrace.Verbose("Execute: ", UpdateCMD.CommandText)
                                            UpdateCMD.ExecuteNonQuery()
                                        Catch ex As Exception
                                            ' A failed Start update is logged, and the command,
                                            ' still holding its parameters, is passed to
                                            ' SQLBuilder.Run.
                                            GlobalElements.StatisticsTrace.Error("SQL Statement (Update) for AgentTracking queued. Reason ", ex)
                                            Dim CMDBuilder As New SQLBuilder
                                            CMDBuilder.Run(UpdateCMD)
                                        End Try
                                        UpdateConnection.Close()
                                    End Using
                                End If
                            Catch other_ex As Exception
                                ' Any exception on a row records that row's ID and moves on to the
                                ' next row, so one bad row does not end the batch.
                                GlobalElements.StatisticsTrace.Info("AgentTracking Row ", Environment.NewLine, other_ex)
                                AgentFailedIDs.Add(CInt(Reader("ID")))
                                Continue Do
                            End Try

                        Loop
                        ' Another batch is read only when this one had closed rows to delete. Open
                        ' rows are never deleted here, so a batch of only open rows would be
                        ' selected again with no end.
                        moreData = AgentTrackingRowsDeleteList.Length > 0
                    Else
                        moreData = False
                    End If

                    Conn.Close()
                    Conn.Dispose()
                End Using

                If AgentTrackingRowsDeleteList.Length > 0 Then
                    ' Strips the trailing comma, so "12,15," becomes "12,15" for the IN clause.
                    AgentTrackingRowsDeleteList = Mid(AgentTrackingRowsDeleteList, 1, AgentTrackingRowsDeleteList.Length - 1)
                    Delete_AgentRowByID(AgentTrackingRowsDeleteList)
                End If

            Loop While moreData = True And Not GlobalElements.ServerStopped

        Catch ex As Exception
            ' An exception outside the row loop, such as a failed connection, is logged and ends
            ' the agent pass.
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one ReportAgentTracking row for the reader's current row and returns the Stop value
    ''' it used. A closed row keeps its own Stop. An open row is cut off at the current five-minute
    ''' boundary, and the caller stores that boundary as the row's new Start. Exceptions are logged
    ''' inside this method and are not thrown to the caller.
    ''' </summary>
    Private Function UpdateAgentReport(ByVal ReportData As SqlDataReader) As DateTime
        Try
            Dim Start As DateTime = CDate(ReportData("Start"))
            Dim [Stop] As DateTime

            If IsDBNull(ReportData("Stop")) Then
                ' For an open row the end is the last five-minute boundary of server time, so
                ' 10:13:20 gives 10:10.
                [Stop] = GetCleanDateTime(wellevex.ServerTime.Now)
            Else
                [Stop] = CDate(ReportData("Stop"))
            End If

            Try

                With AgentTrackingInsertCommand
                    .Parameters("@AgentID").Value = ReportData("AgentID")

                    ' Every action other than the seven listed states is attributed to a skill and
                    ' a language. For those seven states, skill, language and both levels are all
                    ' written as 0.
                    If ReportData("Action") <> SwyxWareRelated.ChannelState.HookOffInternal.ToString And ReportData("Action") <> SwyxWareRelated.ChannelState.HookOffExternal.ToString And ReportData("Action") <> SwyxWareRelated.ChannelState.Inactive.ToString And ReportData("Action") <> SwyxWareRelated.ChannelState.Terminated.ToString And ReportData("Action") <> GeneralEnums.AgentActionType.Pause.ToString And ReportData("Action") <> GeneralEnums.AgentActionType.Wrapup.ToString And ReportData("Action") <> GeneralEnums.AgentActionType.Logon.ToString Then
                        Dim TempSkillID As Integer = SkillAdminTasks.PrivateSkillID
                        ' A null or 0 SkillID falls back to SkillAdminTasks.PrivateSkillID. The
                        ' LanguageID below falls back to LanguageAdminTasks.PrivateLanguageID in
                        ' the same way.
                        If Not IsDBNull(ReportData("SkillID")) AndAlso CInt(ReportData("SkillID")) <> 0 Then TempSkillID = CInt(ReportData("SkillID"))
                        .Parameters("@SkillID").Value = TempSkillID

                        Dim TempLanguageID As Integer = LanguageAdminTasks.PrivateLanguageID
                        If Not IsDBNull(ReportData("LanguageID")) AndAlso CInt(ReportData("LanguageID")) <> 0 Then TempLanguageID = CInt(ReportData("LanguageID"))
                        .Parameters("@LanguageID").Value = TempLanguageID
                        ' The levels are not read from the row. Each row gets the lowest
                        ' qualification found in New.
                        .Parameters("@SkillLevel").Value = MinSkillQualification
                        .Parameters("@LanguageLevel").Value = MinLanguageQualification
                    Else
                        .Parameters("@SkillID").Value = 0
                        .Parameters("@SkillLevel").Value = 0
                        .Parameters("@LanguageID").Value = 0
                        .Parameters("@LanguageLevel").Value = 0
                    End If

                    .Parameters("@Action").Value = ReportData("Action")
                    .Parameters("@CallID").Value = ReportData("CallID")

                    .Parameters("@CalledExtension").Value = ReportData("CalledExtension")
                    .Parameters("@CalledName").Value = ReportData("CalledName")

                    .Parameters("@PBX").Value = BasePBX
                    .Parameters("@Start").Value = Start
                    .Parameters("@Stop").Value = [Stop]
                    ' Duration in seconds is taken from the two parameter values set just above.
                    ' For example, Start 10:02:30 and Stop 10:05:00 give 150.
                    .Parameters("@Duration").Value = (CDate(.Parameters("@Stop").Value) - CDate(.Parameters("@Start").Value)).TotalSeconds

                    .Parameters("@RequestedDuration").Value = ReportData("RequestedDuration")

                    .Parameters("@PauseReason").Value = ReportData("PauseReason")

                    .Parameters("@Activator").Value = ReportData("Activator")

                    .Parameters("@Mode").Value = ReportData("Mode")

                    .Parameters("@DisconnectByCaller").Value = ReportData("DisconnectByCaller")

                    .Parameters("@TargetName").Value = ReportData("TargetName")

                    .Parameters("@AgentName").Value = ReportData("AgentName")
                    .Parameters("@PickMode").Value = ReportData("PickMode")

                    .Parameters("@PauseIsBusyTime").Value = ReportData("PauseIsBusyTime")

                    .Parameters("@DisconnectReason").Value = ReportData("DisconnectReason")

                    .Parameters("@PickedBy").Value = ReportData("PickedBy")

                    ' Every agent row is written with the PhoneCall channel type and marked as not
                    ' manually created.
                    .Parameters("@ChannelType").Value = GeneralEnums.ChannelType.PhoneCall.ToString

                    .Parameters("@ManuallyCreated").Value = False

                    ' The shared command is attached to a new connection for each insert, and its
                    ' timeout is set again each time.
                    Using InsertConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                        InsertConnection.Open()
                        .Connection = InsertConnection
                        .CommandTimeOut = GlobalElements.SQLCommandTimeout


                        Try
                            .ExecuteNonQuery()
                            .Dispose()
                        Catch ex As Exception
                            ' A failed insert is logged, and the shared command with the current
                            ' row's values is passed to SQLBuilder.Run.
                            GlobalElements.StatisticsTrace.Error("SQL Statement (Insert) for AgentTrackingDetails queued. Reason ", ex)
                            Dim CMDBuilder As New SQLBuilder
                            CMDBuilder.Run(AgentTrackingInsertCommand)
                        End Try

                        InsertConnection.Close()
                    End Using
                End With
            Catch ex As Exception
                GlobalElements.ServerTrace.Error(ex)
            End Try

            ' The caller uses this value as the new Start for open rows.
            Return [Stop]
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Function


    ''' <summary>
    ''' Builds the ReportAgentTracking insert with one typed parameter per column. UpdateAgentReport
    ''' looks parameters up by name, so the names here must match the ones it sets, and a name
    ''' missing from this list throws there.
    ''' </summary>
    Private Function PrepareAgentTrackingInsertCommand() As SQLCommand

        Dim InsertCMD As New SQLCommand

        InsertCMD.CommandText = "INSERT into ReportAgentTracking (AgentID,SkillID,SkillLevel,LanguageID,LanguageLevel,Action,CallID,CalledExtension,CalledName,Start,Stop,Duration,RequestedDuration,PauseReason,Activator,Mode,DisconnectByCaller,TargetName,AgentName,PickMode,PauseIsBusyTime,DisconnectReason,PickedBy,EventStarted,PBX,ChannelType,ManuallyCreated) VALUES (@AgentID,@SkillID,@SkillLevel,@LanguageID,@LanguageLevel,@Action,@CallID,@CalledExtension,@CalledName,@Start,@Stop,@Duration,@RequestedDuration,@PauseReason,@Activator,@Mode,@DisconnectByCaller,@TargetName,@AgentName,@PickMode,@PauseIsBusyTime,@DisconnectReason,@PickedBy,@EventStarted,@PBX,@ChannelType,@ManuallyCreated)"
        InsertCMD.Parameters.Add("@AgentID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@SkillID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@SkillLevel", SqlDbType.Int)
        InsertCMD.Parameters.Add("@LanguageID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@LanguageLevel", SqlDbType.Int)
        InsertCMD.Parameters.Add("@Action", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@CallID", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@CalledExtension", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@CalledName", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@Start", SqlDbType.DateTime)
        InsertCMD.Parameters.Add("@Stop", SqlDbType.DateTime)
        InsertCMD.Parameters.Add("@Duration", SqlDbType.Float)
        InsertCMD.Parameters.Add("@RequestedDuration", SqlDbType.Int)
        InsertCMD.Parameters.Add("@PauseReason", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@Activator", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@Mode", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@DisconnectByCaller", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@TargetName", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@AgentName", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@PickMode", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@PauseIsBusyTime", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@DisconnectReason", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@PickedBy", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@EventStarted", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@PBX", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@ChannelType", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@ManuallyCreated", SqlDbType.Bit)


        Return InsertCMD
    End Function

    ''' <summary>
    ''' Deletes the AgentTracking rows listed in IDs. IDs is a comma-separated list such as "12,15"
    ''' that is placed directly into the IN clause; if the delete fails, the command goes to
    ''' SQLBuilder.Run.
    ''' </summary>
    Private Sub Delete_AgentRowByID(ByVal IDs As String)
        Try
            Dim DeleteCMD As New SqlClient.SqlCommand("Delete from AgentTracking where ID in (" & IDs & ")")
            DeleteCMD.CommandTimeout = GlobalElements.SQLCommandTimeout
            Using DeleteConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                DeleteConnection.Open()
                DeleteCMD.Connection = DeleteConnection
                Try
                    GlobalElements.StatisticsTrace.Verbose("Execute: ", DeleteCMD.CommandText)
                    DeleteCMD.ExecuteNonQuery()
                Catch ex As Exception
                    GlobalElements.StatisticsTrace.Error("SQL Statement (Delete,A) for AgentTracking queued. Reason ", ex)
                    Dim CMDBuilder As New SQLBuilder
                    CMDBuilder.Run(DeleteCMD)
                End Try


                DeleteConnection.Close()
            End Using
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Processes InboundCallTracking or OutboundCallTracking, as chosen by Inbound, one batch of
    ''' calls at a time. A batch reads every row of up to MaxSelectSize CallIDs, ordered by CallID,
    ''' and reports each row through UpdateInboundCallReport. It copies each call's caller fields
    ''' once to CallAttachedData and then deletes all rows of those calls. The method repeats while
    ''' a batch returns rows and the server is running.
    ''' </summary>
    Private Sub CallTrackingReportPrecalculate(ByVal Inbound As Boolean)
        Try

            ' Failed IDs are tracked separately for each table and each pass.
            CallTrackingFailedIDs = New List(Of Integer)
            Dim moreData As Boolean = False
            Dim TableName As String = String.Empty

            If Inbound = True Then
                TableName = "InboundCallTracking"
            Else
                TableName = "OutboundCallTracking"
            End If

            Do

                ' Maps each CallID in the batch to the actions already reported for it. The first
                ' row of an action within a call gets FirstOccurred True and later rows of that
                ' action get False. The keys are also the CallIDs that are deleted after the
                ' batch.
                Dim CallStatusPool As New Dictionary(Of String, List(Of String))
                Dim SQLString As String = String.Empty

                ' The inner query picks whole calls, so all rows of a selected CallID are read and
                ' deleted in the same batch.
                SQLString = "select  * from " & TableName & " where CallID in (select top(" & CStr(GlobalElements.MaxSelectSize) & ") callid from " & TableName & " group by CallID) order by callid"

                GlobalElements.ServerTrace.Info("Precalculator SQL: ", SQLString)

                Using Conn As New SqlConnection(GlobalElements.SQLConnectionString)
                    Conn.Open()
                    Dim SQLCommand As New SqlClient.SqlCommand(SQLString, Conn)
                    SQLCommand.CommandTimeout = GlobalElements.SQLCommandTimeout
                    Dim Reader As SqlDataReader = SQLCommand.ExecuteReader()
                    If Reader.HasRows Then
                        Dim lastCallID As String = String.Empty
                        Do While Reader.Read()
                            Try
                                ' Attached data is written once per call, taken from the call's
                                ' first row in this batch.
                                If Not CallStatusPool.ContainsKey(CStr(Reader("CallID"))) Then
                                    CallStatusPool.Add(CStr(Reader("CallID")), New List(Of String))
                                    InsertCallAttachedData(Reader)
                                End If

                                ' Rows whose ID failed earlier in this pass are deleted one by one
                                ' instead of being reported.
                                If Not CallTrackingFailedIDs.Contains(CInt(Reader("ID"))) Then
                                    ' Rows arrive grouped by CallID, so a change of CallID marks a
                                    ' call's first row. For one call with actions A, A, B, the
                                    ' rows are reported with FirstOccurred True, False and True.
                                    If lastCallID = CStr(Reader("Callid")) Then
                                        If CallStatusPool(CStr(Reader("CallID"))).Contains(CStr(Reader("Action"))) Then
                                            UpdateInboundCallReport(Reader, False, Inbound)
                                        Else
                                            CallStatusPool(CStr(Reader("CallID"))).Add(CStr(Reader("Action")))
                                            UpdateInboundCallReport(Reader, True, Inbound)
                                        End If
                                    Else
                                        lastCallID = CStr(Reader("Callid"))
                                        CallStatusPool(CStr(Reader("CallID"))).Add(CStr(Reader("Action")))
                                        UpdateInboundCallReport(Reader, True, Inbound)
                                    End If
                                Else
                                    Delete_RowByID(TableName, CInt(Reader("ID")))
                                End If
                            Catch ex As Exception
                                GlobalElements.StatisticsTrace.Info("No Starttime found in ", TableName, " Row", Environment.NewLine, ex)
                                ' Any exception on a row, whatever its cause, records the row's ID
                                ' and continues with the next row.
                                CallTrackingFailedIDs.Add(CInt(Reader("ID")))
                                Continue Do
                            End Try
                        Loop

                        ' Any batch that returned rows asks for another. The loop ends only on an
                        ' empty select, which depends on this batch's deletes having taken effect.
                        moreData = True
                    Else
                        moreData = False
                    End If

                    Conn.Close()
                    Conn.Dispose()
                End Using


                ' Joins every CallID of the batch with commas, for example "101,102", and removes
                ' those calls' rows in a single statement.
                If CallStatusPool.Count > 0 Then
                    Dim InboundRowsDeleteList As String = String.Empty

                    For Each cs In CallStatusPool.Keys
                        InboundRowsDeleteList &= cs & ","
                    Next
                    If InboundRowsDeleteList.Length > 0 Then
                        InboundRowsDeleteList = Mid(InboundRowsDeleteList, 1, InboundRowsDeleteList.Length - 1)
                    End If

                    Delete_RowByCallID(TableName, InboundRowsDeleteList)
                    CallStatusPool.Clear()
                End If

            Loop While moreData = True And Not GlobalElements.ServerStopped

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one row by ID from the named table. The table name and ID are concatenated into the
    ''' statement, and a failed delete goes to SQLBuilder.Run.
    ''' </summary>
    Private Sub Delete_RowByID(ByVal TableName As String, ByVal ID As Integer)
        Try
            Using DeleteConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                DeleteConnection.Open()
                Dim DeleteCMD As New SqlClient.SqlCommand("Delete from " & TableName & " where ID =  " & ID)
                DeleteCMD.CommandTimeout = GlobalElements.SQLCommandTimeout
                DeleteCMD.Connection = DeleteConnection
                Try
                    GlobalElements.StatisticsTrace.Verbose("Execute: ", DeleteCMD.CommandText)
                    DeleteCMD.ExecuteNonQuery()
                Catch ex As Exception
                    GlobalElements.StatisticsTrace.Error("SQL Statement (Delete) for ", TableName, " queued. Reason ", ex)
                    Dim CMDBuilder As New SQLBuilder
                    CMDBuilder.Run(DeleteCMD)
                End Try


                DeleteConnection.Close()
            End Using
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row of the named table whose CallID appears in the comma-separated list built
    ''' by CallTrackingReportPrecalculate.
    ''' </summary>
    Private Sub Delete_RowByCallID(ByVal TableName As String, ByVal IDs As String)
        Try
            Using DeleteConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                DeleteConnection.Open()
                Dim DeleteCMD As New SqlClient.SqlCommand("Delete from " & TableName & " where callID in (" & IDs & ")")
                DeleteCMD.CommandTimeout = GlobalElements.SQLCommandTimeout
                DeleteCMD.Connection = DeleteConnection
                Try
                    GlobalElements.StatisticsTrace.Verbose("Execute: ", DeleteCMD.CommandText)
                    DeleteCMD.ExecuteNonQuery()
                Catch ex As Exception
                    GlobalElements.StatisticsTrace.Error("SQL Statement (Delete) for ", TableName, " queued. Reason ", ex)
                    Dim CMDBuilder As New SQLBuilder
                    CMDBuilder.Run(DeleteCMD)
                End Try


                DeleteConnection.Close()
            End Using
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Cuts one call tracking row's span from StartTime to EndTime into five-minute slices aligned
    ''' by GetCleanDateTime. It inserts one ConversationTrackingDetails row per slice and returns
    ''' the end it used. A null EndTime is replaced by the current five-minute boundary. The method
    ''' handles inbound and outbound rows alike.
    ''' </summary>
    Private Function UpdateInboundCallReport(ByVal ReportData As SqlDataReader, ByVal FirstOccurred As Boolean, ByVal Inbound As Boolean) As DateTime
        Try
            Dim Start As DateTime = CDate(ReportData("StartTime"))
            Dim ReportEnd As DateTime
            ' The first slice begins at the boundary at or before StartTime, so StartTime always
            ' falls inside that first slice.
            Dim CleanStart As DateTime = GetCleanDateTime(Start)
            Dim CleanEnd As DateTime
            If IsDBNull(ReportData("EndTime")) Then
                ReportEnd = GetCleanDateTime(wellevex.ServerTime.Now)
            Else
                ReportEnd = CDate(ReportData("EndTime"))
            End If

            ' True only for the first slice of the row, and cleared after each pass through the
            ' loop.
            Dim EventStarted As Boolean = True

            ' Example: StartTime 10:03 and EndTime 10:12 give three slices. They are 10:03–10:05
            ' (120 s, EventStarted True), 10:05–10:10 (300 s) and 10:10–10:12 (120 s), 540 seconds
            ' in total.
            Do

                ' Each slice covers CleanStart up to five minutes later.
                CleanEnd = CleanStart.AddMinutes(5)
                Try
                    Try
                        Dim NewItemStart As DateTime = CleanStart

                        Dim InsertCMD As SQLCommand = ConversationTrackingDetailsInsertCommand
                        InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                        InsertCMD.Parameters("@CalledNumber").Value = ReportData("CalledNumber")
                        InsertCMD.Parameters("@CallerNumber").Value = ReportData("CallerNumber")
                        InsertCMD.Parameters("@AgentID").Value = ReportData("AgentID")
                        InsertCMD.Parameters("@Action").Value = ReportData("Action")
                        InsertCMD.Parameters("@PBX").Value = BasePBX

                        ' The slice begins at the later of StartTime and the slice boundary. Only
                        ' the first slice can begin after its boundary, because later slices start
                        ' before StartTime is passed.
                        If Start > NewItemStart And Start <= CleanEnd Then
                            InsertCMD.Parameters("@StartTime").Value = Start
                        End If

                        If Start > NewItemStart And Start > CleanEnd Then
                            ' A StartTime after the slice end means the slice holds none of the
                            ' interval, so nothing is inserted. Exit Try still runs the Finally
                            ' that moves on to the next slice.
                            Exit Try
                        End If

                        If Start <= NewItemStart And Start <= CleanEnd Then
                            InsertCMD.Parameters("@StartTime").Value = NewItemStart
                        End If

                        If Start <= NewItemStart And Start > CleanEnd Then
                            Exit Try
                        End If

                        If IsDBNull(ReportEnd) Then
                            InsertCMD.Parameters("@EndTime").Value = CleanEnd
                        Else
                            ' The slice ends at the earlier of EndTime and the slice end. An
                            ' EndTime of 10:12 in the slice 10:10–10:15 ends the slice at 10:12.
                            If ReportEnd > NewItemStart And ReportEnd <= CleanEnd Then
                                InsertCMD.Parameters("@EndTime").Value = ReportEnd
                            End If

                            If ReportEnd > NewItemStart And ReportEnd > CleanEnd Then
                                InsertCMD.Parameters("@EndTime").Value = CleanEnd
                            End If

                            ' An EndTime at or before the slice start leaves nothing to report for
                            ' this slice.
                            If ReportEnd <= NewItemStart And ReportEnd <= CleanEnd Then
                                'You wont get this data!
                                Exit Try
                            End If

                            If ReportEnd < NewItemStart And ReportEnd > CleanEnd Then
                                'You wont get this data!
                                Exit Try
                            End If
                        End If


                        ' Duration in seconds is computed from the two bounds chosen above.
                        InsertCMD.Parameters("@Duration").Value = (CDate(InsertCMD.Parameters("@EndTime").Value) - CDate(InsertCMD.Parameters("@StartTime").Value)).TotalSeconds

                        If Not IsDBNull(ReportData("SkillID")) AndAlso CInt(ReportData("SkillID")) <> 0 Then
                            InsertCMD.Parameters("@SkillID").Value = ReportData("SkillID")
                        Else
                            ' A null or 0 SkillID falls back to the lowest ID in the skill list.
                            ' The LanguageID below falls back to the lowest ID in the language
                            ' list.
                            InsertCMD.Parameters("@SkillID").Value = SkillAdminTasks.Get_Skill_List().Min(Function(S) S.ID)
                        End If

                        If Not IsDBNull(ReportData("LanguageID")) AndAlso CInt(ReportData("LanguageID")) <> 0 Then
                            InsertCMD.Parameters("@LanguageID").Value = ReportData("LanguageID")
                        Else
                            InsertCMD.Parameters("@LanguageID").Value = LanguageAdminTasks.Get_Language_List().Min(Function(L) L.ID)
                        End If
                        ' As with agent rows, the levels come from the lowest configured
                        ' qualifications, not from the row.
                        InsertCMD.Parameters("@SkillLevel").Value = MinSkillQualification
                        InsertCMD.Parameters("@LanguageLevel").Value = MinLanguageQualification

                        InsertCMD.Parameters("@CallerTitle").Value = ReportData("CallerTitle")
                        InsertCMD.Parameters("@CallerName").Value = ReportData("CallerName")
                        InsertCMD.Parameters("@CallerSureName").Value = ReportData("CallerSureName")
                        InsertCMD.Parameters("@CallerCompany").Value = ReportData("CallerCompany")
                        InsertCMD.Parameters("@CallerStreet").Value = ReportData("CallerStreet")
                        InsertCMD.Parameters("@CallerZIP").Value = ReportData("CallerZIP")
                        InsertCMD.Parameters("@CallerCity").Value = ReportData("CallerCity")
                        InsertCMD.Parameters("@CallerCountry").Value = ReportData("CallerCountry")
                        InsertCMD.Parameters("@CallerPhone").Value = ReportData("CallerPhone")

                        InsertCMD.Parameters("@VIPClass").Value = ReportData("VIPClass")
                        InsertCMD.Parameters("@PhoneClass").Value = ReportData("PhoneClass")
                        InsertCMD.Parameters("@connected").Value = ReportData("connected")
                        InsertCMD.Parameters("@TransferID1").Value = ReportData("TransferID1")
                        InsertCMD.Parameters("@TransferID2").Value = ReportData("TransferID2")
                        InsertCMD.Parameters("@TransferID3").Value = ReportData("TransferID3")
                        InsertCMD.Parameters("@TransferID4").Value = ReportData("TransferID4")
                        InsertCMD.Parameters("@PhoneCallStart").Value = ReportData("PhoneCallStart")
                        InsertCMD.Parameters("@Classification").Value = ReportData("Classification")
                        InsertCMD.Parameters("@TargetName").Value = ReportData("TargetName")
                        InsertCMD.Parameters("@DisconnectByCaller").Value = ReportData("DisconnectByCaller")
                        InsertCMD.Parameters("@AgentName").Value = ReportData("AgentName")

                        InsertCMD.Parameters("@PickMode").Value = ReportData("PickMode")
                        InsertCMD.Parameters("@GUID").Value = ReportData("GUID")

                        InsertCMD.Parameters("@DisconnectReason").Value = ReportData("DisconnectReason")
                        InsertCMD.Parameters("@Mode").Value = ReportData("Mode")
                        ' Marks whether this is the first slice of the row, so a report can count
                        ' each event once.
                        InsertCMD.Parameters("@EventStarted").Value = EventStarted
                        ' Passed in by the caller: True for the first row of this action within
                        ' the call.
                        InsertCMD.Parameters("@FirstOccurred").Value = FirstOccurred


                        Using InsertConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                            InsertConnection.Open()
                            InsertCMD.Connection = InsertConnection
                            InsertCMD.CommandTimeOut = GlobalElements.SQLCommandTimeout

                            Try
                                InsertCMD.ExecuteNonQuery()
                                InsertCMD.Dispose()
                            Catch ex As Exception
                                GlobalElements.StatisticsTrace.Error("SQL Statement (Insert) for ConversationTrackingDetails", " queued. Reason ", ex)
                                Dim CMDBuilder As New SQLBuilder
                                CMDBuilder.Run(InsertCMD)
                            End Try

                            InsertConnection.Close()
                        End Using

                    Catch ex As Exception
                        GlobalElements.ServerTrace.Error(ex)
                    End Try
                Finally
                    ' Runs even when a slice was skipped with Exit Try or its insert failed, so
                    ' each iteration moves forward by five minutes.
                    CleanStart = CleanEnd
                End Try

                ' The loop continues while the next slice starts before EndTime and EndTime is not
                ' on that boundary within a millisecond. In the 10:03–10:12 example, CleanStart
                ' 10:15 is past 10:12 and the loop stops. An EndTime of exactly 10:10 stops it
                ' after the 10:05–10:10 slice.
                EventStarted = False
            Loop While CleanStart < ReportEnd And Math.Abs((ReportEnd - CleanEnd).TotalMilliseconds) >= 1


            ' Returns the end that was used, either EndTime or the rounded current time.
            Return ReportEnd

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the ConversationTrackingDetails insert with one typed parameter per column.
    ''' UpdateInboundCallReport sets these parameters by name.
    ''' </summary>
    Private Function PrepareCallTrackingInsertCommand() As SQLCommand
        Dim InsertCMD As New SQLCommand

        InsertCMD.CommandText = "INSERT INTO ConversationTrackingDetails (CallID,LanguageID,LanguageLevel,CalledNumber,CallerNumber,AgentID,Action,StartTime,EndTime,Duration,SkillID,SkillLevel,CallerTitle,CallerName,CallerSureName,CallerCompany,CallerStreet,CallerZIP,CallerCity,CallerCountry,CallerPhone,VIPClass,PhoneClass,connected,TransferID1,TransferID2,TransferID3,TransferID4,PhoneCallStart,Classification,TargetName,DisconnectByCaller,AgentName,PickMode,GUID,DisconnectReason,Mode,EventStarted,FirstOccurred,PBX) VALUES (@CallID,@LanguageID,@LanguageLevel,@CalledNumber,@CallerNumber,@AgentID,@Action,@StartTime,@EndTime,@Duration,@SkillID,@SkillLevel,@CallerTitle,@CallerName,@CallerSureName,@CallerCompany,@CallerStreet,@CallerZIP,@CallerCity,@CallerCountry,@CallerPhone,@VIPClass,@PhoneClass,@connected,@TransferID1,@TransferID2,@TransferID3,@TransferID4,@PhoneCallStart,@Classification,@TargetName,@DisconnectByCaller,@AgentName,@PickMode,@GUID,@DisconnectReason,@Mode,@EventStarted,@FirstOccurred,@PBX)"
        InsertCMD.Parameters.Add("@CallID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@LanguageID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@LanguageLevel", SqlDbType.Int)
        InsertCMD.Parameters.Add("@CalledNumber", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerNumber", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@AgentID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@Action", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@StartTime", SqlDbType.DateTime)
        InsertCMD.Parameters.Add("@EndTime", SqlDbType.DateTime)
        InsertCMD.Parameters.Add("@Duration", SqlDbType.Float)
        InsertCMD.Parameters.Add("@SkillID", SqlDbType.Int)
        InsertCMD.Parameters.Add("@SkillLevel", SqlDbType.Int)
        InsertCMD.Parameters.Add("@CallerTitle", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerName", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerSureName", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerCompany", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerStreet", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerZIP", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerCity", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerCountry", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@CallerPhone", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@VIPClass", SqlDbType.Int)
        InsertCMD.Parameters.Add("@PhoneClass", SqlDbType.Int)
        InsertCMD.Parameters.Add("@connected", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@TransferID1", SqlDbType.Int)
        InsertCMD.Parameters.Add("@TransferID2", SqlDbType.Int)
        InsertCMD.Parameters.Add("@TransferID3", SqlDbType.Int)
        InsertCMD.Parameters.Add("@TransferID4", SqlDbType.Int)
        InsertCMD.Parameters.Add("@PhoneCallStart", SqlDbType.DateTime)
        InsertCMD.Parameters.Add("@Classification", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@TargetName", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@DisconnectByCaller", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@AgentName", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@PickMode", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@GUID", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@DisconnectReason", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@Mode", SqlDbType.VarChar)
        InsertCMD.Parameters.Add("@EventStarted", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@FirstOccurred", SqlDbType.Bit)
        InsertCMD.Parameters.Add("@PBX", SqlDbType.NVarChar)

        Return InsertCMD
    End Function


    ''' <summary>
    ''' Writes a call's caller fields to CallAttachedData as key/value rows, one row per column that
    ''' is not null, keyed by the column name. Each field has its own Try, so a failure on one field
    ''' is logged and the next field is still written. A fresh command is prepared for each field,
    ''' and ExecuteCallAttachedDataInsertCommand disposes it after a successful run.
    ''' </summary>
    Private Sub InsertCallAttachedData(ByVal ReportData As SqlDataReader)
        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CalledNumber")) Then

                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                ' GUID is copied only when the row has one.
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CalledNumber"
                InsertCMD.Parameters("@Value").Value = ReportData("CalledNumber")

                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try


        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()


            If Not IsDBNull(ReportData("CallerNumber")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerNumber"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerNumber")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()


            If Not IsDBNull(ReportData("CallerTitle")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerTitle"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerTitle")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()


            If Not IsDBNull(ReportData("CallerName")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerName"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerName")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()


            If Not IsDBNull(ReportData("CallerSureName")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerSureName"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerSureName")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CallerCompany")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerCompany"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerCompany")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CallerStreet")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerStreet"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerStreet")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CallerZIP")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerZIP"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerZIP")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()


            If Not IsDBNull(ReportData("CallerCity")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerCity"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerCity")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CallerCountry")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerCountry"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerCountry")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Try
            Dim InsertCMD As SQLCommand = PrepareCallAttachedDataInsertCommand()

            If Not IsDBNull(ReportData("CallerPhone")) Then
                InsertCMD.Parameters("@CallID").Value = ReportData("CallID")
                If Not IsDBNull(ReportData("GUID")) Then
                    InsertCMD.Parameters("@GUID").Value = ReportData("GUID")
                End If
                InsertCMD.Parameters("@Key").Value = "CallerPhone"
                InsertCMD.Parameters("@Value").Value = ReportData("CallerPhone")
                ExecuteCallAttachedDataInsertCommand(InsertCMD)
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a prepared insert on its own connection. On success the command is disposed. On failure
    ''' it is logged and handed to SQLBuilder.Run without being disposed.
    ''' </summary>
    Private Sub ExecuteCallAttachedDataInsertCommand(ByVal InsertCMD As SQLCommand)
        Try
            Using InsertConnection As New SqlConnection(GlobalElements.SQLConnectionString)
                InsertConnection.Open()

                InsertCMD.Connection = InsertConnection
                InsertCMD.CommandTimeOut = GlobalElements.SQLCommandTimeout

                Try
                    InsertCMD.ExecuteNonQuery()
                    InsertCMD.Dispose()
                Catch ex As Exception
                    GlobalElements.StatisticsTrace.Error("SQL Statement (Insert) for CallAttachedData queued. Reason ", ex)
                    Dim CMDBuilder As New SQLBuilder
                    CMDBuilder.Run(InsertCMD)
                End Try

                InsertConnection.Close()
            End Using
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the four-parameter CallAttachedData insert. Key is bracketed in the SQL because KEY
    ''' is a reserved word in T-SQL.
    ''' </summary>
    Private Function PrepareCallAttachedDataInsertCommand() As SQLCommand
        Dim InsertCMD As New SQLCommand

        InsertCMD.CommandText = "INSERT INTO CallAttachedData (CallID,GUID,[Key],Value) VALUES (@CallID,@GUID,@Key,@Value)"
        InsertCMD.Parameters.Add("@CallID", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@GUID", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@Key", SqlDbType.NVarChar)
        InsertCMD.Parameters.Add("@Value", SqlDbType.NVarChar)

        Return InsertCMD
    End Function


    ''' <summary>
    ''' Reads configuration first, then starts cleanup and the first pass on a background task, so
    ''' construction returns without waiting for any database work.
    ''' </summary>
    Public Sub New()
        ' Makes the timer one-shot. The handler starts it again at the end of each pass.
        UpdateTimer.AutoReset = False

        '-----------------------------------------------------------------------------
        ' Skill
        '-----------------------------------------------------------------------------
        If SkillQualificationAdminTasks.Get_SkillQualification_List.FirstOrDefault IsNot Nothing Then
            ' Takes the minimum of the Qualification values. The FirstOrDefault check keeps Min
            ' from running on an empty list and leaves 0 in that case.
            MinSkillQualification = SkillQualificationAdminTasks.Get_SkillQualification_List().Min(Function(Level) Level.Qualification)
        Else
            MinSkillQualification = 0
        End If

        '-----------------------------------------------------------------------------
        ' Language
        '-----------------------------------------------------------------------------
        If LanguageQualificationAdminTasks.Get_LanguageQualifications_List.FirstOrDefault IsNot Nothing Then
            MinLanguageQualification = LanguageQualificationAdminTasks.Get_LanguageQualifications_List.Min(Function(Level) Level.Qualification)
        Else
            MinLanguageQualification = 0
        End If

        If ServerDataAdminTasks.MCCServerData.PBXClusterMembers IsNot Nothing Then
            For Each Cluster In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                ' Takes the first non-null member with Offset 0 and stops looking there.
                If Cluster IsNot Nothing AndAlso Cluster.Offset = 0 Then
                    BasePBX = Cluster.PBXServer
                    Exit For
                End If
            Next
        Else
            GlobalElements.ServerTrace.Warning("No PBX cluster member configured.")
        End If


        ' Cleanup runs before the first pass, so incomplete rows left from before startup are
        ' deleted rather than reported. Calling UpdateTimer_Elapsed directly runs the first pass
        ' at once, and its Finally starts the timer for later passes.
        Task.Factory.StartNew(
            Sub()
                Try
                    CleanAgentTracking()
                    CleanCallTracking(True)
                    CleanCallTracking(False)
                    UpdateTimer_Elapsed(Nothing, Nothing)
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                End Try
            End Sub)

    End Sub

    ''' <summary>
    ''' Deletes agent rows that are still open or that lack Duration, a nonzero AgentID or an
    ''' AgentName. It runs once at startup, before any pass.
    ''' </summary>
    Private Sub CleanAgentTracking()

        Try
            Dim SQLString As String = String.Empty


            SQLString = "delete from agenttracking where stop is null or Duration is NULL or AgentID = 0 or AgentName is NULL or AgentName = ''"
            GlobalElements.ServerTrace.Info("Precalculator SQL: ", SQLString)

            Using Conn As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                Conn.Open()
                Dim cmd As New SqlClient.SqlCommand(SQLString, Conn)
                cmd.CommandTimeout = GlobalElements.SQLCommandTimeout
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes rows of the chosen call table that lack Duration or EndTime. It runs once at startup
    ''' for each direction.
    ''' </summary>
    Private Sub CleanCallTracking(ByVal Inbound As Boolean)

        Try
            Dim SQLString As String = String.Empty

            If Inbound = True Then
                SQLString = "Delete from InboundCalltracking where Duration is NULL or EndTime is NULL"
            Else
                SQLString = "Delete from OutboundCalltracking where Duration is NULL or EndTime is NULL"
            End If
            GlobalElements.ServerTrace.Info("Precalculator SQL: ", SQLString)

            Using Conn As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                Conn.Open()
                Dim cmd As New SqlClient.SqlCommand(SQLString, Conn)
                cmd.Parameters.Add("@EndTime", SqlDbType.DateTime)
                cmd.Parameters("@EndTime").Value = wellevex.ServerTime.Now
                cmd.CommandTimeout = GlobalElements.SQLCommandTimeout
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the agent pass, then inbound calls, then outbound calls, skipping each one once the
    ''' server has stopped. The Finally restarts the one-shot timer unless the server has stopped,
    ''' even after an exception, so the next run starts sixty seconds after this one finishes.
    ''' </summary>
    Private Sub UpdateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles UpdateTimer.Elapsed
        Try
            If Not GlobalElements.ServerStopped Then AgentReportPrecalculate()
            If Not GlobalElements.ServerStopped Then CallTrackingReportPrecalculate(True)
            If Not GlobalElements.ServerStopped Then CallTrackingReportPrecalculate(False)

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)

        Finally
            If Not GlobalElements.ServerStopped AndAlso UpdateTimer IsNot Nothing Then
                UpdateTimer.Start()
            End If

        End Try
    End Sub

    Private Sub ActivateTrackingIndices(ByVal TableName As String)
        Try
            Dim SQLString As String = String.Empty

            ' Rebuilds every index of the named table in one statement.
            SQLString = "ALTER INDEX ALL On " & TableName & " REBUILD"
            GlobalElements.ServerTrace.Info("Precalculator SQL: ", SQLString)

            Using Conn As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                Conn.Open()
                Dim cmd As New SqlClient.SqlCommand(SQLString, Conn)
                cmd.CommandTimeout = GlobalElements.SQLCommandTimeout
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Stops the timer when the object is finalized so it does not fire again. Any error while
    ''' stopping it is ignored.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If UpdateTimer IsNot Nothing Then
                UpdateTimer.Stop()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
        MyBase.Finalize()
    End Sub
End Class
