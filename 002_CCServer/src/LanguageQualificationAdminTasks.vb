' Maintains the language qualification levels, each with an ID, a description and a numeric level,
' in the LanguageLevels SQL table, a module-level DataTable copy of it and a concurrent dictionary
' keyed by ID. Load_LanguageQualifications must run first: it fills the DataTable from the
' database and then rebuilds the dictionary from its rows. Saves and deletes change the DataTable
' under a lock on it, write the change through the adapter, update the dictionary and, unless
' localOnly is set, send a replication message to the peer server when one exists. Deleting a
' level also moves every higher level down by one.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports wellevex.Tracing.TraceSwitches

Public Module LanguageQualificationAdminTasks


    'this object holds the current language qualification definitions
    Public ReadOnly LanguageQualifications As New Concurrent.ConcurrentDictionary(Of Integer, Struct_LanguageQualification)

    Private TraceHead As String = "LanguageQualifications: "
    ''' <summary>
    ''' Shared working copy of the table; every write path locks on this object, and because
    ''' SyncLock is reentrant, Save can call AddToDataTable or UpdateDataTable while already holding
    ''' it.
    ''' </summary>
    Private DataTable As New DataTable
    Private DataAdapter As New SqlClient.SqlDataAdapter("Select * from LanguageLevels", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives the insert, update and delete commands that DataAdapter.Update
    ''' runs from the select above.
    ''' </summary>
    Private CommandBuilder As New SqlClient.SqlCommandBuilder(DataAdapter)

    Private Sub FillDataTable()
        Try
            ' Clearing first keeps a reload from appending duplicate rows; a fill failure is only
            ' logged, so the traced row count can then be zero.
            DataTable.Clear()
            DataAdapter.Fill(DataTable)
            ' Marks the loaded rows unchanged so a later Update sends only new edits.
            DataTable.AcceptChanges()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        ServerTrace.Info(TraceHead, DataTable.Rows.Count, " Table elements read")
    End Sub

    Private Sub AddToDataTable(ByVal QualificationToSave As Struct_LanguageQualification, ByVal localOnly As Boolean)
        Try
            SyncLock DataTable
                Dim newRow As DataRow = DataTable.NewRow
                newRow("Description") = QualificationToSave.Name
                newRow("Level") = QualificationToSave.Qualification
                ' With localOnly the caller's ID is kept; otherwise the ID is filled in from GetID
                ' after the row joins the table.
                If localOnly Then newRow("ID") = QualificationToSave.ID
                DataTable.Rows.Add(newRow)
                If Not localOnly Then newRow("ID") = GetID()
                ' Writes the pending insert; if anything fails, RejectChanges drops the
                ' uncommitted row and the exception goes back to the caller.
                DataAdapter.Update(DataTable)
                DataTable.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
            DataTable.RejectChanges()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns one more than the highest ID in the table, e.g. IDs 1, 2 and 5 give 6; an empty
    ''' table or a failed computation gives 1.
    ''' </summary>
    Private Function GetID() As Integer
        Dim newID As Integer = 1
        Try
            SyncLock DataTable
                If DataTable.Rows.Count > 0 Then
                    newID = CInt(DataTable.Compute("MAX(ID)", "")) + 1
                Else
                    newID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return newID
    End Function

    Private Sub UpdateDataTable(ByVal QualificationToSave As Struct_LanguageQualification, ByVal localOnly As Boolean)
        Try
            ServerTrace.Info(TraceHead, "Update Qualification with ID ", QualificationToSave.ID, ", description " & QualificationToSave.Name & ", level " & QualificationToSave.Qualification & " in DataTable")
            SyncLock DataTable
                Dim dr As DataRow() = DataTable.Select("ID = " & QualificationToSave.ID.ToString)
                ' A missing ID is only traced, not treated as an error, and nothing is written.
                If dr.Length = 0 Then
                    ServerTrace.Info(TraceHead, "UpdateDataTable failed. Unable to find level with ID ", QualificationToSave.ID, ", description " & QualificationToSave.Name & ", level " & QualificationToSave.Qualification)
                Else
                    Dim row As DataRow = dr(0)
                    row("Description") = QualificationToSave.Name
                    row("Level") = QualificationToSave.Qualification
                    If localOnly Then row("ID") = QualificationToSave.ID
                    DataAdapter.Update(DataTable)
                End If
                DataTable.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
            ' Undoes the in-memory edits so the table matches the database again, then rethrows.
            DataTable.RejectChanges()
            Throw
        End Try
    End Sub
    Private Sub FillDictionary()
        ' Built from the table rows, so FillDataTable must have run first.
        LanguageQualifications.Clear()
        For Each dr As DataRow In DataTable.Rows
            Try
                ' Null columns become -1 for level and ID and an empty description, so rows with a
                ' null ID all share key -1.
                Dim newLanguageLevel_ADMIN As Struct_LanguageQualification = New Struct_LanguageQualification With {
                    .Qualification = CInt(If(IsDBNull(dr("Level")), -1, dr("Level"))),
                    .Name = CStr(If(IsDBNull(dr("Description")), "", dr("Description"))),
                    .ID = CInt(If(IsDBNull(dr("ID")), -1, dr("ID")))
                }
                ' TryAdd keeps the first row for an ID and skips later duplicates; the per-row Try
                ' lets one unreadable row be skipped without losing the rest.
                LanguageQualifications.TryAdd(newLanguageLevel_ADMIN.ID, newLanguageLevel_ADMIN)

            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
        Next
        ServerTrace.Info(TraceHead, "Language Qualification Dictionary filled with ", LanguageQualifications.Count, " entries")
    End Sub
    Private Sub TraceDictionary()
        Try
            If ServerTraceSwitch.TraceVerbose Then
                ServerTrace.Verbose(TraceHead, "Langaueg Qualification dictionary content")
                For Each pair As Struct_LanguageQualification In LanguageQualifications.Values
                    ServerTrace.Verbose(TraceHead, pair.ID, ", ", pair.Name, ", ", pair.Qualification)
                Next
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Errors are logged, not thrown, leaving whatever state was reached.
    ''' </summary>
    Public Sub Load_LanguageQualifications()
        Try
            FillDataTable()
            ServerTrace.Verbose(DataTableToString(DataTable, "Language level datatable"))
            FillDictionary()
            TraceDictionary()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Save_LanguageQualification(ByVal QualificationToSave As Struct_LanguageQualification, ByVal localOnly As Boolean)
        Try
            ServerTrace.Info(TraceHead, "Save Qualification with ID ", QualificationToSave.ID, ", description " & QualificationToSave.Name & ", level " & QualificationToSave.Qualification)
            SyncLock DataTable
                ' An existing row with this ID means update; otherwise the qualification is
                ' inserted.
                If DataTable.Select("ID = " & QualificationToSave.ID.ToString).Length = 0 Then
                    AddToDataTable(QualificationToSave, localOnly)
                    ' The assigned ID is the highest ID in the table, since the new row was given
                    ' MAX(ID) + 1.
                    If Not localOnly Then QualificationToSave.ID = CInt(DataTable.Compute("MAX(ID)", ""))
                    LanguageQualifications.TryAdd(QualificationToSave.ID, QualificationToSave)
                    ServerTrace.Info(TraceHead, "New level ", QualificationToSave.Qualification, " with description " & QualificationToSave.Name & ", Set ID to " & QualificationToSave.ID)
                Else
                    UpdateDataTable(QualificationToSave, localOnly)
                    ' The indexer replaces the entry, or adds it if the dictionary lacks that ID.
                    LanguageQualifications(QualificationToSave.ID) = QualificationToSave
                End If
            End SyncLock
            ' Saves with localOnly set are not forwarded; the message carries the qualification
            ' with any ID assigned above.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ReplicateLevelMessage As New LanguageMessaging.MSG_Save_LanguageQualification With {
                    .Qualification = QualificationToSave
                }
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReplicateLevelMessage)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_LanguageQualification(ByVal QualificationToDelete As Struct_LanguageQualification, ByVal localOnly As Boolean)
        Try
            ServerTrace.Info(TraceHead, "Delete Qualification with ID ", QualificationToDelete.ID, ", description ", QualificationToDelete.Name, ", Qualification ", QualificationToDelete.Qualification)
            SyncLock DataTable
                With QualificationToDelete
                    Dim dr As DataRow() = DataTable.Select("ID = " & .ID.ToString)
                    ' Every row with the ID is deleted; Update then sends the deletes to the
                    ' database.
                    For Each row As DataRow In dr
                        row.Delete()
                    Next
                    DataAdapter.Update(DataTable)
                    DataTable.AcceptChanges()
                End With
            End SyncLock
            Dim removedQualification As Struct_LanguageQualification = Nothing
            ' Only when the ID was in the dictionary are the remaining levels renumbered and the
            ' dependent data corrected; the database rows are deleted either way.
            If LanguageQualifications.TryRemove(QualificationToDelete.ID, removedQualification) Then
                SyncLock DataTable
                    For Each pair As Struct_LanguageQualification In LanguageQualifications.Values ' change all levels > level to delete to level - 1
                        ' Closes the gap left by the removed level: deleting level 2 from levels 1
                        ' to 4 turns 3 into 2 and 4 into 3, each written back through
                        ' UpdateDataTable.
                        If pair.Qualification > QualificationToDelete.Qualification Then
                            pair.Qualification -= 1
                            UpdateDataTable(pair, localOnly)
                        End If
                    Next
                End SyncLock
                ' These three calls receive the deleted level and the localOnly flag after the
                ' table has been renumbered.
                CorrectLanguageQualification(QualificationToDelete.Qualification, localOnly) ' update all language levels in use
                CorrectACDLanguageQualification(QualificationToDelete.Qualification, localOnly)
                CorrectCampaignLanguageQualification(QualificationToDelete.Qualification, localOnly)
            Else
                ServerTrace.Info(TraceHead, "Delete failed. Language Qualification with ", QualificationToDelete.ID, " was not found.")
            End If
            ServerTrace.Verbose(DataTableToString(DataTable, "Language Qualification datatable"))
            TraceDictionary()

            ' Replication is sent even when the ID was not found locally, unless localOnly is set
            ' or there is no peer.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ReplicateLevelMessage As New LanguageMessaging.MSG_Delete_LanguageQualification With {
                    .Qualification = QualificationToDelete
                }
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReplicateLevelMessage)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes both values unchanged to mapLanguageQualificationLevel and returns its result.
    ''' </summary>
    Public Function mapLanguageQualification(ByVal qualification As Integer, ByVal deletedQualification As Integer) As Integer
        Return mapLanguageQualificationLevel(qualification, deletedQualification)
    End Function
    ''' <summary>
    ''' Copies the current entries into a separate Dictionary, giving callers a snapshot; on an
    ''' error the entries copied so far are returned.
    ''' </summary>
    Public Function Get_LanguageQualifications_Dict() As Dictionary(Of Integer, Struct_LanguageQualification)
        Dim returnValue As New Dictionary(Of Integer, Struct_LanguageQualification)
        Try
            For Each item As KeyValuePair(Of Integer, Struct_LanguageQualification) In LanguageQualifications
                returnValue.Add(item.Key, item.Value)
            Next
        Catch ex As Exception
            ServerTrace.Error("Get_LanguageQualifications_Dict failed ", ex)
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Same snapshot as a list of values, in the concurrent dictionary's enumeration order, which
    ''' is not sorted by ID or level.
    ''' </summary>
    Public Function Get_LanguageQualifications_List() As List(Of Struct_LanguageQualification)
        Dim returnValue As New List(Of Struct_LanguageQualification)
        Try
            For Each item As KeyValuePair(Of Integer, Struct_LanguageQualification) In LanguageQualifications
                returnValue.Add(item.Value)
            Next
        Catch ex As Exception
            ServerTrace.Error("Get_LanguageQualifications_List failed ", ex)
        End Try
        Return returnValue
    End Function
End Module
