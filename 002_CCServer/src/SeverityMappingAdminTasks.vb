' Tabella contenente i SeverityMapping che servono alla valutazione dei valori degli indicatori
' e conseguentemente all'attivazione dei conispondenti allarmi.

Imports System.Data.SqlClient
Imports wellevex.Serializer
Imports VellaTo.SeverityMessaging
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Collections.Concurrent
Imports VellaTo
Public Module SeverityMappingAdminTasks
    ''' <summary>
    ''' Keyed by mapping ID. Evaluators read this dictionary directly to decide severities and
    ''' whether they run on a passive server.
    ''' </summary>
    Public ReadOnly SeverityMappings As New ConcurrentDictionary(Of Integer, SeverityMappingBase)
    Private ReadOnly SeverityMapping_Table As New DataTable
    ''' <summary>
    ''' Loads the whole table. The command builder below generates the insert, update and delete
    ''' commands that Update uses.
    ''' </summary>
    Private ReadOnly SeverityMapping_DataAdpater As New SqlDataAdapter("Select * From SeverityMapping", GlobalElements.SQLConnectionString)
    Private ReadOnly SeverityMapping_CommandBuilder As New SqlCommandBuilder(SeverityMapping_DataAdpater)
    Private ReadOnly UpdateLock As Object = New Object
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion()) With
        {
            .Head = "SeverityMapping: "
        }

    Public Sub LoadSeverityMappings()
        Try
            ' Only the DataTable is cleared. The dictionary is not cleared, so an ID that is
            ' already present keeps its existing entry when TryAdd runs below.
            SeverityMapping_Table.Clear()
            SeverityMapping_DataAdpater.Fill(SeverityMapping_Table)

            Trace.Info(SeverityMapping_Table.Rows.Count, " SeverityMapping Table elements read")

            For Each SeverityMapping_Row As DataRow In SeverityMapping_Table.Rows
                Dim SeverityMapping As SeverityMappingBase =
                        ProtoBufSerializer.Deserialize(Of SeverityMappingBase)(DirectCast(SeverityMapping_Row.Item("Mapping"), Byte()))
                SeverityMappings.TryAdd(SeverityMapping.ID, SeverityMapping)
            Next

            TraceSeverityMappingCount()

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub SaveSeverityMapping(ByVal SeverityMapping As SeverityMappingBase, ByVal localOnly As Boolean)
        Try
            SyncLock SeverityMapping_Table
                Dim IsNew As Boolean = False
                Dim Row As DataRow

                ' A mapping with ID 0 is always treated as new. Any other ID is treated as new
                ' only when the table has no row with that ID.
                If SeverityMapping_Table.Select("ID = " & SeverityMapping.ID).Length = 0 Or SeverityMapping.ID = 0 Then
                    ' SeverityMapping neu anlegen 
                    IsNew = True
                    Row = SeverityMapping_Table.NewRow
                Else
                    ' ansonsten die Daten aktualisieren
                    IsNew = False
                    Row = SeverityMapping_Table.Select("ID = " & SeverityMapping.ID)(0)
                End If

                With SeverityMapping
                    Row.Item("Mapping") = ProtoBufSerializer.Serialize(SeverityMapping)

                    ' If only the local server gets updated we explicitly set the ID, so that the local Database row fits to the dictionary SeverityMappings
                    If localOnly = True Then
                        ' For a local-only save, the row takes the mapping's ID before it is
                        ' added, so the database row and the dictionary key match.
                        Row.Item("ID") = .ID
                    End If
                End With

                If IsNew Then
                    SeverityMapping_Table.Rows.Add(Row)
                    ' For a save that will be replicated, the ID is written only after the row has
                    ' been added to the table.
                    If localOnly = False Then Row.Item("ID") = SeverityMapping.ID ' Set the ID after adding the row only if the destination is the cross-server update
                End If

                ' nur wenn es ein neuer Eintrag ist, muss mit Update() der Eintrag auch an das DataTable kommuniziert werden
                ' alle anderen Update fallen automatisch auf das Dictionary am Server
                SeverityMapping_DataAdpater.Update(SeverityMapping_Table)
                ' Marks every row as unchanged after the database write, so the next Update does
                ' not send the same inserts or deletes again.
                SeverityMapping_Table.AcceptChanges()

                If IsNew Then
                    ' TryAdd leaves any entry already stored under this ID in place. The update
                    ' branch below replaces an existing entry instead.
                    SeverityMappings.TryAdd(SeverityMapping.ID, SeverityMapping)
                Else
                    'check if it is already in the Dictionary
                    If SeverityMappings.ContainsKey(SeverityMapping.ID) Then
                        ' wenn ja, aktualisieren
                        SeverityMappings(SeverityMapping.ID) = SeverityMapping
                    Else
                        ' wenn nein, neu hinzufügen
                        SeverityMappings.TryAdd(SeverityMapping.ID, SeverityMapping)
                    End If
                End If
            End SyncLock

            ' Replication happens only when a peer exists and localOnly is False. A local-only
            ' save changes this server alone.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso localOnly = False Then
                Dim SQL As New MSG_Save_SeverityMapping With
                            {
                                .Mapping = SeverityMapping
                            }
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(SQL)
            End If

            TraceSeverityMappingCount()
        Catch ex As Exception
            ' Database or replication failures are reported to the admin side as well as traced.
            ' Any step after the one that failed is skipped.
            GlobalElements.SendAdminSQLFailure(ex)
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Delete_SeverityMapping(ByVal SeverityMapping As SeverityMappingBase, ByVal localOnly As Boolean)
        Try
            If SeverityMapping IsNot Nothing Then
                Trace.Info("Delete SeverityMapping with ID ", SeverityMapping.ID, " (", SeverityMappings.Count, ")")

                SyncLock SeverityMapping_Table
                    ' If no row matches the ID, the database is left as it is, but the dictionary
                    ' entry is still removed below.
                    Dim Rows() As DataRow = SeverityMapping_Table.Select("ID = " & SeverityMapping.ID)

                    For Each Row As DataRow In Rows
                        Row.Delete()
                    Next

                    SeverityMapping_DataAdpater.Update(SeverityMapping_Table)
                    SeverityMapping_Table.AcceptChanges()

                    If SeverityMappings.ContainsKey(SeverityMapping.ID) Then
                        SeverityMappings.TryRemove(SeverityMapping.ID, Nothing)
                    End If
                End SyncLock

                If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso localOnly = False Then
                    Dim SQL As New MSG_Delete_SeverityMapping()

                    ' set the message parameters
                    SQL.Mapping = SeverityMapping

                    GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(SQL)
                End If

                Trace.Verbose("SeverityMapping deleted (", SeverityMappings.Count, ")")
            Else
                Trace.Info("Can't delete SeverityMapping. SeverityMapping: " + "-")
            End If

            TraceSeverityMappingCount()
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            Trace.Error(ex)
        End Try
    End Sub

    Private Function GetID() As Integer
        Dim result As Integer = 1
        Try
            SyncLock SeverityMapping_Table
                If SeverityMapping_Table.Rows.Count > 0 Then
                    ' Returns one more than the highest ID in the table. For example, with IDs 3
                    ' and 7 the result is 8. An empty table, or any exception, gives 1.
                    result = CInt(SeverityMapping_Table.Compute("MAX(ID)", "")) + 1
                Else
                    result = 1
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return result
    End Function

    Private Sub TraceSeverityMappingCount()
        Try
            ' The count is traced only when the switch is set exactly to Verbose.
            If Trace.Switch.Level = TraceLevel.Verbose Then Trace.Verbose("SeverityMappings: ", SeverityMappings.Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Module
