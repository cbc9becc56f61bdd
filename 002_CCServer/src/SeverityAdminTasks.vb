' Keeps three things in step: the Severities database table, an in-memory DataTable copy of it,
' and the Severities dictionary keyed by ID. It also publishes a list sorted by level to
' SeverityMappingBase.AllSeverities. LoadSeverities runs first: it fills the table through the
' adapter, rebuilds the dictionary from the rows and publishes the list. SaveSeverity and
' Delete_Severity change the table under a lock on it and write through the adapter. They mirror
' the change into the dictionary and, unless localOnly is set, replicate it to the peer server.
' Both republish the sorted list in Finally, even after a failure.
Imports System.Data.SqlClient
Imports System.Collections.Concurrent
Imports CCServer.GlobalElements
Imports VellaTo
Imports VellaTo.SeverityMessaging

Imports wellevex.Tracing
Imports VellaTo.AlarmSystem
Imports System.Linq

Public Module SeverityAdminTasks

    Public ReadOnly Severities As New ConcurrentDictionary(Of Integer, Severity)
    Private ReadOnly DataTable As New DataTable
    ''' <summary>
    ''' The command builder derives insert, update and delete commands from this select, so Update
    ''' writes back whatever rows were added, changed or deleted in the table.
    ''' </summary>
    Private ReadOnly DataAdapter As New SqlDataAdapter("Select * from Severities", SQLConnectionString)
    Private ReadOnly CommandBuilder As New SqlCommandBuilder(DataAdapter)

    Private ReadOnly Trace As New wellevex.Tracing.Trace(TraceFacilities.AlarmTraceFacility, TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion()) With {.Head = "Severity: "}

    Private Sub FillDataTable()
        Try
            ' Clearing first makes a reload replace the rows rather than append to them.
            ' AcceptChanges marks the loaded rows unchanged, so a later Update does not write them
            ' back. A failed fill is only traced.
            DataTable.Clear()
            DataAdapter.Fill(DataTable)
            DataTable.AcceptChanges()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.Info(DataTable.Rows.Count, " Table elements read")
    End Sub

    Private Sub AddToDataTable(ByVal SeverityToSave As Severity, ByVal localOnly As Boolean)
        Try
            SyncLock DataTable
                Dim NewRow As DataRow = DataTable.NewRow()
                NewRow("Description") = SeverityToSave.Description
                NewRow("Name") = SeverityToSave.Name
                NewRow("Level") = SeverityToSave.Severity
                NewRow("Eventlog") = SeverityToSave.Eventlog
                NewRow("SendEMail") = SeverityToSave.SendEMail
                NewRow("SendSnmp") = SeverityToSave.SendSnmp
                ' With localOnly the caller's ID is kept. Otherwise the ID is assigned after the
                ' row is in the table, from GetID: with existing IDs 1, 2 and 5 the new row gets
                ' 6.
                If localOnly Then
                    NewRow("ID") = SeverityToSave.ID
                End If
                DataTable.Rows.Add(NewRow)
                If Not localOnly Then
                    NewRow("ID") = GetID()
                End If
                ' On failure the pending changes are rolled back in memory and the exception is
                ' rethrown to SaveSeverity, which reports it.
                DataAdapter.Update(DataTable)
                DataTable.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
            SyncLock DataTable
                DataTable.RejectChanges()
            End SyncLock
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the highest ID in the table, or 1 for an empty table. It also returns
    ''' 1 if Compute throws, because GetID is preset before the Try.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock DataTable
                If DataTable.Rows.Count > 0 Then
                    Return CInt(DataTable.Compute("MAX(ID)", "")) + 1
                Else
                    Return 1
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    Private Sub UpdateDataTable(ByVal SeverityToSave As Severity, ByVal localOnly As Boolean)
        Try
            Trace.Info("Update Level with ID ", SeverityToSave.ID, ", description " & SeverityToSave.Description & ", level " & SeverityToSave.Severity & " in DataTable")
            SyncLock DataTable
                ' Rows are matched by ID only. If none matches, nothing is written and the failure
                ' is only traced, but AcceptChanges still runs.
                Dim SeverityRows() As DataRow = DataTable.Select("ID = " & SeverityToSave.ID)
                If SeverityRows.Length = 0 Then
                    Trace.Info("UpdateDataTable failed. Unable to find level with ID ", SeverityToSave.ID, ", description " & SeverityToSave.Description & ", level " & SeverityToSave.Severity)
                Else
                    Dim LanguageRow As DataRow = SeverityRows(0)
                    LanguageRow("Description") = SeverityToSave.Description
                    LanguageRow("Name") = SeverityToSave.Name
                    LanguageRow("Level") = SeverityToSave.Severity
                    LanguageRow("Eventlog") = SeverityToSave.Eventlog
                    LanguageRow("SendEMail") = SeverityToSave.SendEMail
                    LanguageRow("SendSnmp") = SeverityToSave.SendSnmp
                    If localOnly Then
                        LanguageRow("ID") = SeverityToSave.ID
                    End If
                    DataAdapter.Update(DataTable)
                End If
                DataTable.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
            SyncLock DataTable
                DataTable.RejectChanges()
            End SyncLock
            Throw
        End Try
    End Sub

    Private Sub FillDictionary()
        ' The dictionary is rebuilt from scratch on each load. Null columns fall back to defaults:
        ' -1 for Level and ID, empty text, EventLogType.NoWriting and False. TryAdd keeps the
        ' first row for a repeated ID, and a row that fails to convert is traced and skipped.
        Severities.Clear()
        For Each LanguageRow As DataRow In DataTable.Rows
            Try
                Dim NewSeverity As Severity
                Dim SeverityClass As New Severity
                SeverityClass.Severity = If(IsDBNull(LanguageRow("Level")), -1, LanguageRow("Level"))
                SeverityClass.Description = If(IsDBNull(LanguageRow("Description")), "", LanguageRow("Description"))
                SeverityClass.Name = If(IsDBNull(LanguageRow("Name")), "", LanguageRow("Name"))
                SeverityClass.ID = If(IsDBNull(LanguageRow("ID")), -1, LanguageRow("ID"))
                SeverityClass.Eventlog = If(IsDBNull(LanguageRow("Eventlog")), EventLogType.NoWriting, LanguageRow("Eventlog"))
                SeverityClass.SendEMail = If(IsDBNull(LanguageRow("SendEMail")), False, LanguageRow("SendEMail"))
                SeverityClass.SendSnmp = If(IsDBNull(LanguageRow("SendSnmp")), False, LanguageRow("SendSnmp"))
                NewSeverity = SeverityClass
                Severities.TryAdd(NewSeverity.ID, NewSeverity)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Next
        Trace.Info("Severities: ", Severities.Count)
    End Sub

    Private Sub TraceSeverities()
        Try
            ' The listing is gated by the server trace switch's verbose level, while the lines go
            ' to this module's alarm trace.
            If TraceSwitches.ServerTraceSwitch.TraceVerbose Then
                Trace.Verbose("Severities: ", Severities.Count)
                For Each Severity As Severity In Severities.Values
                    Trace.Verbose(Severity.ID, ", ", Severity.Name, ", ", Severity.Description, ", ", Severity.Severity)
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub LoadSeverities()
        Try
            FillDataTable()
            ServerTrace.Verbose(DataTableToString(DataTable, "Severities datatable"))
            FillDictionary()
            TraceSeverities()
            SeverityMappingBase.AllSeverities = GetSeverityList()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub SaveSeverity(ByVal SeverityToSave As Severity, ByVal localOnly As Boolean)
        Try
            Trace.Info("Save level with ID ", SeverityToSave.ID, ", Name ", SeverityToSave.Name, ", description " & SeverityToSave.Description & ", level " & SeverityToSave.Severity)

            SyncLock DataTable
                Dim SeverityRows() As DataRow = DataTable.Select("ID = " & SeverityToSave.ID)
                ' ID 0 always takes the add path, even if a row with ID 0 exists. SyncLock is
                ' reentrant on the same thread, so AddToDataTable and UpdateDataTable can take the
                ' lock again while it is held here.
                If SeverityRows.Length = 0 Or SeverityToSave.ID = 0 Then
                    AddToDataTable(SeverityToSave, localOnly)
                    If Not localOnly Then
                        ' The new row was given MAX(ID)+1 and the lock is still held, so its ID
                        ' is read back as the current MAX(ID).
                        SeverityToSave.ID = CInt(DataTable.Compute("MAX(ID)", ""))
                    End If
                    ' The dictionary gets a new Severity copied field by field, not the caller's
                    ' object.
                    Severities.TryAdd(SeverityToSave.ID, New Severity With {.ID = SeverityToSave.ID, .Severity = SeverityToSave.Severity, .Name = SeverityToSave.Name, .Description = SeverityToSave.Description, .Eventlog = SeverityToSave.Eventlog, .SendEMail = SeverityToSave.SendEMail, .SendSnmp = SeverityToSave.SendSnmp})
                    Trace.Info("New level ", SeverityToSave.Severity, " with Name ", SeverityToSave.Name, " with description " & SeverityToSave.Description & ", Set ID to " & SeverityToSave.ID)
                Else
                    UpdateDataTable(SeverityToSave, localOnly)
                    ' The indexer overwrites the entry for this ID, or inserts it if absent.
                    Severities(SeverityToSave.ID) = New Severity With {.ID = SeverityToSave.ID, .Severity = SeverityToSave.Severity, .Name = SeverityToSave.Name, .Description = SeverityToSave.Description, .Eventlog = SeverityToSave.Eventlog, .SendEMail = SeverityToSave.SendEMail, .SendSnmp = SeverityToSave.SendSnmp}
                End If
            End SyncLock

            ' Changes applied with localOnly are not sent on, so only changes made here reach the
            ' peer server.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim Save_Severity As New MSG_Save_Severity
                Save_Severity.Severity = SeverityToSave
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Save_Severity)
            End If

        Catch ex As Exception
            ' Errors rethrown by the add or update paths arrive here. They are reported and
            ' traced, not passed to the caller.
            SendAdminSQLFailure(ex)
            Trace.Error(ex)
        Finally
            Try
                SeverityMappingBase.AllSeverities = GetSeverityList()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    Public Sub Delete_Severity(ByVal SeverityToDelete As Severity, ByVal localOnly As Boolean)
        Try
            Trace.Info("Delete Level with ID ", SeverityToDelete.ID, ", Name ", SeverityToDelete.Name, ", description " & SeverityToDelete.Description & ", level " & SeverityToDelete.Severity)

            SyncLock DataTable
                ' Every row with this ID is marked deleted, and all the deletions are written in
                ' one Update.
                Dim SeverityRows() As DataRow = DataTable.Select("ID = " & SeverityToDelete.ID)
                For Each SeverityRow As DataRow In SeverityRows
                    SeverityRow.Delete()
                Next
                DataAdapter.Update(DataTable)
                DataTable.AcceptChanges()
            End SyncLock
            Dim RemovedItem As Severity = Nothing

            ' Levels above the deleted one close the gap: deleting level 3 from levels 1 to 5
            ' turns 4 into 3 and 5 into 4. The dictionary objects are changed in place and each is
            ' written through UpdateDataTable. If the ID was not in the dictionary, no renumbering
            ' happens, although matching table rows were still deleted.
            If Severities.TryRemove(SeverityToDelete.ID, RemovedItem) Then
                SyncLock DataTable
                    For Each Severity As Severity In Severities.Values
                        If Severity.Severity > SeverityToDelete.Severity Then
                            Severity.Severity -= 1
                            UpdateDataTable(Severity, localOnly)
                        End If
                    Next
                End SyncLock
            Else
                Trace.Info("Delete failed. Severity ", SeverityToDelete.Name, " was not found.")
            End If
            ServerTrace.Verbose(DataTableToString(DataTable, "Language level datatable"))

            TraceSeverities()

            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim DeleteMessage As New MSG_Delete_Severity
                DeleteMessage.Severity = SeverityToDelete
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(DeleteMessage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            Trace.Error(ex)
        Finally
            Try
                SeverityMappingBase.AllSeverities = GetSeverityList()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    Public Function GetSeverityList() As List(Of Severity)
        ' The list is sorted ascending by level. On failure the empty list is returned instead of
        ' the exception.
        Dim SortedCollection As New List(Of Severity)
        Try
            SortedCollection = Severities.Values.OrderBy(Function(S) S.Severity).ToList()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return SortedCollection
    End Function
End Module
