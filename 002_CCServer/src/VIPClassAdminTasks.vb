' Keeps VIP class definitions in a DataTable filled from the VIPClasses database table, and in the
' public VIPClasses dictionary keyed by ID. Load_VIPClasses fills both. Save_VIPClass and
' Delete_VIPClass change the table, push the change to the database through the adapter, update
' the dictionary and, unless localOnly is set, forward the change to the master/standby peer.
' Get_VIPClassesData, the writes and GetID are serialized by locking on VIPClass_Table.
Imports System.Data.SqlClient
Imports VellaTo
Imports System.ComponentModel

Module VIPClassAdminTasks

    ''' <summary>
    ''' Shared cache that Get_VIPClasses hands out directly; Load_VIPClasses and Save_VIPClass add
    ''' entries and Delete_VIPClass removes them.
    ''' </summary>
    Public VIPClasses As New Dictionary(Of Integer, GeneralDefinitions.Struct_VIPClass)
    Dim VIPClass_Table As New DataTable
    Dim VIPClass_DataAdapter As New SqlDataAdapter("Select * from VIPClasses", SQLConnectionString)
    ''' <summary>
    ''' The command builder gives the adapter the insert, update and delete commands that Update
    ''' needs, derived from the select query.
    ''' </summary>
    Dim VIPClass_CommandBuilder As New SqlCommandBuilder(VIPClass_DataAdapter)
    Public Sub Load_VIPClasses()
        Try
            VIPClass_Table.Clear()
            VIPClass_DataAdapter.Fill(VIPClass_Table)
            Dim SQLResults As DataRow()
            SQLResults = VIPClass_Table.Select
            For Each Result In SQLResults
                Dim VIPClass As New GeneralDefinitions.Struct_VIPClass
                With VIPClass
                    If Not IsDBNull(Result.Item("Description")) Then .Description = Result.Item("Description") Else .Description = String.Empty
                    If Not IsDBNull(Result.Item("VIPLevel")) Then .Priority = Result.Item("VIPLevel")
                    If Not IsDBNull(Result.Item("VIPClass")) Then .Name = Result.Item("VIPClass")
                    .ID = If(IsDBNull(Result.Item("ID")), -1, Result.Item("ID"))
                End With
                ' Existing keys are skipped, so a reload never replaces cached entries. Rows with
                ' a null ID all map to -1, so only the first of them is kept.
                If Not VIPClasses.ContainsKey(VIPClass.ID) Then VIPClasses.Add(VIPClass.ID, VIPClass)
            Next Result
            ' Reports the number of table rows, which can be more than the dictionary count when
            ' rows were skipped above.
            ServerTrace.Info(VIPClass_Table.Rows.Count, " VIPClass elements loaded")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Function Get_VIPClasses() As Dictionary(Of Integer, GeneralDefinitions.Struct_VIPClass)
        ' Returns the live cache object, not a copy, so any change the caller makes is seen by
        ' every other user of VIPClasses.
        Return VIPClasses
    End Function
    Public Function Get_VIPClassesData() As Dictionary(Of Integer, GeneralDefinitions.Struct_VIPClass)
        ' Built fresh from the table on each call, independent of the VIPClasses cache.
        Dim Datas As New Dictionary(Of Integer, GeneralDefinitions.Struct_VIPClass)
        Try
            SyncLock VIPClass_Table
            Dim SQLResults As DataRow()
            SQLResults = VIPClass_Table.Select
            For Each Result In SQLResults
                Dim VIPClass As New GeneralDefinitions.Struct_VIPClass
                With VIPClass
                    If Not IsDBNull(Result.Item("Description")) Then .Description = Result.Item("Description") Else .Description = String.Empty
                    .Priority = Result.Item("VIPLevel")
                    .Name = Result.Item("VIPClass")
                    .ID = If(IsDBNull(Result.Item("ID")), -1, Result.Item("ID"))
                End With
                ' A duplicate ID makes Add throw; the catch below then returns only the entries
                ' added before it.
                Datas.Add(VIPClass.ID, VIPClass)
            Next Result
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Datas
    End Function
    Public Sub Save_VIPClass(ByVal VIPClass As GeneralDefinitions.Struct_VIPClass, ByVal localOnly As Boolean)
        Try
            SyncLock VIPClass_Table
                Dim NewRecord As Boolean = False
                Dim SQlResult As DataRow
                ' ID 0 always means a new record, as does an ID with no matching row.
                If VIPClass_Table.Select("ID = " & VIPClass.ID).Length = 0 Or VIPClass.ID = 0 Then
                    NewRecord = True
                    SQlResult = VIPClass_Table.NewRow
                Else
                    NewRecord = False
                    SQlResult = VIPClass_Table.Select("ID = " & VIPClass.ID)(0)
                End If
                With VIPClass
                    SQlResult.Item("Description") = .Description
                    SQlResult.Item("VIPLevel") = .Priority
                    SQlResult.Item("VIPClass") = .Name
                    ' A local save keeps the caller's ID, so both servers use the same key.
                    If localOnly Then SQlResult.Item("ID") = .ID
                End With
                If NewRecord Then
                    VIPClass_Table.Rows.Add(SQlResult)
                    If Not localOnly Then
                        ' GetID runs after the row is already in the table and takes the same lock
                        ' again, which SyncLock allows on one thread. With IDs 1 and 4 present,
                        ' the new ID is 5.
                        SQlResult.Item("ID") = GetID()
                        VIPClass.ID = SQlResult.Item("ID")
                    End If
                End If
                Try
                    VIPClass_DataAdapter.Update(VIPClass_Table)
                Catch
                    ' Restores the in-memory table to its last accepted state. The rethrow reaches
                    ' the outer handler, so the cache update and replication are skipped.
                    VIPClass_Table.RejectChanges()
                    Throw
                End Try
                VIPClass_Table.AcceptChanges()

                If NewRecord Then
                    Dim clonedLocation As New GeneralDefinitions.Struct_VIPClass
                    clonedLocation = VIPClass
                    VIPClasses.Add(clonedLocation.ID, clonedLocation)
                Else
                    If VIPClasses.ContainsKey(VIPClass.ID) Then
                        VIPClasses(VIPClass.ID) = VIPClass
                    End If
                End If
            End SyncLock
            ' Only non-local saves are forwarded, so a save applied with localOnly set is not sent
            ' on again.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.VIPMessaging.MSG_Save_VIPClass
                msg.VIPClass = VIPClass
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_VIPClass(ByVal VIPClass As GeneralDefinitions.Struct_VIPClass, ByVal localOnly As Boolean)
        Try
            SyncLock VIPClass_Table
                Dim SQLResults As DataRow()
                SQLResults = VIPClass_Table.Select("ID = " & VIPClass.ID)
                For Each Result In SQLResults
                    Result.Delete()
                Next Result
                VIPClass_DataAdapter.Update(VIPClass_Table)
                VIPClass_Table.AcceptChanges()
            End SyncLock
            SyncLock VIPClass_Table
                ' Remove on an absent ID returns without throwing, so deleting an uncached class
                ' still succeeds.
                VIPClasses.Remove(VIPClass.ID)
            End SyncLock
            Delete_VIPClassFilter(VIPClass)
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.VIPMessaging.MSG_Delete_VIPClass
                msg.VIPClass = VIPClass
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Private Function GetID() As Integer
        Dim Temp As Integer = 1
        Try
            SyncLock VIPClass_Table
                If VIPClass_Table.Rows.Count > 0 Then
                    Temp = VIPClass_Table.Compute("MAX(ID)", "") + 1
                Else : Temp = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        ' An error during the computation leaves the result at 1.
        Return Temp
    End Function
End Module
