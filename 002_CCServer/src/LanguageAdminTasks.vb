' Keeps the language list and each agent's language qualifications in two in-memory DataTables
' that mirror the Languages and AgentLanguages database tables, and pushes every change back
' through data adapters. A concurrent dictionary caches the language records for lookups.
' Load_Languages and Load_AgentLanguages must run before the other calls, because the save,
' delete, lookup and ID routines all work on the filled tables. Each language change then
' refreshes every agent's languages, replicates to a standby peer when one is set, broadcasts the
' language list to clients and re-initialises the realtime statistics.
Imports System.Collections.Concurrent
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports System.Data.SqlClient
Imports SkillLanguageTargetsClass

Public Module LanguageAdminTasks

    ''' <summary>
    ''' Cache of language records keyed by language ID, filled from Language_Table. It keeps deleted
    ''' languages with their Deleted flag set, so readers that need live entries must filter on that
    ''' flag.
    ''' </summary>
    Public ReadOnly Languages As New ConcurrentDictionary(Of Integer, Struct_Language)

    Private Language_Table As New DataTable
    ''' <summary>
    ''' The command builder below derives from this SELECT the INSERT, UPDATE and DELETE commands
    ''' that Update uses, so row changes in Language_Table are written back without hand-written
    ''' SQL.
    ''' </summary>
    Private Language_DataAdapter As New SqlDataAdapter("Select * from Languages", SQLConnectionString)
    Private Language_CommandBuilder As New SqlCommandBuilder(Language_DataAdapter)

    Private AgentLanguage_Table As New DataTable
    Private AgentLanguage_DataAdapter As New SqlDataAdapter("Select * from AgentLanguages", SQLConnectionString)
    Private AgentLanguage_CommandBuilder As New SqlCommandBuilder(AgentLanguage_DataAdapter)

    Public ReadOnly Property PrivateLanguageID As Integer
        Get
            Return _privateLanguageID
        End Get
    End Property

    ''' <summary>
    ''' Stays 0 until AddOrUpdatePrivateLanguage or Save_Language finds or creates the private
    ''' language.
    ''' </summary>
    Dim _privateLanguageID As Integer

    Public Sub Load_Languages()
        Try
            ' Clearing first lets a reload start from an empty table instead of merging rows into
            ' the earlier fill.
            Language_Table.Clear()
            Language_DataAdapter.Fill(Language_Table)
            ServerTrace.Info(Language_Table.Rows.Count, " Language Table elements read")
            For Each row As DataRow In Language_Table.Rows
                Dim Language As New Struct_Language
                With Language
                    ' In a single-line If the part after the colon belongs to the Else branch, so
                    ' a NULL column is filled with False both in the record and in the row. That
                    ' edit is why the Update call below has something to write.
                    If Not IsDBNull(row("Deleted")) Then .Deleted = row("Deleted") Else .Deleted = False : row("Deleted") = False
                    If Not IsDBNull(row("Description")) Then .Description = row("Description") Else .Description = String.Empty
                    If Not IsDBNull(row("ID")) Then .ID = row("ID")
                    ' The IsDummy column holds what the code calls the private flag.
                    If Not IsDBNull(row("IsDummy")) Then .IsPrivate = row("IsDummy") Else .IsPrivate = False : row("IsDummy") = False
                    If Not IsDBNull(row("Language")) Then .Name = row("Language") Else .Name = String.Empty
                    If Not IsDBNull(row("MailReplyTag")) Then .MailReplyTag = row("MailReplyTag") Else .MailReplyTag = String.Empty
                    If Not IsDBNull(row("DictionaryName")) Then .DictionaryName = row("DictionaryName") Else .DictionaryName = String.Empty
                End With
                ' TryAdd does not overwrite, so on a reload any ID already in the cache keeps its
                ' earlier record.
                Languages.TryAdd(Language.ID, Language)
            Next

            ' Writes back the False values filled in for NULL Deleted and IsDummy columns above.
            Language_DataAdapter.Update(Language_Table)
            Language_Table.AcceptChanges()
            ' The statistics modules are rebuilt from the current skills and languages, so they
            ' pick up the loaded list.
            RealtimeConversationStatistics.Init(Skills.Values, Languages.Values, StatisticsConfiguration)
            RealtimeAgentStatistics.Init(GetAgents(), Skills.Values, Languages.Values, StatisticsConfiguration)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure exactly one private language ID is known, creating the PRIVATE language when the
    ''' table has no IsDummy row. The table must already be filled by Load_Languages, or the check
    ''' finds no row and a second PRIVATE language would be created.
    ''' </summary>
    Public Sub AddOrUpdatePrivateLanguage()
        Try
            If Language_Table.Select("IsDummy=1").Length = 0 Then
                Dim lang As Struct_Language
                ' ID 0 and localOnly False make Save_Language add a new row, give it the next free
                ' ID and replicate it to the peer.
                Save_Language(New Struct_Language With {.Name = "PRIVATE", .Description = "PRIVATE", .Deleted = False, .IsPrivate = True}, False)
                For Each lang In getLanguageDict.Values
                    If lang.IsPrivate Then
                        _privateLanguageID = lang.ID
                        ' Backfilling older tracking rows can touch many records, so it runs on a
                        ' background task and does not hold up the caller.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      UpdatePrivateEntries(PrivateLanguageID)
                                                  Catch ex As Exception
                                                      ServerTrace.Error(ex)
                                                  End Try
                                              End Sub)
                    End If
                Next
            Else
                For Each lang In getLanguageDict.Values
                    If lang.IsPrivate Then
                        _privateLanguageID = lang.ID
                    End If
                Next
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the private language ID to every AgentTrackingDetails row with LanguageID 0 or NULL,
    ''' except rows whose action is WRAPUP, LOGON or PAUSE.
    ''' </summary>
    Private Sub UpdatePrivateEntries(ID As Integer)
        Try
            Dim query As String = "UPDATE AgentTrackingDetails set LanguageID = " & ID & " where (LanguageID = 0 or LanguageID is NULL)  and ACTION in (select distinct(Action) from AgentTrackingDetails where ACTION not in ('WRAPUP','LOGON','PAUSE'))"
            Dim SQLBuilder As New SQLBuilder()
            SQLBuilder.AddSQLStatement(query)
            SQLBuilder.Run()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates one language. When localOnly is True the caller's ID is stored as given
    ''' and nothing is replicated; when False a new row gets a fresh ID and the change is sent to
    ''' the standby peer.
    ''' </summary>
    Public Sub Save_Language(Language As Struct_Language, localOnly As Boolean)

        Try
            ' The earlier record is taken before the save so it can be compared with the new one
            ' afterwards.
            Dim OldLanguage As Struct_Language = Nothing
            If Languages.ContainsKey(Language.ID) Then
                OldLanguage = Languages(Language.ID)
            End If
            SyncLock Language_Table
                Dim isNew As Boolean = False
                Dim row As DataRow
                ' ID 0, or an ID with no row in the table, means a new row. For example, a record
                ' with ID 7 and no row 7 is inserted as new; when localOnly is False it is then
                ' given a fresh ID instead of 7.
                If Language_Table.Select("ID = " & Language.ID).Length = 0 Or Language.ID = 0 Then
                    isNew = True
                    row = Language_Table.NewRow
                Else
                    isNew = False
                    row = Language_Table.Select("ID = " & Language.ID)(0)
                End If
                With Language
                    row("Description") = .Description
                    row("Language") = .Name
                    row("Deleted") = .Deleted
                    row("IsDummy") = .IsPrivate
                    row("MailReplyTag") = .MailReplyTag
                    row("DictionaryName") = .DictionaryName

                    If localOnly Then
                        ' Only local saves copy the ID here; other new rows get theirs after being
                        ' added to the table.
                        row("ID") = .ID
                    End If
                End With
                If isNew Then
                    Language_Table.Rows.Add(row)
                    If Not localOnly Then
                        ' The new ID is one more than the largest ID in the table, e.g. rows 1, 2
                        ' and 5 give 6. The same value is stored in the record that is cached and
                        ' replicated.
                        Language.ID = getLanguageID()
                        If Language.IsPrivate Then
                            _privateLanguageID = Language.ID
                        End If
                        row("ID") = Language.ID
                    End If
                End If
                ' Update pushes the insert or edit to the database, and AcceptChanges then marks
                ' the rows unchanged so the next Update does not send them again.
                Language_DataAdapter.Update(Language_Table)
                Language_Table.AcceptChanges()
                If Languages.ContainsKey(Language.ID) Then
                    Languages(Language.ID) = Language
                Else
                    Languages.TryAdd(Language.ID, Language)
                End If

                ' Agents' language dictionaries are reloaded from the AgentLanguages table and
                ' their effective languages recalculated, so the change reaches every agent.
                updateAgentEffectiveLanguages()
            End SyncLock

            ' Saves made with localOnly set are not forwarded to the peer.
            If Not MasterStandby_PeerServer Is Nothing AndAlso localOnly = False Then
                Dim MSG As New LanguageMessaging.MSG_Save_Language With {.Language = Language}
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG)
            End If
            ' Only a changed, already existing language rewrites the skill-language targets and
            ' sends them to all agents; a first-time insert skips this.
            If Not OldLanguage Is Nothing AndAlso OldLanguage <> Language Then
                SkillLanguageTargets.Replace(OldLanguage, Language)
                Dim msg = New Messages.MSG_Agent_SkillLanguageTargets
                msg.SkillLanguageTargets = SkillLanguageTargets
                SendMessagesToAll.Agent_SendAll(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        Finally
            Try
                ' Runs even after a failure, so clients always receive the current list (deleted
                ' entries included) and the statistics are rebuilt.
                SendMessagesToAll.SendAll(New LanguageMessaging.MSG_Languages With {.Languages = getLanguageDict()})
                RealtimeConversationStatistics.Init(Skills.Values, Languages.Values, StatisticsConfiguration)
                RealtimeAgentStatistics.Init(GetAgents(), Skills.Values, Languages.Values, StatisticsConfiguration)
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a language softly: its table rows stay and are only flagged Deleted, while its
    ''' agent-language rows are removed for good and its language groups are handed to
    ''' Delete_LanguageGroup.
    ''' </summary>
    Public Sub Delete_Language(Language As Struct_Language, localOnly As Boolean)
        Try
            SyncLock Language_Table
                Dim Rows() = Language_Table.Select("ID = " & Language.ID)
                For i = 0 To Rows.Length - 1
                    Dim row = Rows(i)
                    row("Deleted") = True
                Next
                Language_DataAdapter.Update(Language_Table)
                Language_Table.AcceptChanges()
            End SyncLock
            Delete_AgentLanguage(Language)
            Delete_LanguageGroup(Language, localOnly)
            ' The cached record is flagged rather than removed, matching the soft delete in the
            ' table.
            If Languages.ContainsKey(Language.ID) Then
                Languages(Language.ID).Deleted = True
                SkillLanguageTargets.Delete(Language)
            End If


            Dim retry As Boolean = True
            Dim RetryCount As Integer = 0
            Do
                Try
                    RetryCount += 1
                    ' Each agent drops the language from its own dictionary, then has its
                    ' effective languages recalculated without it.
                    For Each Agent As Struct_Agent In GetAgents()
                        If Agent.Languages.ContainsKey(Language.ID) Then
                            Agent.Languages.Remove(Language.ID)
                        End If
                        UpdateEffectiveLanguages(Agent, CalculateEffectiveLanguages(Agent))
                    Next
                Catch ex As Exception
                    retry = False
                End Try
            Loop Until retry Or RetryCount > 3
            ' As in Save_Language, only calls with localOnly False are forwarded to the standby
            ' peer.
            If Not MasterStandby_PeerServer Is Nothing AndAlso localOnly = False Then
                Dim MSG As New LanguageMessaging.MSG_Delete_Language
                MSG.Language = Language
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        Finally
            ' Like the Finally block in Save_Language, clients get the language list and
            ' statistics are rebuilt whether or not the delete succeeded.
            SendMessagesToAll.SendAll(New LanguageMessaging.MSG_Languages With {.Languages = getLanguageDict()})
            RealtimeConversationStatistics.Init(Skills.Values, Languages.Values, StatisticsConfiguration)
            RealtimeAgentStatistics.Init(GetAgents(), Skills.Values, Languages.Values, StatisticsConfiguration)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new plain dictionary copied from the cache, so callers can enumerate or serialise
    ''' it while the cache changes. Deleted languages are included.
    ''' </summary>
    Public Function getLanguageDict() As Dictionary(Of Integer, Struct_Language)
        getLanguageDict = New Dictionary(Of Integer, Struct_Language)
        Try
            For Each Language In Languages.Values
                If Not getLanguageDict.ContainsKey(Language.ID) Then
                    getLanguageDict.Add(Language.ID, Language)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies the cached records into a new list. Contains relies on Struct_Language equality, so
    ''' entries that compare equal are added only once.
    ''' </summary>
    Public Function Get_Language_List() As List(Of Struct_Language)
        Get_Language_List = New List(Of Struct_Language)
        Try
            For Each Language In Languages.Values
                If Not Get_Language_List.Contains(Language) Then
                    Get_Language_List.Add(Language)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads IDs straight from the table rather than the cache, so rows flagged Deleted are
    ''' included too.
    ''' </summary>
    Public Function Get_Language_IDs() As List(Of Integer)
        Get_Language_IDs = New List(Of Integer)
        Try
            SyncLock Language_Table
            For Each row As DataRow In Language_Table.Rows
                Get_Language_IDs.Add(row("ID"))
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Matches names ignoring case and surrounding spaces on both sides, skips deleted and unnamed
    ''' entries, and returns the first match. It returns Nothing when there is no match or the query
    ''' throws.
    ''' </summary>
    Public Function GetLanguage(ByVal languageName As String) As Struct_Language
        Try
            Return (From languageEntry As Struct_Language In Languages.Values
                    Where languageEntry IsNot Nothing AndAlso Not String.IsNullOrEmpty(languageEntry.Name) AndAlso languageEntry.Name.ToUpper.Trim = languageName.ToUpper.Trim AndAlso Not languageEntry.Deleted).FirstOrDefault
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first cached language with this ID that is not deleted, or Nothing.
    ''' </summary>
    Public Function GetLanguage(ByVal languageID As Integer) As Struct_Language
        Try
            Return (From languageEntry As Struct_Language In Languages.Values
                    Where languageEntry IsNot Nothing AndAlso languageEntry.ID = languageID AndAlso Not languageEntry.Deleted).FirstOrDefault
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' For each agent, rebuilds the language dictionary from AgentLanguage_Table, then recalculates
    ''' its effective languages from the result.
    ''' </summary>
    Private Sub updateAgentEffectiveLanguages()
        Try
            For Each Agent As Struct_Agent In GetAgents()
                Agent.Languages = LanguageAdminTasks.getLanguages(Agent.ID)
                UpdateEffectiveLanguages(Agent, CalculateEffectiveLanguages(Agent))
            Next
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Removes every agent's row for this language. The rows are deleted in the DataTable, and
    ''' Update then issues the matching DELETE statements.
    ''' </summary>
    Public Sub Delete_AgentLanguage(Language As Struct_Language)
        Try
            SyncLock AgentLanguage_Table
                Dim Rows() = AgentLanguage_Table.Select("LanguageID = " & Language.ID)
                For i = 0 To Rows.Length - 1
                    Dim row = Rows(i)
                    row.Delete()
                Next
                AgentLanguage_DataAdapter.Update(AgentLanguage_Table)
                AgentLanguage_Table.AcceptChanges()
            End SyncLock

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all language rows of one agent.
    ''' </summary>
    Public Sub Delete_AgentLanguage(AgentID As Int64)
        Try
            SyncLock AgentLanguage_Table
                Dim Rows() = AgentLanguage_Table.Select("AgentID = " & AgentID)
                For i = 0 To Rows.Length - 1
                    Dim row = Rows(i)
                    row.Delete()
                Next
                AgentLanguage_DataAdapter.Update(AgentLanguage_Table)
                AgentLanguage_Table.AcceptChanges()
            End SyncLock

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills AgentLanguage_Table. getLanguages and the qualification setters all read this table,
    ''' so it must be loaded first.
    ''' </summary>
    Public Sub Load_AgentLanguages()
        Try
            AgentLanguage_Table.Clear()
            AgentLanguage_DataAdapter.Fill(AgentLanguage_Table)
            ServerTrace.Info(AgentLanguage_Table.Rows.Count, " AgentLanguage Table elements read")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an agent's qualifications keyed by language ID from the cached table. It returns an
    ''' empty dictionary when the agent has no rows.
    ''' </summary>
    Public Function getLanguages(AgentID As Int64) As Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        getLanguages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        Try
            SyncLock AgentLanguage_Table
            Dim rows() = AgentLanguage_Table.Select("AgentID = " & AgentID)
            For i = 0 To rows.Length - 1
                Dim row = rows(i)
                Try
                    Dim languageQualification As New Struct_LanguageQualificationEntry()
                    With languageQualification
                        .ID = row("ID")
                        .Qualification = row("LanguageLevel")
                        ' A NULL language ID becomes -1, so such a row is still returned under key
                        ' -1.
                        .LanguageID = If(IsDBNull(row("LanguageID")), -1, CInt(row("LanguageID")))
                    End With
                    ' When an agent has several rows for one language, only the first row read is
                    ' kept.
                    If Not getLanguages.ContainsKey(languageQualification.LanguageID) Then
                        getLanguages.Add(languageQualification.LanguageID, languageQualification)
                        ServerTrace.Info("Language level in AgentLanguage_Table for agent with ID ", AgentID, " in language with id " & languageQualification.LanguageID.ToString & " is " & languageQualification.Qualification.ToString)
                    End If
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next i
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes one agent's level for one language, updating the existing row for that agent and
    ''' language pair, or adding a row when none exists or the entry's ID is 0.
    ''' </summary>
    Public Sub Set_LanguageQualification(AgentID As Int64, Language As Struct_LanguageQualificationEntry, localOnly As Boolean)
        Try
            ServerTrace.Info("Set language level ", Language.Qualification, " for AgentID = " & AgentID.ToString & " and LanguageID = " & Language.LanguageID.ToString & ", ID = " & Language.ID.ToString)
            SyncLock AgentLanguage_Table
                Dim isNew As Boolean = False
                Dim row As DataRow
                If AgentLanguage_Table.Select("AgentID = " & AgentID & " and LanguageID = " & Language.LanguageID).Length = 0 Or Language.ID = 0 Then
                    isNew = True
                    row = AgentLanguage_Table.NewRow
                Else
                    isNew = False
                    row = AgentLanguage_Table.Select("AgentID = " & AgentID & " and LanguageID = " & Language.LanguageID)(0)
                End If
                With Language
                    row("LanguageID") = .LanguageID
                    row("AgentID") = AgentID
                    row("LanguageLevel") = .Qualification
                    If localOnly Then
                        row("ID") = .ID
                    End If
                End With
                If isNew Then
                    AgentLanguage_Table.Rows.Add(row)
                    If Not localOnly Then
                        ' Non-local inserts get the next agent-language ID, one more than the
                        ' current largest ID.
                        Language.ID = AgentLanguageID()
                        row("ID") = Language.ID
                    End If
                End If
                AgentLanguage_DataAdapter.Update(AgentLanguage_Table)
                AgentLanguage_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a qualification level is deleted, rewrites every stored level through
    ''' mapLanguageQualification, then does the same for language groups and refreshes all agents
    ''' from the updated rows.
    ''' </summary>
    Public Sub CorrectLanguageQualification(DeletedLevel As Integer, localOnly As Boolean)
        Try
            SyncLock AgentLanguage_Table
                For Each row As DataRow In AgentLanguage_Table.Rows
                    If Not IsDBNull(row("LanguageLevel")) Then
                        row("LanguageLevel") = mapLanguageQualification(CInt(row("LanguageLevel")), DeletedLevel)
                    End If
                Next

                AgentLanguage_DataAdapter.Update(AgentLanguage_Table)
                AgentLanguage_Table.AcceptChanges()
            End SyncLock

            CorrectLanguageGroupsQualifications(DeletedLevel, localOnly)

            updateAgentEffectiveLanguages()

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row or rows for one agent and language pair.
    ''' </summary>
    Private Sub Remove_LanguageQualification(AgentID As Int64, LanguageID As Integer)
        Try
            SyncLock AgentLanguage_Table
                Dim Rows() = AgentLanguage_Table.Select("AgentID = " & AgentID & " and LanguageID = " & LanguageID)
                For i = 0 To Rows.Length - 1
                    Dim row = Rows(i)
                    row.Delete()
                Next
                AgentLanguage_DataAdapter.Update(AgentLanguage_Table)
                AgentLanguage_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces an agent's whole set of qualifications with the given dictionary. Passing Nothing
    ''' removes all of the agent's languages.
    ''' </summary>
    Public Sub SetLanguageQualifications(AgentID As Int64, Languages As Dictionary(Of Integer, Struct_LanguageQualificationEntry), localOnly As Boolean)
        Try
            If Not Languages Is Nothing Then
                For Each lq In Languages.Values
                    ' Removing first means Set_LanguageQualification always finds no row and
                    ' inserts one, so with localOnly False every entry is stored under a newly
                    ' assigned ID.
                    Remove_LanguageQualification(AgentID, lq.LanguageID)
                    Set_LanguageQualification(AgentID, lq, localOnly)
                Next
            End If

            'Remove the other Languages
            Dim Rows() = AgentLanguage_Table.Select("AgentID = " & AgentID)
            ' Any remaining row whose language is not in the dictionary is deleted. The Rows array
            ' is a snapshot, so deleting while looping does not skip entries.
            For i = 0 To Rows.Length - 1
                Dim row = Rows(i)
                Dim Delete As Boolean = True
                If Not Languages Is Nothing Then
                    For Each Language In Languages.Values
                        If Language.LanguageID = CInt(row("LanguageID")) Then
                            Delete = False
                            Exit For
                        End If
                    Next
                End If
                If Delete Then
                    Remove_LanguageQualification(AgentID, row("LanguageID"))
                End If

            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the largest ID in Language_Table, or 1 when the table is empty.
    ''' </summary>
    Private Function getLanguageID() As Integer
        getLanguageID = 1
        Try
            SyncLock Language_Table
                If Language_Table.Rows.Count > 0 Then
                    getLanguageID = CInt(Language_Table.Compute("MAX(ID)", "")) + 1
                Else
                    getLanguageID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for AgentLanguage_Table, but it also falls back to 1 when MAX(ID) is DBNull, for
    ''' example when every row's ID is NULL.
    ''' </summary>
    Private Function AgentLanguageID() As Integer
        AgentLanguageID = 1
        Try
            SyncLock AgentLanguage_Table
                If AgentLanguage_Table.Rows.Count > 0 AndAlso Not IsDBNull(AgentLanguage_Table.Compute("MAX(ID)", "")) Then
                    AgentLanguageID = CInt(AgentLanguage_Table.Compute("MAX(ID)", "")) + 1
                Else
                    AgentLanguageID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

End Module
