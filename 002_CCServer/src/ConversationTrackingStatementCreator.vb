' Moves rows of the OLDContactTracking table into ConversationTrackingDetails and
' ConversationTrackingStatistics rows, batch by batch.
' ConvertContactTrackingToConversationTracking fills missing GUIDs first. It then repeatedly takes
' the GUIDs of up to 10000 old rows, reads each GUID's rows in time order, merges them into
' entries and passes them to WriteToConversationTrackingDetails. That method inserts one detail
' row per entry and hands the completed entries on to be folded into statistics records, each
' written by WriteConversationTrackingStatisticsEntry. The handled GUIDs' old rows are deleted
' after each batch, so the next select sees new rows. With bunches enabled, inserts pause on a
' shared AutoResetEvent while SQLBuilder's statement count exceeds 100.
Imports System.Data.SqlClient
Imports System.Threading
Imports wellevex
Imports VellaTo
Imports VellaTo.GeneralEnums

''' <summary>Class <c>ConversationTrackingStatementCreator</c>, use it to convert legacy ContactTracking to ConversationTracking and ConversationStatistics</summary>
Public Class ConversationTrackingStatementCreator

    ''' <summary>
    ''' Declared WithEvents so that ConversationTrackingBuilder_QueueLengthChanged receives this
    ''' builder's QueueLengthChanged notifications. No statement is built with this instance; it
    ''' exists only to connect the throttle to the queue length.
    ''' </summary>
    Private WithEvents _sqlBuilderForEvent As New SQLBuilder
    ''' <summary>
    ''' The event is created signalled, so the first throttle wait returns at once. Each Set
    ''' releases one waiter and the event then resets by itself. A Set that arrives while nobody
    ''' waits stays pending and lets the next wait pass immediately.
    ''' </summary>
    Private _waitForNextBunch As New AutoResetEvent(True)
    ''' <summary>
    ''' Fixed at construction. When False, the two insert methods never wait on _waitForNextBunch,
    ''' however long SQLBuilder's statement queue grows.
    ''' </summary>
    Private _withBunches As Boolean

    Public Sub New(withBunches As Boolean)
        _withBunches = withBunches
    End Sub

    ''' <summary>
    ''' Only signals the throttle event. A writer waiting for the queue to shrink resumes at once.
    ''' No flag is changed, so a running conversion loop carries on until ServerStopped or an empty
    ''' GUID ends it.
    ''' </summary>
    Public Sub StopConvertContactTrackingToConversationTracking()
        _waitForNextBunch.Set()
    End Sub

    ''' <summary>
    ''' Does exactly what the stop method does: it signals the event so that a pending or next
    ''' throttle wait returns immediately. It does not start
    ''' ConvertContactTrackingToConversationTracking itself.
    ''' </summary>
    Public Sub StartConvertContactTrackingToConversationTracking()
        _waitForNextBunch.Set()
    End Sub

    ''' <summary>
    ''' Copies callid into GUID wherever GUID is null or empty, because rows are later selected,
    ''' grouped and deleted only by GUID. Without this step such rows would never be converted or
    ''' removed. An error is logged and swallowed, and the conversion then proceeds with the rows
    ''' that already had a GUID.
    ''' </summary>
    Private Sub PrepareEmptyGUIDRows()
        Try
            Using objConne As New SqlConnection(SQLConnectionString)
                objConne.Open()
                Using objCmd As New SQLCommand("update OLDContactTracking set GUID = callid where guid is null or guid = ''", objConne) With {.CommandTimeOut = 0}
                    objCmd.Command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads at most 10000 rows, not 10000 GUIDs, and keeps each GUID once. For example, 10000 rows
    ''' belonging to 2500 GUIDs with four rows each yield 2500 entries. The select has no ORDER BY,
    ''' so the server decides which rows come first. On a database error the error is logged and the
    ''' GUIDs collected so far are returned, which may be an empty list.
    ''' </summary>
    Private Function GetUniqueGUIDs() As List(Of String)
        Dim GUIDs As New List(Of String)

        Try
            Using objConne As New SqlClient.SqlConnection(SQLConnectionString)
                objConne.Open()
                Using objCmd As New SQLCommand("select top(10000) guid from OLDContactTracking where guid is not null and guid <> ''", objConne) With {.CommandTimeOut = 0}
                    Dim dRead As SqlClient.SqlDataReader = objCmd.Command.ExecuteReader

                    While dRead.Read
                        ' The duplicate check is a linear search of the list, so a batch of n rows
                        ' costs up to n squared comparisons. Insertion order of first appearance
                        ' is preserved.
                        If Not GUIDs.Contains(CStr(dRead("GUID"))) Then
                            GUIDs.Add(CStr(dRead("guid")))
                        End If
                    End While
                End Using
            End Using
        Catch ex As Exception
            StatisticsTrace.Error(ex)
        End Try

        Return GUIDs
    End Function

    ''' <summary>
    ''' Runs until the table yields no rows, ServerStopped is set, or a batch delete fails. Each
    ''' pass converts one batch of GUIDs and then deletes their old rows. Every GUID is read in full
    ''' by its own query, even when only part of its rows fell within the 10000-row batch, so no
    ''' conversation is split across passes.
    ''' </summary>
    Public Sub ConvertContactTrackingToConversationTracking()


        Try
            ' Runs once before the loop, so rows that receive a GUID here are visible to the first
            ' GetUniqueGUIDs call.
            PrepareEmptyGUIDRows()

            Do
                Dim stopper As Stopwatch = New Stopwatch
                Dim ContentFound As Boolean = False
                ' ContentFound starts False for each pass. An empty batch therefore skips the GUID
                ' loop and ends the Do loop at the bottom check.
                Dim UniqueGUIDs As List(Of String) = GetUniqueGUIDs()
                Dim HandledGUIDs As New List(Of String)

                For Each GUID As String In UniqueGUIDs
                    ' Recorded before the GUID is processed. Its rows are therefore deleted with
                    ' the batch even when its conversion throws and the exception is only logged.
                    HandledGUIDs.Add(GUID)
                    Try
                        ContentFound = False
                        Using ObjConnec As New SqlClient.SqlConnection(SQLConnectionString)
                            stopper.Restart()
                            ObjConnec.Open()
                            ' The ordering by StartTime, then EndTime, puts event-start rows in
                            ' time order, and the grouping below relies on that order. Skill and
                            ' language only break ties between rows with equal times.
                            Using objCmd As New SQLCommand("select * from OLDContactTracking where guid = @guid order by StartTime asc, EndTime asc, skillid, languageid ", ObjConnec) With {.CommandTimeOut = 0}
                                objCmd.Parameters.AddWithValue("GUID", GUID)
                                Dim dRead As SqlClient.SqlDataReader = objCmd.Command.ExecuteReader

                                ' These values are declared inside the per-GUID block, so each
                                ' GUID starts from -1 skill and language IDs, an empty action and
                                ' all flags False. They describe the whole GUID, not a single
                                ' entry, and every detail row of the GUID receives the same flag
                                ' values.
                                Dim SkillID As Integer = -1
                                Dim LanguageID As Integer = -1
                                Dim Action As String = String.Empty
                                Dim isAbandoned As Boolean = False
                                Dim isConnected As Boolean = False
                                Dim isDisconnectedByCaller As Boolean = False
                                Dim isManuallyCreated As Boolean = False
                                Dim isRejected As Boolean = False
                                Dim hasAnnouncement As Boolean = False
                                Dim hasVoicemail As Boolean = False
                                Dim isParked As Boolean = False
                                Dim isWaitForInformation As Boolean = False
                                ' Collects the merged entries of one GUID. cte always points at
                                ' the entry that continuation rows are merged into.
                                Dim entries As New List(Of ConversationTrackingDatabaseEntry)
                                Dim cte As ConversationTrackingDatabaseEntry = Nothing

                                isManuallyCreated = False
                                isDisconnectedByCaller = False
                                isAbandoned = False
                                isConnected = False
                                isRejected = False
                                hasVoicemail = False
                                hasAnnouncement = False
                                isWaitForInformation = False
                                isParked = False

                                While dRead.Read
                                    ContentFound = True


                                    ' This flag groups rows into entries: an event-start row
                                    ' opens a new entry, and each following row only widens
                                    ' its time range and adds flags. A GUID's first row opens
                                    ' the first entry even when it is not an event start.
                                    If getBoolean(dRead("EventStarted")) OrElse cte Is Nothing Then
                                        ' The new entry is built from the current row, and its
                                        ' three times are converted with ToUniversalTime. That
                                        ' conversion treats Local and Unspecified values as local
                                        ' time, while values already marked Utc stay as they are.
                                        cte = New ConversationTrackingDatabaseEntry(dRead)
                                        cte.ConversationStartTime = cte.ConversationStartTime.ToUniversalTime
                                        cte.StartTime = cte.StartTime.ToUniversalTime
                                        cte.EndTime = cte.EndTime.ToUniversalTime

                                        ' Clamps a reversed range to zero length at its start. For
                                        ' example, start 10:05 and end 10:00 become 10:05 to
                                        ' 10:05.
                                        If cte.EndTime < cte.StartTime Then
                                            cte.EndTime = cte.StartTime
                                        End If

                                        ' Assigning to the For Each variable does not change the
                                        ' iteration, and HandledGUIDs already holds the selected
                                        ' value. These copies feed the trace and the Select Case
                                        ' below. Action keeps the opening row's action for all
                                        ' following rows of the entry.
                                        GUID = cte.GUID
                                        Action = cte.Action
                                        SkillID = cte.SkillID
                                        LanguageID = cte.LanguageID

                                        StatisticsTrace.Verbose("Rearrange Conversation ", GUID, " for action ", Action, ", in skill/language", SkillID, "/", LanguageID)
                                        entries.Add(cte)
                                    Else
                                        ' A continuation row can only widen the entry, never
                                        ' shrink it. It takes a later end or an earlier start. For
                                        ' example, an entry from 10:00 to 10:02 and a row from
                                        ' 10:01 to 10:04 give 10:00 to 10:04. The row's other
                                        ' columns are not merged here.
                                        If cte.EndTime < getDateTime(dRead("EndTime")).ToUniversalTime Then
                                            cte.EndTime = getDateTime(dRead("EndTime")).ToUniversalTime
                                        End If

                                        If cte.StartTime > getDateTime(dRead("StartTime")).ToUniversalTime Then
                                            cte.StartTime = getDateTime(dRead("StartTime")).ToUniversalTime
                                        End If
                                    End If

                                    ' Each row sets at most one pick-mode flag, the first branch
                                    ' whose enum member name equals the row's PickMode text. An
                                    ' entry can still collect several flags across its rows, and a
                                    ' flag once set is never cleared.
                                    If getString(dRead("PickMode")) = PickMode.AgentDispatch.ToString Then
                                        cte.isAgentDispatch = True
                                    ElseIf getString(dRead("PickMode")) = PickMode.ManagerDispatch.ToString Then
                                        cte.isManagerDispatch = True
                                    ElseIf getString(dRead("PickMode")) = PickMode.MyCCPick.ToString Then
                                        cte.isMyCCPick = True
                                    ElseIf getString(dRead("PickMode")) = PickMode.PBXPick.ToString Then
                                        cte.isPBXPick = True
                                    ElseIf getString(dRead("PickMode")) = PickMode.PBXPush.ToString Then
                                        cte.isPBXPush = True
                                    End If

                                    ' This tests the action of the entry opened last, not the
                                    ' current row. Every continuation row therefore repeats the
                                    ' same test, and the guards make repeated sets harmless. The
                                    ' flags are per GUID: one Connected entry marks all detail
                                    ' rows of the GUID as connected.
                                    Select Case Action
                                        Case ConversationState.Waiting.ToString
                                            If Not isParked Then
                                                isParked = True
                                            End If
                                        Case ConversationState.Announcement.ToString
                                            If Not hasAnnouncement Then
                                                hasAnnouncement = True
                                            End If
                                        Case ConversationState.Connected.ToString
                                            If Not isConnected Then
                                                isConnected = True
                                            End If
                                        Case ConversationState.Voicemail.ToString
                                            If Not hasVoicemail Then
                                                hasVoicemail = True
                                            End If
                                        Case ConversationState.Disconnect.ToString
                                            If Not isDisconnectedByCaller Then
                                                isDisconnectedByCaller = True
                                            End If
                                        ' Any of these terminal states marks the whole GUID as
                                        ' rejected.
                                        Case ConversationState.End.ToString, ConversationState.UnrecoverableError.ToString, ConversationState.SkillNotFound.ToString,
                                                    ConversationState.Disconnected.ToString, ConversationState.GUIAbandoned.ToString, ConversationState.NoVideoSupport.ToString, ConversationState.FaxRedirect.ToString, ConversationState.Rerouting.ToString
                                            If Not isRejected Then
                                                isRejected = True
                                            End If
                                    End Select

                                    ' These flags are sticky across all rows of the GUID. One
                                    ' entry marked as manually created or disconnected by caller
                                    ' sets the flag for every detail row written below.
                                    If Not isManuallyCreated Then isManuallyCreated = cte.isManuallyCreated
                                    If Not isDisconnectedByCaller Then isDisconnectedByCaller = cte.isDisconnectByCaller
                                End While
                                ' Called once per GUID after its reader is exhausted. When the
                                ' GUID had no rows, the list is empty and the called method does
                                ' nothing.
                                WriteToConversationTrackingDetails(entries, isAbandoned, isConnected, isDisconnectedByCaller, hasAnnouncement, hasVoicemail, isManuallyCreated, isRejected)
                                entries.Clear()
                            End Using
                        End Using

                        ' Leaves the batch when the server is stopping or a GUID returned no rows.
                        ' The GUIDs not yet reached are missing from HandledGUIDs, so their old
                        ' rows stay in the table for a later run.
                        If ServerStopped Or ContentFound = False Then
                            'no entries
                            Exit For
                        End If
                    Catch ex As Exception
                        ' An exception skips the exit check above, so the loop goes on with the
                        ' next GUID.
                        StatisticsTrace.Error(ex)
                    End Try

                Next

                ' The rows of the GUIDs handled in this batch are deleted with one statement
                ' after the GUID loop. A failed delete is logged and ends the conversion.
                Try
                    ' Builds the IN list by quoting each GUID and doubling any single quote inside
                    ' it. Mid then drops the trailing comma. For example, the GUIDs a and b'c
                    ' become 'a','b''c'.
                    If HandledGUIDs.Count > 0 Then
                        Dim str As String = String.Empty

                        For Each GUID As String In HandledGUIDs
                            str &= String.Format("'{0}',", GUID.Replace("'", "''"))
                        Next

                        Using objConne As New SqlClient.SqlConnection(SQLConnectionString)
                            objConne.Open()
                            str = Mid(str, 1, str.Length - 1)
                            Using objCmd As New SQLCommand(String.Format("delete from Oldcontacttracking where guid in ({0})", str), objConne) With {.CommandTimeOut = 0}
                                StatisticsTrace.Info(objCmd.CommandText)
                                objCmd.ExecuteNonQuery()
                            End Using
                        End Using
                    End If
                Catch ex As Exception
                    StatisticsTrace.Error(ex)
                    ' Leaving here matters. Without it, the next pass would select the same
                    ' undeleted rows and insert their details and statistics a second time.
                    Exit Do
                End Try

                ' ContentFound reflects only the last GUID handled in this pass, or stays False
                ' when the batch was empty.
                If ServerStopped Or ContentFound = False Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mutates the passed entries: zero IDs and missing times are filled in before the insert.
    ''' WriteConversationTrackingStatistics then reads these completed values. A Nothing or empty
    ''' sequence writes nothing. Exceptions are not caught here and reach the caller's per-GUID
    ''' handler.
    ''' </summary>
    Public Sub WriteToConversationTrackingDetails(Entries As IEnumerable(Of ConversationTrackingDatabaseEntry), isAbandoned As Boolean, isConnected As Boolean, isDisconnectByCaller As Boolean, hasAnnouncement As Boolean, hasVoicemail As Boolean, isManuallyCreated As Boolean, isRejected As Boolean)
        If Entries IsNot Nothing AndAlso Entries.Count > 0 Then
            Dim ConversationSkillID As Integer = 0
            Dim ConversationLanguageID As Integer = 0

            ' The conversation-wide skill is the first positive SkillID in entry order. For
            ' example, SkillIDs 0, 0, 7 and 9 give 7, and all-zero IDs fall back to the private
            ' skill. The language is chosen the same way.
            Dim Entry = Entries.Where(Function(E As ConversationTrackingDatabaseEntry) E.SkillID > 0).FirstOrDefault
            If Entry IsNot Nothing Then
                ConversationSkillID = Entry.SkillID
            Else
                ConversationSkillID = SkillAdminTasks.PrivateSkillID
            End If

            Entry = Entries.Where(Function(E As ConversationTrackingDatabaseEntry) E.LanguageID > 0).FirstOrDefault
            If Entry IsNot Nothing Then
                ConversationLanguageID = Entry.LanguageID
            Else
                ConversationLanguageID = LanguageAdminTasks.PrivateLanguageID
            End If

            ' Entries with an empty GUID get no detail row here and are also skipped by the
            ' statistics step.
            For Each oCTDE In Entries.Where(Function(CE As ConversationTrackingDatabaseEntry) Not String.IsNullOrEmpty(CE.GUID))
                GeneralTrace.Trace.Verbose("Entry: ", oCTDE)
                ' Only Initialized entries inherit the conversation-wide IDs. Other entries with
                ' ID 0 get the private IDs. Negative IDs are left as they are, because only 0 is
                ' tested.
                If oCTDE.Action = ConversationState.Initialized.ToString Then
                    If oCTDE.SkillID = 0 Then oCTDE.SkillID = ConversationSkillID
                    If oCTDE.LanguageID = 0 Then oCTDE.LanguageID = ConversationLanguageID
                Else
                    If oCTDE.SkillID = 0 Then oCTDE.SkillID = SkillAdminTasks.PrivateSkillID
                    If oCTDE.LanguageID = 0 Then oCTDE.LanguageID = LanguageAdminTasks.PrivateLanguageID
                End If

                ' Starts from the server time and moves back to the earliest of the entry's three
                ' times that is set and earlier. Unset times, which equal Date.MinValue, then take
                ' that value. For example, a missing conversation start with StartTime 09:00 and
                ' EndTime 09:03 becomes 09:00.
                Dim Now As Date = ServerTime.Now

                With oCTDE
                    If .ConversationStartTime > Date.MinValue AndAlso .ConversationStartTime < Now Then
                        Now = .ConversationStartTime
                    End If
                    If .StartTime > Date.MinValue AndAlso .StartTime < Now Then
                        Now = .StartTime
                    End If
                    If .EndTime > Date.MinValue AndAlso .EndTime < Now Then
                        Now = .EndTime
                    End If
                End With

                With oCTDE
                    If .ConversationStartTime = Date.MinValue Then .ConversationStartTime = Now
                    If .StartTime = Date.MinValue Then .StartTime = Now
                    If .EndTime = Date.MinValue Then .EndTime = Now
                End With

                ' One insert is built per entry. Flags are stored as 1 or 0, and the class objects
                ' are stored by ID, or 0 when absent.
                Dim sb As New SQLBuilder("ConversationTrackingDetails", SQLBuilder.SQLType.Insert)

                sb.Add("GUID", oCTDE.GUID)
                sb.Add("InitiatingConversationGUID", oCTDE.InitiatingConversationGUID)
                sb.Add("ConversationID", oCTDE.ConversationID)

                sb.Add("TransferID1", oCTDE.TransferID1)
                sb.Add("TransferID2", oCTDE.TransferID2)
                sb.Add("TransferID3", oCTDE.TransferID3)
                sb.Add("TransferID4", oCTDE.TransferID4)

                sb.Add("ConversationStart", oCTDE.ConversationStartTime)
                sb.Add("ConversationType", oCTDE.ConversationType.ToString)

                sb.Add("Action", oCTDE.Action)
                sb.Add("StartTime", oCTDE.StartTime)
                sb.Add("EndTime", oCTDE.EndTime)
                sb.Add("Duration", oCTDE.Duration)

                sb.Add("LanguageID", oCTDE.LanguageID)
                sb.Add("LanguageQualification", oCTDE.LanguageQualification)
                sb.Add("SkillID", oCTDE.SkillID)
                sb.Add("SkillQualification", oCTDE.SkillQualification)
                sb.Add("AgentID", oCTDE.AgentID)
                sb.Add("AgentName", oCTDE.AgentName)
                sb.Add("TargetName", oCTDE.TargetName)
                sb.Add("Target", oCTDE.Target)
                sb.Add("Sender", oCTDE.Sender)
                sb.Add("VIPClass", If(oCTDE.VIPClass IsNot Nothing, oCTDE.VIPClass.ID, 0))
                sb.Add("PhoneClass", If(oCTDE.ConversationClass IsNot Nothing, oCTDE.ConversationClass.ID, 0))
                sb.Add("Classification", oCTDE.Classification)
                sb.Add("PickMode", oCTDE.PickMode)

                sb.Add("DisconnectReason", oCTDE.DisconnectReason)
                sb.Add("PBX", oCTDE.PBX)
                ' For a Boolean property, Visual Basic converts True to -1, so the minus sign
                ' stores 1 or 0 like the other flags.
                sb.Add("isConnectedToPreferredExtensions", -oCTDE.isConnectedToPreferredExtensions)
                sb.Add("isManuallyCreated", If(isManuallyCreated, 1, 0))
                sb.Add("isDisconnectByCaller", If(isDisconnectByCaller, 1, 0))
                sb.Add("isFirstOccurred", If(oCTDE.isFirstOccurred, 1, 0))
                ' NameOf yields the parameter or member name, so these column names follow the
                ' identifiers. Renaming a parameter or property here renames the target column.
                sb.Add(NameOf(isConnected), If(isConnected, 1, 0))
                sb.Add(NameOf(isAbandoned), If(isAbandoned, 1, 0))
                sb.Add(NameOf(isRejected), If(isRejected, 1, 0))
                sb.Add(NameOf(hasAnnouncement), If(hasAnnouncement, 1, 0))
                sb.Add(NameOf(hasVoicemail), If(hasVoicemail, 1, 0))
                sb.Add(NameOf(oCTDE.isInternalConversation), If(oCTDE.isInternalConversation, 1, 0))


                sb.Add(NameOf(oCTDE.isPBXPick), If(oCTDE.isPBXPick, 1, 0))
                sb.Add(NameOf(oCTDE.isPBXPush), If(oCTDE.isPBXPush, 1, 0))
                sb.Add(NameOf(oCTDE.isMyCCPick), If(oCTDE.isMyCCPick, 1, 0))
                sb.Add(NameOf(oCTDE.isAgentDispatch), If(oCTDE.isAgentDispatch, 1, 0))
                sb.Add(NameOf(oCTDE.isManagerDispatch), If(oCTDE.isManagerDispatch, 1, 0))

                sb.Add(NameOf(oCTDE.isInternalTransfer), If(oCTDE.isInternalTransfer, 1, 0))
                sb.Add(NameOf(oCTDE.isExternalTransfer), If(oCTDE.isExternalTransfer, 1, 0))
                sb.Add(NameOf(oCTDE.isWaitForInformation), If(oCTDE.isWaitForInformation, 1, 0))

                sb.Add(NameOf(oCTDE.UnregisterReason), oCTDE.UnregisterReason.ToString)

                ' Run is called once per entry, so a GUID with five entries issues five inserts
                ' before its statistics.
                sb.Run()

                ' StatementCount is shared across SQLBuilder. Once it passes 100, the writer waits
                ' up to 30000 ms for the event, which the queue handler or either public Start or
                ' Stop call sets. The timeout lets writing go on even if no signal comes. A count
                ' of exactly 100 does not wait.
                If _withBunches AndAlso SQLBuilder.StatementCount > 100 Then
                    StatisticsTrace.Info("Wait to sql queue calm down, ConversationTrackingUpdater ", SQLBuilder.StatementCount)
                    _waitForNextBunch.WaitOne(30000)
                End If

            Next
            ' Runs only after every detail row of the GUID has been issued, and it sees the IDs
            ' and times filled in above.
            WriteConversationTrackingStatistics(Entries, isAbandoned, isDisconnectByCaller, isManuallyCreated)
        End If
    End Sub

    ''' <summary>
    ''' Folds the entries of one GUID into statistics records. A record joins the list when Contains
    ''' finds no equal record. Otherwise the record with the entry's skill, language and
    ''' conversation type is updated. If that lookup finds nothing, the next access throws, the
    ''' catch logs it, and no statistics row is written for this GUID.
    ''' </summary>
    Private Sub WriteConversationTrackingStatistics(Entries As IEnumerable(Of ConversationTrackingDatabaseEntry), isAbandoned As Boolean, isDisconnectByCaller As Boolean, isManuallyCreated As Boolean)
        Try
            Dim EntryList As New List(Of ConversationStatisticsDatabaseEntry)
            Dim Entry As ConversationStatisticsDatabaseEntry = Nothing

            For Each oCTDE In Entries.Where(Function(CE As ConversationTrackingDatabaseEntry) Not String.IsNullOrEmpty(CE.GUID))
                Dim oCSDE As New ConversationStatisticsDatabaseEntry(oCTDE)

                oCSDE.isInternalConversation = oCTDE.isInternalConversation
                oCSDE.UnregisterReason = oCTDE.UnregisterReason

                If Not EntryList.Contains(oCSDE) Then
                    EntryList.Add(oCSDE)
                    Entry = oCSDE
                Else
                    Entry = EntryList.Where(Function(E As ConversationStatisticsDatabaseEntry) E.SkillID = oCTDE.SkillID And E.LanguageID = oCTDE.LanguageID And E.ConversationType = oCTDE.ConversationType).FirstOrDefault
                End If

                ' Text fields keep the first non-empty value seen across the entries.
                If String.IsNullOrEmpty(Entry.Classification) Then Entry.Classification = oCTDE.Classification
                If String.IsNullOrEmpty(Entry.Target) Then Entry.Target = oCTDE.Target
                If String.IsNullOrEmpty(Entry.TargetName) Then Entry.TargetName = oCTDE.TargetName
                If String.IsNullOrEmpty(Entry.Sender) Then Entry.Sender = oCTDE.Sender
                If isAbandoned Then Entry.isUnhandled = True

                Dim State As String = oCTDE.Action

                ' The record's end time grows to the latest entry end. For example, entries ending
                ' at 10:02 and 10:07 give 10:07.
                If Entry.ConversationEndTime < oCTDE.EndTime Then
                    Entry.ConversationEndTime = oCTDE.EndTime
                End If

                If oCTDE.isPBXPick Then Entry.isPBXPick = True
                If oCTDE.isPBXPush Then Entry.isPBXPush = True
                If oCTDE.isMyCCPick Then Entry.isMyCCPick = True
                If oCTDE.isAgentDispatch Then Entry.isAgentDispatch = True
                If oCTDE.isManagerDispatch Then Entry.isManagerDispatch = True


                ' Each entry adds its duration by action. Initialized counts only toward
                ' TotalTimeUntilConnect. Waiting, Presenting and DistributorConnect count toward
                ' both until-connect totals. For example, Initialized 5, Waiting 20, Presenting 8
                ' and Connected 120 give TimeUntilConnect 28, TotalTimeUntilConnect 33 and
                ' TotalConnectDuration 120.
                Select Case State
                    Case ConversationState.WaitForInformation.ToString
                        Entry.WaitForInformationCount += 1
                        Entry.TotalWaitForInformationDuration += oCTDE.Duration
                        If Not Entry.isWaitForInformation Then Entry.isWaitForInformation = True
                    Case ConversationState.Park.ToString
                        Entry.ParkCount += 1
                        Entry.TotalParkDuration += oCTDE.Duration
                        If Not Entry.isParked Then Entry.isParked = True
                    ' Hold time is added to connect time as well as to its own total.
                    Case ConversationState.OnHold.ToString
                        Entry.OnHoldCount += 1
                        Entry.TotalOnHoldDuration += oCTDE.Duration
                        Entry.TotalConnectDuration += oCTDE.Duration
                    ' Each transfer kind sets TransferType at its own first occurrence, so the
                    ' kind whose first occurrence came last wins. For example, Transferred
                    ' followed by TransferInternal leaves TransferInternal.
                    Case ConversationState.Transferred.ToString
                        If Not Entry.isTransferred Then
                            Entry.isTransferred = True
                            Entry.TransferType = State
                        End If
                        Entry.TransferCount += 1
                        Entry.TotalTransferDuration += oCTDE.Duration
                    Case ConversationState.TransferInternal.ToString
                        If Not Entry.isTransferredInternally Then
                            Entry.isTransferredInternally = True
                            Entry.TransferType = State
                        End If
                        Entry.TransferredInternallyCount += 1
                        Entry.TotalTransferredInternallyDuration += oCTDE.Duration
                    Case ConversationState.TransferExternal.ToString
                        If Not Entry.isTransferredExternally Then
                            Entry.isTransferredExternally = True
                            Entry.TransferType = State
                        End If
                        Entry.TransferredExternallyCount += 1
                        Entry.TotalTransferredExternallyDuration += oCTDE.Duration
                    Case ConversationState.Connected.ToString
                        If Not Entry.isConnected Then Entry.isConnected = True
                        Entry.TotalConnectDuration += oCTDE.Duration
                        Entry.TotalConversationDuration += oCTDE.Duration
                        Entry.ConnectCount += 1
                    Case ConversationState.Initialized.ToString
                        Entry.TotalTimeUntilConnect += oCTDE.Duration
                        Entry.TotalInitDuration += oCTDE.Duration
                    Case ConversationState.Waiting.ToString
                        Entry.TotalWaitDuration += oCTDE.Duration
                        Entry.WaitCount += 1
                        Entry.TimeUntilConnect += oCTDE.Duration
                        Entry.TotalTimeUntilConnect += oCTDE.Duration
                    Case ConversationState.Presenting.ToString
                        If Not Entry.isPresented Then Entry.isPresented = True
                        Entry.PresentingCount += 1
                        Entry.TotalPresentingDuration += oCTDE.Duration
                        Entry.TimeUntilConnect += oCTDE.Duration
                        Entry.TotalTimeUntilConnect += oCTDE.Duration
                    Case ConversationState.DistributorConnect.ToString
                        Entry.TotalPresentingDuration += oCTDE.Duration
                        Entry.TimeUntilConnect += oCTDE.Duration
                        Entry.TotalTimeUntilConnect += oCTDE.Duration
                    ' RejectReason keeps the first rejecting state seen, and later rejecting
                    ' states only leave the flag set.
                    Case ConversationState.End.ToString, ConversationState.UnrecoverableError.ToString, ConversationState.WaitForBefehl.ToString, ConversationState.SkillNotFound.ToString,
                            ConversationState.Disconnected.ToString, ConversationState.GUIAbandoned.ToString, ConversationState.NoVideoSupport.ToString, ConversationState.GetNewNumberFromDistributor.ToString, ConversationState.UnexpectedBehavior.ToString,
                            ConversationState.FaxRedirect.ToString, ConversationState.Rerouting.ToString
                        If Not Entry.isRejected Then
                            Entry.isRejected = True
                            Entry.RejectReason = State
                        End If
                    ' Unhandled, Voicemail and Announcement all mark the record both unhandled and
                    ' undelivered. UnHandleReason keeps the first of these states.
                    Case ConversationState.Unhandled.ToString
                        If Not Entry.isUnhandled Then
                            Entry.isUnhandled = True
                            Entry.UnHandleReason = State
                        End If
                        If Not Entry.isUnDelivered Then Entry.isUnDelivered = True
                    Case ConversationState.Voicemail.ToString
                        If Not Entry.hasVoiceMail Then Entry.hasVoiceMail = True
                        Entry.TotalVoiceMailDuration += oCTDE.Duration
                        If Not Entry.isUnhandled Then
                            Entry.isUnhandled = True
                            Entry.UnHandleReason = State
                        End If
                        If Not Entry.isUnDelivered Then Entry.isUnDelivered = True
                    Case ConversationState.Announcement.ToString
                        If Not Entry.hasAnnouncement Then Entry.hasAnnouncement = True
                        If Not Entry.isUnhandled Then
                            Entry.isUnhandled = True
                            Entry.UnHandleReason = State
                        End If
                        Entry.TotalAnnouncementDuration += oCTDE.Duration
                        If Not Entry.isUnDelivered Then Entry.isUnDelivered = True
                    Case ConversationState.Reviewing.ToString
                        If Not Entry.isReviewed Then Entry.isReviewed = True
                        Entry.ReviewCount += 1
                        Entry.TotalReviewDuration += oCTDE.Duration
                    Case ConversationState.Correcting.ToString
                        If Not Entry.isCorrected Then Entry.isCorrected = True
                        Entry.CorrectionCount += 1
                        Entry.TotalCorrectionDuration += oCTDE.Duration
                    Case ConversationState.WaitForInformation.ToString
                        If Not Entry.isWaitForInformation Then Entry.isWaitForInformation = True
                        Entry.WaitForInformationCount += 1
                        Entry.TotalWaitForInformationDuration += oCTDE.Duration
                End Select
            Next
            ' Entry is set only when at least one entry with a GUID was processed. The trace names
            ' the last record touched, while the loop writes every record in the list.
            If Entry IsNot Nothing Then
                StatisticsTrace.Verbose("Write statistics for Conversation ", Entry.guid, " in skill/language", Entry.SkillID, "/", Entry.LanguageID)

                For Each StatisticsEntry As ConversationStatisticsDatabaseEntry In EntryList
                    ' A record that was neither connected nor rejected counts as undelivered
                    ' unless the GUID was abandoned. For an abandoned GUID, one presentation is
                    ' taken off instead. For example, 2 becomes 1, and 0 becomes -1.
                    If Not StatisticsEntry.isConnected AndAlso Not StatisticsEntry.isRejected AndAlso Not isAbandoned Then
                        StatisticsEntry.isUnDelivered = True
                    ElseIf isAbandoned Then
                        StatisticsEntry.PresentingCount -= 1
                    End If
                    WriteConversationTrackingStatisticsEntry(StatisticsEntry, isAbandoned, isDisconnectByCaller, isManuallyCreated)
                Next
            End If

        Catch ex As Exception
            StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one statistics row. Exceptions are logged per record, so the remaining records of the
    ''' GUID are still written.
    ''' </summary>
    Private Sub WriteConversationTrackingStatisticsEntry(ConversationStatisticsDatabaseEntry As ConversationStatisticsDatabaseEntry, isAbandoned As Boolean, isDisconnectByCaller As Boolean, isManuallyCreated As Boolean)
        Try
            If ConversationStatisticsDatabaseEntry IsNot Nothing Then

                Dim sb As New SQLBuilder("ConversationTrackingStatistics", SQLBuilder.SQLType.Insert)

                sb.Add("Guid", ConversationStatisticsDatabaseEntry.guid)
                sb.Add("Classification", ConversationStatisticsDatabaseEntry.Classification)
                sb.Add("ConversationStartTime", ConversationStatisticsDatabaseEntry.ConversationStartTime)
                sb.Add("ConversationEndTime", ConversationStatisticsDatabaseEntry.ConversationEndTime)

                sb.Add("SkillID", ConversationStatisticsDatabaseEntry.SkillID)
                sb.Add("LanguageID", ConversationStatisticsDatabaseEntry.LanguageID)
                sb.Add("SkillQualification", ConversationStatisticsDatabaseEntry.SkillQualification)
                sb.Add("LanguageQualification", ConversationStatisticsDatabaseEntry.LanguageQualification)
                sb.Add("ConversationType", ConversationStatisticsDatabaseEntry.ConversationType)

                sb.Add("TotalConversationDuration", ConversationStatisticsDatabaseEntry.TotalConversationDuration)
                sb.Add("TotalWaitDuration", ConversationStatisticsDatabaseEntry.TotalWaitDuration)
                sb.Add("TotalConnectDuration", ConversationStatisticsDatabaseEntry.TotalConnectDuration)
                ' Until-connect durations are stored only for connected records. Unconnected ones
                ' store 0, whatever was accumulated.
                sb.Add("DurationUntilConnect", If(ConversationStatisticsDatabaseEntry.isConnected, ConversationStatisticsDatabaseEntry.TimeUntilConnect, 0))
                sb.Add("TotalDurationUntilConnect", If(ConversationStatisticsDatabaseEntry.isConnected, ConversationStatisticsDatabaseEntry.TotalTimeUntilConnect, 0))
                sb.Add("isAbandoned", If(isAbandoned, 1, 0))
                sb.Add("isConnected", If(ConversationStatisticsDatabaseEntry.isConnected, 1, 0))
                sb.Add("ConnectCount", ConversationStatisticsDatabaseEntry.ConnectCount)
                sb.Add("isRejected", If(ConversationStatisticsDatabaseEntry.isRejected, 1, 0))


                sb.Add("VIPClassName", ConversationStatisticsDatabaseEntry.VIPClassName)
                sb.Add("ConversationClassName", ConversationStatisticsDatabaseEntry.ConversationClassName)
                sb.Add("isVIPClassConversation", If(ConversationStatisticsDatabaseEntry.isVIPClassConversation, 1, 0))
                sb.Add("isConversationClassConversation", If(ConversationStatisticsDatabaseEntry.isConversationClassConversation, 1, 0))

                If ConversationStatisticsDatabaseEntry.isRejected Then
                    sb.Add("RejectReason", ConversationStatisticsDatabaseEntry.RejectReason)
                Else
                    sb.Add("RejectReason", String.Empty)
                End If
                ' TransferType is written only when isTransferred is set, and only the Transferred
                ' action sets that flag. For example, a record with only TransferInternal stores
                ' an empty TransferType.
                sb.Add("isTransferred", If(ConversationStatisticsDatabaseEntry.isTransferred, 1, 0))
                If ConversationStatisticsDatabaseEntry.isTransferred Then
                    sb.Add("TransferType", ConversationStatisticsDatabaseEntry.TransferType)
                Else
                    sb.Add("TransferType", String.Empty)
                End If

                sb.Add("isManuallyCreated", If(isManuallyCreated, 1, 0))
                sb.Add("isDisconnectByCaller", If(isDisconnectByCaller, 1, 0))
                ' For an abandoned GUID this overrides the record's own flags and always stores
                ' isUnhandled 0 and isUndelivered 1.
                If isAbandoned Then
                    sb.Add("isUnhandled", 0)
                    sb.Add("isUndelivered", 1)
                Else
                    sb.Add("isUnhandled", If(ConversationStatisticsDatabaseEntry.isUnhandled, 1, 0))
                    sb.Add("isUndelivered", If(ConversationStatisticsDatabaseEntry.isUnDelivered, 1, 0))
                End If
                sb.Add("hasVoicemail", If(ConversationStatisticsDatabaseEntry.hasVoiceMail, 1, 0))
                sb.Add("hasAnnouncement", If(ConversationStatisticsDatabaseEntry.hasAnnouncement, 1, 0))
                sb.Add("isPresented", If(ConversationStatisticsDatabaseEntry.isPresented, 1, 0))
                sb.Add("UnhandleReason", ConversationStatisticsDatabaseEntry.UnHandleReason)
                sb.Add("WaitCount", ConversationStatisticsDatabaseEntry.WaitCount)
                sb.Add("OnHoldCount", ConversationStatisticsDatabaseEntry.OnHoldCount)
                sb.Add("TransferCount", ConversationStatisticsDatabaseEntry.TransferCount)
                sb.Add("TotalVoicemailDuration", ConversationStatisticsDatabaseEntry.TotalVoiceMailDuration)
                sb.Add("TotalAnnouncementDuration", ConversationStatisticsDatabaseEntry.TotalAnnouncementDuration)
                sb.Add("TotalOnHoldDuration", ConversationStatisticsDatabaseEntry.TotalOnHoldDuration)
                sb.Add("TotalTransferDuration", ConversationStatisticsDatabaseEntry.TotalTransferDuration)
                sb.Add("PresentingCount", ConversationStatisticsDatabaseEntry.PresentingCount)
                sb.Add("TotalPresentingDuration", ConversationStatisticsDatabaseEntry.TotalPresentingDuration)
                sb.Add("TotalInitDuration", ConversationStatisticsDatabaseEntry.TotalInitDuration)

                sb.Add("isReviewed", If(ConversationStatisticsDatabaseEntry.isReviewed, 1, 0))
                sb.Add("isCorrected", If(ConversationStatisticsDatabaseEntry.isCorrected, 1, 0))
                sb.Add("ReviewCount", ConversationStatisticsDatabaseEntry.ReviewCount)
                sb.Add("CorrectionCount", ConversationStatisticsDatabaseEntry.CorrectionCount)
                sb.Add("TotalReviewDuration", ConversationStatisticsDatabaseEntry.TotalReviewDuration)
                sb.Add("TotalCorrectionDuration", ConversationStatisticsDatabaseEntry.TotalCorrectionDuration)
                sb.Add("isParked", If(ConversationStatisticsDatabaseEntry.isParked, 1, 0))
                sb.Add("ParkCount", ConversationStatisticsDatabaseEntry.ParkCount)
                sb.Add("TotalParkDuration", ConversationStatisticsDatabaseEntry.TotalParkDuration)
                sb.Add("isWaitForInformation", If(ConversationStatisticsDatabaseEntry.isWaitForInformation, 1, 0))
                sb.Add("WaitForInformationCount", ConversationStatisticsDatabaseEntry.WaitForInformationCount)
                sb.Add("TotalWaitForInformationDuration", ConversationStatisticsDatabaseEntry.TotalWaitForInformationDuration)
                sb.Add("isInternalConversation", If(ConversationStatisticsDatabaseEntry.isInternalConversation, 1, 0))

                sb.Add("isPBXPick", If(ConversationStatisticsDatabaseEntry.isPBXPick, 1, 0))
                sb.Add("isPBXPush", If(ConversationStatisticsDatabaseEntry.isPBXPush, 1, 0))
                sb.Add("isMyCCPick", If(ConversationStatisticsDatabaseEntry.isMyCCPick, 1, 0))
                sb.Add("isAgentDispatch", If(ConversationStatisticsDatabaseEntry.isAgentDispatch, 1, 0))
                sb.Add("isManagerDispatch", If(ConversationStatisticsDatabaseEntry.isManagerDispatch, 1, 0))
                sb.Add("Target", ConversationStatisticsDatabaseEntry.Target)
                sb.Add("TargetName", ConversationStatisticsDatabaseEntry.TargetName)
                sb.Add("Sender", ConversationStatisticsDatabaseEntry.Sender)

                sb.Add("isTransferredInternally", If(ConversationStatisticsDatabaseEntry.isTransferredInternally, 1, 0))
                sb.Add("TransferredInternallyCount", ConversationStatisticsDatabaseEntry.TransferredInternallyCount)
                sb.Add("TotalTransferredInternallyDuration", ConversationStatisticsDatabaseEntry.TotalTransferredInternallyDuration)

                sb.Add("isTransferredExternally", If(ConversationStatisticsDatabaseEntry.isTransferredExternally, 1, 0))
                sb.Add("TransferredExternallyCount", ConversationStatisticsDatabaseEntry.TransferredExternallyCount)
                sb.Add("TotalTransferredExternallyDuration", ConversationStatisticsDatabaseEntry.TotalTransferredExternallyDuration)

                sb.Add("UnregisterReason", ConversationStatisticsDatabaseEntry.UnregisterReason)

                sb.Run()

                ' This is the same throttle as for detail rows, applied after each statistics
                ' insert.
                If _withBunches AndAlso SQLBuilder.StatementCount > 100 Then
                    StatisticsTrace.Info("Wait to sql queue calm down, ConversationTrackingUpdater ", SQLBuilder.StatementCount)
                    _waitForNextBunch.WaitOne(30000)
                End If

            End If
        Catch ex As Exception
            StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases one waiting writer once the reported queue length drops below 100. The writers wait
    ''' only above 100, so a length of exactly 100 neither releases nor blocks.
    ''' </summary>
    Private Sub ConversationTrackingBuilder_QueueLengthChanged(sender As Object, e As Integer) Handles _sqlBuilderForEvent.QueueLengthChanged
        If e < 100 Then
            _waitForNextBunch.Set()
        End If
    End Sub

End Class
