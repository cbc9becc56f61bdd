' Moves agent tracking rows from the OLDReportAgentTracking table into AgentTrackingDetails,
' deleting source rows once their data has been handed to writeAgentTrackingDetail.
' ConvertAgentTrackingData works through the agents one at a time. For each agent,
' updateAgentConversations first groups that agent's rows by CallID and writes the entries whose
' Action is a ChannelState name, and then a per-action pass merges whatever rows remain. Both
' passes build AgentTrackingEntry objects and pass them to writeAgentTrackingDetail, which turns
' each one into an SQLBuilder insert or, for a Logon with a duration, an update. Before writing,
' either pass waits up to 30 seconds on _waitForNextBunch when SQLBuilder.StatementCount is above
' 100; the builder's queue-length event and the start/stop methods release that wait.
' GlobalElements.ServerStopped is polled between batches so a shutdown ends the run early.
Imports System.Data.SqlClient
Imports System.Threading
Imports VellaTo

Public Class AgentTrackingStatementCreator

    Sub New(withBunches As Boolean)
        _withBunches = withBunches
    End Sub
    ''' <summary>
    ''' This is the only instance whose QueueLengthChanged event is handled here. The rows
    ''' themselves go through new SQLBuilder objects in writeAgentTrackingDetail, and the throttle
    ''' reads the type-level SQLBuilder.StatementCount, not this instance.
    ''' </summary>
    Private WithEvents _agentTrackingBuilder As SQLBuilder = New SQLBuilder("AgentTrackingDetails", SQLBuilder.SQLType.Insert)
    ''' <summary>
    ''' The event starts signalled, so the first WaitOne in either pass returns at once. As an
    ''' AutoResetEvent it then resets itself, and each Set releases exactly one wait, or lets the
    ''' next wait pass immediately if no thread is waiting yet.
    ''' </summary>
    Private _waitForNextBunch As New AutoResetEvent(True)
    Private _withBunches As Boolean
    ''' <summary>
    ''' Signals the throttle event exactly as startConvertAgentTrackingData does, so a conversion
    ''' blocked in WaitOne resumes at once. The loops only end early through
    ''' GlobalElements.ServerStopped.
    ''' </summary>
    Public Sub stopConvertAgentTrackingData()
        _waitForNextBunch.Set()
    End Sub
    ''' <summary>
    ''' Releases a pending throttle wait without waiting for its 30-second timeout. If no thread is
    ''' waiting, the next WaitOne passes straight through.
    ''' </summary>
    Public Sub startConvertAgentTrackingData()
        _waitForNextBunch.Set()
    End Sub
    ''' <summary>
    ''' Runs the whole migration on the calling thread. The agent and action lists are read once up
    ''' front, so rows added to OLDReportAgentTracking afterwards are only picked up by a later
    ''' call. For each agent, the call-based pass runs before the per-action pass.
    ''' </summary>
    Public Sub ConvertAgentTrackingData()
        'This process only read Agents and Actions from Table OLDReportAgentTracking for copy Data to ReportAgentTracking in new table AgentTrackingDetails
        Dim Agents As List(Of Long) = getAgentsFromOLDTrackingTable()
        ' Distinct actions across all agents. An agent with no rows for an action simply gets an
        ' empty reader for that query, and nothing is written or deleted.
        Dim Actions As List(Of String) = getActionsFromOLDTrackingTable()
        Dim actualConversation As AgentTrackingEntry = Nothing
        ' Holds the IDs of the rows read for the current action. They are deleted only after the
        ' last entry has been written, so an exception earlier leaves those rows in the old table
        ' for a later run.
        Dim AgentTrackingEntriedIds As New List(Of Integer)
        For Each agentid In Agents
            'First convert state machine
            updateAgentConversations(agentid)

            'Then convert the console actions
            'burn conversation such as transfer and so on
            For Each action In Actions
                ' updateAgentConversations deletes every ChannelState row it reads, so this loop only
                ' sees the other rows of this agent still left in OLDReportAgentTracking after it.
                Try
                    AgentTrackingEntriedIds.Clear()
                    actualConversation = Nothing
                    Using con As New SqlConnection(GlobalElements.SQLConnectionString)
                        con.Open()
                        ' Rows arrive in Start order, and the merge below depends on that order. A
                        ' row with EventStarted set opens a new entry, and each following row
                        ' without the flag is folded into the open entry.
                        Dim command As New SQLCommand("select * from OLDReportAgentTracking where AgentID = @AgentID and Action = @Action order by Start asc", con)
                        command.CommandTimeOut = 0
                        command.Parameters.AddWithValue("AgentID", agentid)
                        command.Parameters.AddWithValue("Action", action)
                        Dim result = command.Command.ExecuteReader
                        Do While result.Read
                            AgentTrackingEntriedIds.Add(getInteger(result("ID")))
                            Dim eventStarted = getBoolean(result("EventStarted"))
                            GeneralTrace.Trace.Verbose("EventStarted is: ", eventStarted)

                            ' Opens a new entry on an EventStarted row, or on the first row even
                            ' without the flag. The previous entry is written first. On the first
                            ' row it is Nothing, which PrepareAndWriteAgentTrackingDetail passes
                            ' on and writeAgentTrackingDetail ignores.
                            If eventStarted OrElse actualConversation Is Nothing Then
                                PrepareAndWriteAgentTrackingDetail(actualConversation)
                                ' With more than 100 pending statements, this waits until the
                                ' builder's queue-length event or a start/stop call signals, or
                                ' until 30 seconds pass. It waits only once and then continues
                                ' whatever the queue length is.
                                If SQLBuilder.StatementCount > 100 Then
                                    GlobalElements.StatisticsTrace.Info("Wait to sql queue calm down, AgentTrackingUpdater ", SQLBuilder.StatementCount)
                                    _waitForNextBunch.WaitOne(30000)

                                End If
                                ' Every entry of this pass is marked as a first occurrence. The
                                ' call-based pass instead decides this by comparing skill,
                                ' language and state.
                                actualConversation = New AgentTrackingEntry
                                With actualConversation
                                    .isFirstOccurrance = True
                                    .Action = getString(result("Action"))
                                    .Activator = getString(result("Activator"))
                                    .AgentID = getLong(result("AgentID"))
                                    .AgentName = getString(result("AgentName"))
                                    .ChannelType = getString(result("ChannelType"))
                                    .ConversationID = getString(result("CallID"))
                                    ' Mode wins when it is set. Otherwise Logon, Wrapup and Pause
                                    ' rows become Undefined and every other action becomes
                                    ' InboundCall, so ConversationType is never empty after this
                                    ' block.
                                    Dim mode = getString(result("Mode"))
                                    If Not String.IsNullOrEmpty(mode) Then
                                        .ConversationType = mode
                                    ElseIf .Action <> "Logon" AndAlso .Action <> "Wrapup" AndAlso .Action <> "Pause" Then
                                        .ConversationType = "InboundCall"
                                    Else
                                        .ConversationType = "Undefined"
                                    End If

                                    .DisconnectReason = getString(result("DisconnectReason"))
                                    .isDisconnectByCaller = getBoolean(result("DisconnectByCaller"))
                                    .isManuallyCreated = getBoolean(result("ManuallyCreated"))
                                    .isPauseBusyTime = getBoolean(result("PauseIsBusyTime"))
                                    .LanguageID = getInteger(result("LanguageID"))
                                    ' ConversationType is never empty here, so this replaces a
                                    ' zero LanguageID with the private language for every row
                                    ' whose type is not Undefined. For example, an InboundCall row
                                    ' with LanguageID 0 gets PrivateLanguageID, while a Pause row
                                    ' without a Mode keeps 0.
                                    If .LanguageID = 0 AndAlso Not String.IsNullOrEmpty(.ConversationType) AndAlso .ConversationType <> "Undefined" Then
                                        .LanguageID = LanguageAdminTasks.PrivateLanguageID
                                    End If
                                    .LanguageQualification = getInteger(result("LanguageLevel"))
                                    .PauseReason = getString(result("PauseReason"))
                                    .PBX = getString(result("PBX"))
                                    .PickedBy = getString(result("PickedBy"))
                                    .PickMode = getString(result("PickMode"))
                                    .Recipient = getString(result("CalledExtension"))
                                    .RecipientName = getString(result("CalledName"))
                                    .RequestedDuration = getInteger(result("RequestedDuration"))
                                    .SkillID = getInteger(result("SkillID"))
                                    ' Same rule as for the language: a zero SkillID becomes the
                                    ' private skill unless the type is Undefined.
                                    If .SkillID = 0 AndAlso Not String.IsNullOrEmpty(.ConversationType) AndAlso .ConversationType <> "Undefined" Then
                                        .SkillID = SkillAdminTasks.PrivateSkillID
                                    End If
                                    .SkillQualification = getInteger(result("SkillLevel"))
                                    ' Start and Stop are converted to UTC here, and the merge
                                    ' comparisons below convert the next rows the same way, so
                                    ' every time in an entry shares one basis.
                                    .StartTime = getDateTime(result("Start")).ToUniversalTime
                                    .EndTime = getDateTime(result("Stop")).ToUniversalTime
                                    .TargetName = getString(result("TargetName"))
                                End With
                            Else
                                ' Folds a continuation row into the open entry by widening its
                                ' span. An entry of 10:00–10:05 with a row of 10:03–10:09 becomes
                                ' 10:00–10:09, and a row starting before 10:00 would move
                                ' StartTime back as well.
                                If actualConversation IsNot Nothing Then
                                    If actualConversation.EndTime < getDateTime(result("Stop")).ToUniversalTime Then
                                        actualConversation.EndTime = getDateTime(result("Stop")).ToUniversalTime
                                    End If
                                    If actualConversation.StartTime > getDateTime(result("Start")).ToUniversalTime Then
                                        actualConversation.StartTime = getDateTime(result("Start")).ToUniversalTime
                                    End If
                                End If

                            End If
                        Loop
                    End Using
                    'burn last state_machine event  to table
                    PrepareAndWriteAgentTrackingDetail(actualConversation)
                    ' Cleared so that the next action starts with no open entry and writes nothing
                    ' left over from this one.
                    actualConversation = Nothing
                    If AgentTrackingEntriedIds.Count > 0 Then
                        ' Deletes the read IDs in batches of at most 100 per statement. With 150
                        ' IDs, the first For stops at index 99 (99 − (−1) = 100) and sets
                        ' last_index to 99. The second For runs 100..149 to completion and leaves
                        ' DeleteIndex at 150, which ends the Do loop. With exactly 100 IDs, the
                        ' second pass has an empty range, builds no list and runs no delete.
                        Dim DeleteIndex As Integer = 0
                        Dim last_index As Integer = -1
                        Do
                            Dim where As String = String.Empty
                            For DeleteIndex = last_index + 1 To AgentTrackingEntriedIds.Count - 1
                                where &= "'" & CStr(AgentTrackingEntriedIds(DeleteIndex)) & "',"
                                If DeleteIndex - last_index = 100 Then
                                    last_index = DeleteIndex
                                    Exit For
                                End If
                            Next
                            If where.Length > 0 Then
                                ' Drops the trailing comma left by the last ID, so "'7','9',"
                                ' becomes "'7','9'".
                                where = Mid(where, 1, where.Length - 1)
                                Using con As New SqlConnection(GlobalElements.SQLConnectionString)
                                    con.Open()
                                    ' The ID list is concatenated from the integers read above,
                                    ' each wrapped in quotes, instead of being passed as
                                    ' parameters.
                                    Dim command As New SQLCommand("delete from OLDReportAgentTracking where  ID in (" & where & ")", con)
                                    command.CommandTimeOut = 0
                                    GlobalElements.StatisticsTrace.Info(command.CommandText)
                                    command.Command.ExecuteNonQuery()
                                End Using
                            End If
                        Loop While DeleteIndex < AgentTrackingEntriedIds.Count
                    End If

                    ' Checked once per action, after its rows have been written and deleted. A
                    ' shutdown therefore leaves the remaining actions and agents in the old table.
                    If GlobalElements.ServerStopped Then
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' The exception is only logged, and the loop goes on with the next action.
                    ' Rows of the failed action that were not yet deleted stay in the old table.
                    GlobalElements.StatisticsTrace.Error(ex)


                End Try
            Next

        Next
    End Sub

    ''' <summary>
    ''' Writes an entry, but gives a Logon two calls on the same object: first with EndTime
    ''' collapsed to StartTime, then with the real EndTime restored. In writeAgentTrackingDetail, a
    ''' Logon is inserted only when Duration is 0 and updated otherwise. So, provided Duration is 0
    ''' for the collapsed span and non-zero for the real one, the pair inserts a Logon row and then
    ''' fills in its end and duration. Nothing is accepted here: Entry?.Action is then Nothing,
    ''' which does not equal "Logon", and the write ignores it.
    ''' </summary>
    Private Sub PrepareAndWriteAgentTrackingDetail(Entry As AgentTrackingEntry)

        If Entry?.Action = "Logon" Then
            'One entry for login (show logon) other within wrapup (show wrapup)
            Dim EndTime = Entry.EndTime
            Entry.EndTime = Entry.StartTime
            writeAgentTrackingDetail(Entry)
            ' Restored before the second call, so the caller's object is left with its real
            ' EndTime.
            Entry.EndTime = EndTime
            writeAgentTrackingDetail(Entry)
        Else
            writeAgentTrackingDetail(Entry)

        End If
    End Sub

    ''' <summary>
    ''' Groups an agent's rows by CallID, builds entries in start order, writes them and then
    ''' deletes the ChannelState rows read. A failing CallID is logged and skipped.
    ''' </summary>
    Private Sub updateAgentConversations(AgentID As Long)

        ' The CallID list is taken before any of this agent's rows are deleted, and each call is
        ' read, written and cleaned up on its own.
        For Each CallID As String In getCallIDFromOLDTrackingTable(AgentID)
            Try

                ' Entries for the whole call are collected before any is written. The per-action
                ' pass, by contrast, writes each entry as soon as the next one starts.
                Dim Entries As New List(Of AgentTrackingEntry)
                Dim AgentTrackingEntriedIds As New List(Of Integer)
                Using con As New SqlConnection(GlobalElements.SQLConnectionString)
                    con.Open()
                    Dim command As New SQLCommand("select * from OLDReportAgentTracking where AgentID = @AgentID and CallID = @CallID order by Start asc", con)
                    command.CommandTimeOut = 0
                    command.Parameters.AddWithValue("AgentID", AgentID)
                    command.Parameters.AddWithValue("CallID", CallID)
                    Dim result = command.Command.ExecuteReader
                    Dim currentEntry As AgentTrackingEntry = Nothing
                    Do While result.Read
                        ' Rows whose Action is not a ChannelState name are not written in this pass,
                        ' so they are kept for the per-action pass instead of being deleted below.
                        If [Enum].TryParse(Of SwyxWareRelated.ChannelState)(getString(result("Action")), Nothing) Then AgentTrackingEntriedIds.Add(getInteger(result("ID")))
                        ' This reduces to: EventStarted OrElse no current entry OrElse the Action
                        ' changed. A row continues the current entry only when it lacks
                        ' EventStarted and has the same Action. When currentEntry is Nothing, the
                        ' OrElse already holds, so .Action is never read on Nothing. Example: rows
                        ' "started A, A, B, A" give three entries A, B, A.
                        If Not (Not getBoolean(result("EventStarted")) AndAlso currentEntry IsNot Nothing) OrElse currentEntry.Action <> getString(result("Action")) Then
                            currentEntry = New AgentTrackingEntry
                            Entries.Add(currentEntry)
                            With currentEntry
                                .Action = getString(result("Action"))
                                .Activator = getString(result("Activator"))
                                .AgentID = getLong(result("AgentID"))
                                .AgentName = getString(result("AgentName"))
                                .ChannelType = getString(result("ChannelType"))
                                .ConversationID = getString(result("CallID"))
                                Dim mode = getString(result("Mode"))
                                If Not String.IsNullOrEmpty(mode) Then
                                    .ConversationType = mode
                                ElseIf .Action <> "Logon" AndAlso .Action <> "Wrapup" AndAlso .Action <> "Pause" Then
                                    .ConversationType = "InboundCall"
                                Else
                                    .ConversationType = "Undefined"
                                End If

                                .DisconnectReason = getString(result("DisconnectReason"))
                                .EndTime = getDateTime(result("Stop")).ToUniversalTime
                                .isDisconnectByCaller = getBoolean(result("DisconnectByCaller"))
                                .isManuallyCreated = getBoolean(result("ManuallyCreated"))
                                .isPauseBusyTime = getBoolean(result("PauseIsBusyTime"))
                                .LanguageID = getInteger(result("LanguageID"))
                                If .LanguageID = 0 AndAlso Not String.IsNullOrEmpty(.ConversationType) AndAlso .ConversationType <> "Undefined" Then
                                    .LanguageID = LanguageAdminTasks.PrivateLanguageID
                                End If
                                .LanguageQualification = getInteger(result("LanguageLevel"))
                                .PauseReason = getString(result("PauseReason"))
                                .PBX = getString(result("PBX"))
                                .PickedBy = getString(result("PickedBy"))
                                .PickMode = getString(result("PickMode"))
                                .Recipient = getString(result("CalledExtension"))
                                .RecipientName = getString(result("CalledName"))
                                .RequestedDuration = getInteger(result("RequestedDuration"))
                                .SkillID = getInteger(result("SkillID"))
                                If .SkillID = 0 AndAlso Not String.IsNullOrEmpty(.ConversationType) AndAlso .ConversationType <> "Undefined" Then
                                    .SkillID = SkillAdminTasks.PrivateSkillID
                                End If
                                .SkillQualification = getInteger(result("SkillLevel"))
                                .StartTime = getDateTime(result("Start")).ToUniversalTime
                                .TargetName = getString(result("TargetName"))
                            End With
                        Else
                            ' Same widening of the time span as in the per-action pass: a later
                            ' Stop extends EndTime and an earlier Start moves StartTime back.
                            If currentEntry IsNot Nothing Then
                                If currentEntry.EndTime < getDateTime(result("Stop")).ToUniversalTime Then
                                    currentEntry.EndTime = getDateTime(result("Stop")).ToUniversalTime
                                End If
                                If currentEntry.StartTime > getDateTime(result("Start")).ToUniversalTime Then
                                    currentEntry.StartTime = getDateTime(result("Start")).ToUniversalTime
                                End If
                            End If

                        End If
                    Loop
                End Using

                ' Records the skill, language and state combinations already written for this
                ' CallID. The list is recreated for each call, so first-occurrence marking starts
                ' over with every call.
                Dim SkillLanguageChanneStateList As New List(Of SkillLanguageChannelStateElement)
                For Each currentEntry In Entries
                    If currentEntry IsNot Nothing Then
                        Dim NewActionStated As SwyxWareRelated.ChannelState = Nothing
                        ' Only entries whose Action parses as a ChannelState are written. Other
                        ' entries are dropped here, and their rows, which are not in the delete
                        ' list, are handled later by the per-action pass.
                        If [Enum].TryParse(currentEntry.Action, NewActionStated) Then
                            Dim newContainerElement As New SkillLanguageChannelStateElement With {.LanguageID = currentEntry.LanguageID,
                                                                                                  .SkillID = currentEntry.SkillID,
                                                                                                  .State = NewActionStated}
                            ' Contains depends on the equality of
                            ' SkillLanguageChannelStateElement. Inside a real call, a repeated
                            ' combination is marked as not first. When CallID is "0" or empty,
                            ' repeats also stay first. Example: in call X, two entries with skill
                            ' 5, language 2 and the same state give True then False, while with
                            ' CallID "0" both give True.
                            If SkillLanguageChanneStateList.Contains(newContainerElement) Then
                                If CallID <> "0" AndAlso Not String.IsNullOrEmpty(CallID) Then
                                    currentEntry.isFirstOccurrance = False
                                Else
                                    'activity or wrapup without any calls, both actions getting isFirstOccurance = True
                                    currentEntry.isFirstOccurrance = True
                                End If
                            Else
                                currentEntry.isFirstOccurrance = True
                                SkillLanguageChanneStateList.Add(newContainerElement)
                            End If

                            ' Same throttle as in the per-action pass, checked before each written
                            ' entry.
                            If SQLBuilder.StatementCount > 100 Then
                                GlobalElements.StatisticsTrace.Info("Wait to sql queue calm down, AgentTrackingUpdater ", SQLBuilder.StatementCount)
                                _waitForNextBunch.WaitOne(30000)

                            End If
                            writeAgentTrackingDetail(currentEntry)
                        End If
                    End If

                Next

                ' Same batched delete as in ConvertAgentTrackingData, limited to the ChannelState
                ' rows collected above. It runs only after every entry of this call has been
                ' written, so an exception before this point keeps all of the call's rows.
                If AgentTrackingEntriedIds.Count > 0 Then
                    Dim DeleteIndex As Integer = 0
                    Dim last_index As Integer = -1
                    Do
                        Dim where As String = String.Empty
                        For DeleteIndex = last_index + 1 To AgentTrackingEntriedIds.Count - 1
                            where &= "'" & CStr(AgentTrackingEntriedIds(DeleteIndex)) & "',"
                            If DeleteIndex - last_index = 100 Then
                                last_index = DeleteIndex
                                Exit For
                            End If
                        Next
                        If where.Length > 0 Then
                            where = Mid(where, 1, where.Length - 1)
                            Using con As New SqlConnection(GlobalElements.SQLConnectionString)
                                con.Open()
                                Dim command As New SQLCommand("delete from OLDReportAgentTracking where  ID in (" & where & ")", con)
                                command.CommandTimeOut = 0
                                GlobalElements.StatisticsTrace.Info(command.CommandText)
                                command.Command.ExecuteNonQuery()
                            End Using
                        End If
                    Loop While DeleteIndex < AgentTrackingEntriedIds.Count
                End If

                ' Leaving the CallID loop returns to ConvertAgentTrackingData, which continues
                ' into the per-action pass for this agent. That pass checks ServerStopped again
                ' only after it has processed an action.
                If GlobalElements.ServerStopped Then
                    Exit For
                End If
            Catch ex As Exception
                ' The exception is logged and the next CallID follows. Rows of the failed call
                ' that were not deleted remain in the old table.
                GlobalElements.StatisticsTrace.Error(ex)


            End Try
        Next


    End Sub
    ''' <summary>
    ''' Public entry point that turns one entry into an insert or an update on AgentTrackingDetails.
    ''' Nothing, Inactive and Terminated entries produce no statement. Booleans are stored as 1 or
    ''' 0. isActivity, isWrapup and isIdle are 1 exactly when the matching duration is non-zero.
    ''' </summary>
    Public Sub writeAgentTrackingDetail(Entry As AgentTrackingEntry)


        GeneralTrace.Trace.Verbose("Entry is:", Entry)
        If Entry IsNot Nothing Then
            If Entry.Action <> "Inactive" AndAlso Entry.Action <> "Terminated" Then
                ' This parses as Action <> Logon OrElse (Logon AndAlso Duration = 0), because
                ' AndAlso binds tighter than OrElse. Every non-Logon entry and every zero-duration
                ' Logon is inserted, and a Logon with a duration goes to the update branch.
                If Entry.Action <> "Logon" OrElse Entry.Action = "Logon" AndAlso Entry.Duration = 0 Then
                    Dim statement As New SQLBuilder("AgentTrackingDetails", SQLBuilder.SQLType.Insert)
                    statement.Add("Action", Entry.Action)
                    statement.Add("isLogon", If(Entry.Action = "Logon", 1, 0))
                    statement.Add("Activator", Entry.Activator)
                    statement.Add("AgentID", Entry.AgentID)
                    statement.Add("AgentName", Entry.AgentName)
                    statement.Add("ChannelType", Entry.ChannelType)
                    statement.Add("ConversationID", Entry.ConversationID)
                    statement.Add("ConversationType", Entry.ConversationType)
                    statement.Add("DisconnectReason", Entry.DisconnectReason)
                    statement.Add("Duration", Entry.Duration)
                    statement.Add("EndTime", Entry.EndTime)
                    statement.Add("isDisconnectByCaller", If(Entry.isDisconnectByCaller, 1, 0))
                    statement.Add("isPauseBusyTime", If(Entry.isPauseBusyTime, 1, 0))
                    statement.Add("LanguageID", Entry.LanguageID)
                    statement.Add("LanguageQualification", Entry.LanguageQualification)
                    statement.Add("isManuallyCreated", If(Entry.isManuallyCreated, 1, 0))
                    statement.Add("PauseReason", Entry.PauseReason)
                    statement.Add("PBX", Entry.PBX)
                    statement.Add("PickMode", Entry.PickMode)
                    statement.Add("Recipient", Entry.Recipient)
                    statement.Add("RecipientName", Entry.RecipientName)
                    statement.Add("RequestedDuration", Entry.RequestedDuration)
                    statement.Add("SkillID", Entry.SkillID)
                    statement.Add("SkillQualification", Entry.SkillQualification)
                    statement.Add("StartTime", Entry.StartTime)
                    statement.Add("TargetName", Entry.TargetName)
                    statement.Add("isFirstOccurrance", If(Entry.isFirstOccurrance, 1, 0))
                    statement.Add("ActvityDuration", Entry.ActvityDuration)
                    statement.Add("isActivity", If(Entry.ActvityDuration = 0, 0, 1))
                    statement.Add("ConnectedConversationDuration", Entry.ConnectedConversationDuration)
                    statement.Add("CorrectedConversationDuration", Entry.CorrectedConversationDuration)
                    statement.Add("HandledConversationDuration", Entry.HandledConversationTime)
                    statement.Add("isConnectedConversation", If(Entry.isConnectedConversation, 1, 0))
                    statement.Add("isCorrectedConversation", If(Entry.isCorrectedConversation, 1, 0))
                    statement.Add("isHandledConversation", If(Entry.isHandledConversation, 1, 0))
                    statement.Add("isOnHoldConversation", If(Entry.isOnHoldConversation, 1, 0))
                    statement.Add("isPresentedConversation", If(Entry.isPresentedConversation, 1, 0))
                    statement.Add("isReviewedConversation", If(Entry.isReviewedConversation, 1, 0))
                    ' PickMode is compared as text with the enum member names. Since it can equal
                    ' only one of them, at most one of isPBXPick, isPBXPush and isQuickPick is 1,
                    ' and isQuickPick corresponds to MyCCPick.
                    statement.Add("isPBXPick", If(Entry.PickMode = GeneralEnums.PickMode.PBXPick.ToString, 1, 0))
                    statement.Add("isPBXPush", If(Entry.PickMode = GeneralEnums.PickMode.PBXPush.ToString, 1, 0))
                    statement.Add("isQuickPick", If(Entry.PickMode = GeneralEnums.PickMode.MyCCPick.ToString, 1, 0))
                    statement.Add("isTransferredConversation", If(Entry.isTransferredConversation, 1, 0))
                    statement.Add("OnHoldDuration", Entry.OnHoldDuration)
                    statement.Add("PresentingDuration", Entry.PresentingDuration)
                    statement.Add("ReviewedConversationDuration", Entry.ReviewedConversationDuration)
                    statement.Add("TransferredDuration", Entry.TransferredDuration)
                    statement.Add("WrapupDuration", Entry.WrapupDuration)
                    statement.Add("isWrapup", If(Entry.WrapupDuration = 0, 0, 1))
                    statement.Add("isSupervisor", If(Entry.isSupervisor, 1, 0))
                    statement.Add("IdleDuration", Entry.IdleDuration)
                    statement.Add("isIdle", If(Entry.IdleDuration = 0, 0, 1))
                    statement.Run()

                Else
                    ' Completes an earlier zero-duration Logon row by copying the end time,
                    ' duration, conversation, skill and language fields onto it. The where clause
                    ' matches every Logon row of this agent whose Duration is still 0, not only
                    ' the one just inserted.
                    Dim statement As New SQLBuilder("AgentTrackingDetails", SQLBuilder.SQLType.Update)
                    statement.Add("EndTime", Entry.EndTime)
                    statement.Add("Duration", Entry.Duration)
                    statement.Add("TargetName", Entry.TargetName)
                    statement.Add("ConversationID", Entry.ConversationID)
                    statement.Add("ConversationType", Entry.ConversationType)
                    statement.Add("Activator", Entry.Activator)
                    statement.Add("SkillID", Entry.SkillID)
                    statement.Add("LanguageID", Entry.LanguageID)
                    statement.AddWhere("AgentID", Entry.AgentID, SQLBuilder.SQLLogic.SQL_AND)
                    statement.AddWhere("Action", Entry.Action, SQLBuilder.SQLLogic.SQL_AND)
                    statement.AddWhere("Duration", 0, SQLBuilder.SQLLogic.SQL_AND)
                    statement.Run()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the distinct agents in the old table at the time of the call. The function name
    ''' holds the list that is returned, and the reader is consumed inside the Using block.
    ''' </summary>
    Private Function getAgentsFromOLDTrackingTable() As List(Of Long)
        getAgentsFromOLDTrackingTable = New List(Of Long)
        Using con As New SqlConnection(GlobalElements.SQLConnectionString)
            Dim sw As New Stopwatch
            con.Open()
            Dim command As New SQLCommand("select distinct(AgentID) from OLDReportAgentTracking ", con)
            command.CommandTimeOut = 0
            Dim reader As SqlDataReader = command.Command.ExecuteReader

            Do While reader.Read
                getAgentsFromOLDTrackingTable.Add(getLong(reader("AgentID")))
            Loop
        End Using
    End Function

    ''' <summary>
    ''' Distinct Action values over all agents. The list is read once per run and then queried
    ''' separately for each agent.
    ''' </summary>
    Private Function getActionsFromOLDTrackingTable() As List(Of String)
        getActionsFromOLDTrackingTable = New List(Of String)

        Using con As New SqlConnection(GlobalElements.SQLConnectionString)
            Dim sw As New Stopwatch
            con.Open()
            Dim command As New SQLCommand("select distinct(Action) from OLDReportAgentTracking ", con)
            command.CommandTimeOut = 0
            Dim reader As SqlDataReader = command.Command.ExecuteReader

            Do While reader.Read
                getActionsFromOLDTrackingTable.Add(getString(reader("Action")))
            Loop
        End Using



    End Function

    ''' <summary>
    ''' Distinct CallIDs of one agent, used as the grouping key in updateAgentConversations.
    ''' </summary>
    Private Function getCallIDFromOLDTrackingTable(AgentID As Long) As List(Of String)
        getCallIDFromOLDTrackingTable = New List(Of String)

        Using con As New SqlConnection(GlobalElements.SQLConnectionString)
            Dim sw As New Stopwatch
            con.Open()
            Dim command As New SQLCommand("select distinct(CallID) from OLDReportAgentTracking where AgentID=@AgentID", con)
            command.CommandTimeOut = 0
            command.Parameters.AddWithValue("AgentID", AgentID)
            Dim reader As SqlDataReader = command.Command.ExecuteReader

            Do While reader.Read
                getCallIDFromOLDTrackingTable.Add(getString(reader("CallID")))
            Loop
        End Using
    End Function

    ''' <summary>
    ''' When _agentTrackingBuilder reports a queue length below 100, this signals the throttle event
    ''' so a WaitOne in either pass can return before its 30-second timeout. At 100 or more it does
    ''' nothing, and a waiting pass resumes only at the timeout.
    ''' </summary>
    Private Sub AgentTrackingBuilder_QueueLengthChanged(sender As Object, e As Integer) Handles _agentTrackingBuilder.QueueLengthChanged

        If e < 100 Then
            _waitForNextBunch.Set()
        End If

    End Sub
End Class
