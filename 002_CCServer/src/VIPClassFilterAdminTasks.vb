''' <summary>
''' Keeps an in-memory copy of the VIPs table, whose rows map a VIP name, description and number to
''' a VIP class ID. Load_VIPClassFilters fills the table, and the Get functions build
''' Struct_VIPClassFilter dictionaries keyed by row ID. Saves and deletes change the table under its
''' lock, write back through the adapter and accept the changes. Deleting filters also removes
''' matching skill links through SkillVIPsAdminTasks.Delete_SkillVIP. Saves and single-filter
''' deletes are forwarded to the master/standby peer unless localOnly is set.
''' </summary>
Module VIPClassFilterAdminTasks
    Private VIPClassFilter_Table As New System.Data.DataTable
    Private VIPClassFilter_DataAdapter As New SqlClient.SqlDataAdapter("Select * from VIPs", SQLConnectionString)
    Private VIPClassFilter_CommandBuilder As New SqlClient.SqlCommandBuilder(VIPClassFilter_DataAdapter)

    Public Sub Load_VIPClassFilters()
        Try
            ' Cleared first so a reload replaces rather than adds to the rows already held.
            VIPClassFilter_Table.Clear()
            VIPClassFilter_DataAdapter.Fill(VIPClassFilter_Table)
            ServerTrace.Info(VIPClassFilter_Table.Rows.Count, " VIP elements loaded")

            For Each row As System.Data.DataRow In VIPClassFilter_Table.Rows
                Dim struct_VIPClassFilter As New VellaTo.GeneralDefinitions.Struct_VIPClassFilter
                With struct_VIPClassFilter

                    .ID = row("ID")
                    .Description = row("VIPDescription")
                    .Name = row("VIPName")
                    .RegExpression = row("VIPNumber")
                    .VIPClass = row("VIPClass")
                End With

            Next


        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fields are assigned from row values by implicit conversion, so a DBNull column throws; the
    ''' Catch logs it and the dictionary read so far is returned.
    ''' </summary>
    Public Function Get_VIPClassFilters() As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_VIPClassFilter)
        Dim dic_VIPClassFilters As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_VIPClassFilter)
        Try
            SyncLock (VIPClassFilter_Table)
            For Each row As System.Data.DataRow In VIPClassFilter_Table.Rows
                Dim struct_VIPClassFilter As New VellaTo.GeneralDefinitions.Struct_VIPClassFilter
                With struct_VIPClassFilter

                    .ID = row("ID")
                    .Description = row("VIPDescription")
                    .Name = row("VIPName")
                    .RegExpression = row("VIPNumber")
                    .VIPClass = row("VIPClass")
                End With

                dic_VIPClassFilters.Add(struct_VIPClassFilter.ID, struct_VIPClassFilter)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return dic_VIPClassFilters
    End Function

    Public Function Get_VIPClassFilter(ByVal VIPClass As VellaTo.GeneralDefinitions.Struct_VIPClass) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_VIPClassFilter)
        Dim dic_VIPClassFilters As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_VIPClassFilter)
        Try
            SyncLock (VIPClassFilter_Table)
            For Each row As System.Data.DataRow In VIPClassFilter_Table.Rows
                ' CInt on the VIPClass column throws for a DBNull value, which ends the loop with
                ' a partial result.
                If VIPClass.ID = CInt(row("VIPClass")) Then
                    Dim struct_VIPClassFilter As New VellaTo.GeneralDefinitions.Struct_VIPClassFilter
                    With struct_VIPClassFilter

                        .ID = row("ID")
                        .Description = row("VIPDescription")
                        .Name = row("VIPName")
                        .RegExpression = row("VIPNumber")
                        .VIPClass = row("VIPClass")
                    End With

                    dic_VIPClassFilters.Add(struct_VIPClassFilter.ID, struct_VIPClassFilter)
                End If
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return dic_VIPClassFilters
    End Function

    ''' <summary>
    ''' Follows the same new-or-existing and ID rules as Save_SkillVIP, but rolls back in-memory
    ''' changes if the database write fails.
    ''' </summary>
    Public Sub Save_VIPClassFilter(ByVal VIP As VellaTo.GeneralDefinitions.Struct_VIPClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (VIPClassFilter_Table)
                Dim NewItem As Boolean = False
                Dim VIPClassFilterRow As System.Data.DataRow
                ' Either an ID of 0 or an ID not found in the table creates a new row.
                If VIPClassFilter_Table.Select("ID = " & VIP.ID).Length = 0 Or VIP.ID = 0 Then
                    NewItem = True
                    VIPClassFilterRow = VIPClassFilter_Table.NewRow
                Else
                    NewItem = False
                    VIPClassFilterRow = VIPClassFilter_Table.Select("ID = " & VIP.ID)(0)
                End If
                With VIP
                    VIPClassFilterRow("VIPDescription") = .Description
                    VIPClassFilterRow("VIPName") = .Name
                    VIPClassFilterRow("VIPNumber") = .RegExpression
                    VIPClassFilterRow("VIPClass") = .VIPClass
                    If localOnly Then VIPClassFilterRow("ID") = .ID
                End With
                If NewItem = True Then
                    VIPClassFilter_Table.Rows.Add(VIPClassFilterRow)
                    If Not localOnly Then
                        ' The row is already added when GetID runs; with existing IDs 4 and 9 the
                        ' new filter gets 10, written back to VIP for the replication message.
                        VIP.ID = GetID()
                        VIPClassFilterRow("ID") = VIP.ID
                    End If
                End If
                ' RejectChanges reverts every pending change in the table, including a newly added
                ' row, so memory stays in step with the database.
                Try
                    VIPClassFilter_DataAdapter.Update(VIPClassFilter_Table)
                Catch
                    VIPClassFilter_Table.RejectChanges()
                    ' Rethrowing sends control to the outer Catch, so the failure is reported and
                    ' no replication message is sent.
                    Throw
                End Try
                ' Marks the written rows unchanged so later Update calls don't resend them.
                VIPClassFilter_Table.AcceptChanges()
            End SyncLock
            ' Replicates only after a successful write and only for saves not marked localOnly.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim VIPUpdateMassage As New VellaTo.VIPMessaging.MSG_Save_VIP
                VIPUpdateMassage.VIP = VIP
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(VIPUpdateMassage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the filter row by ID, then removes skill links whose VIPNumber equals this filter's
    ''' RegExpression.
    ''' </summary>
    Public Sub Delete_VIPClassFilter(ByVal VIP As VellaTo.GeneralDefinitions.Struct_VIPClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (VIPClassFilter_Table)
                For Each ir As System.Data.DataRow In VIPClassFilter_Table.Select("ID = " & VIP.ID)
                    ir.Delete()
                Next
                VIPClassFilter_DataAdapter.Update(VIPClassFilter_Table)
                VIPClassFilter_Table.AcceptChanges()
            End SyncLock
            ' Called after the filter lock is released; the skill-link deletion sends no
            ' replication message of its own.
            Delete_SkillVIP(VIP)
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim VIPDeleteMassage As New VellaTo.VIPMessaging.MSG_Delete_VIP
                VIPDeleteMassage.VIP = VIP
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(VIPDeleteMassage)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every filter of the given class along with their skill links; nothing is replicated.
    ''' </summary>
    Public Sub Delete_VIPClassFilter(ByVal VIPClass As VellaTo.GeneralDefinitions.Struct_VIPClass)
        Try
            SyncLock (VIPClassFilter_Table)
                For Each ir As System.Data.DataRow In VIPClassFilter_Table.Select("VIPClass = " & VIPClass.ID)
                    ' VIPNumber is read before Delete because a deleted row's current values can't
                    ' be read; this holds the filter lock while Delete_SkillVIP takes the
                    ' skill-link lock.
                    Delete_SkillVIP(CStr(ir("VIPNumber")))
                    ir.Delete()
                Next
                ' One Update writes all deletions for the class together.
                VIPClassFilter_DataAdapter.Update(VIPClassFilter_Table)
                VIPClassFilter_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Returns the largest in-memory ID plus one, 1 for an empty table, or 1 when the computation
    ''' throws.
    ''' </summary>
    Private Function GetID() As Integer
        Dim ID As Integer = 1
        Try
            SyncLock (VIPClassFilter_Table)
                If VIPClassFilter_Table.Rows.Count > 0 Then
                    ID = CInt(VIPClassFilter_Table.Compute("MAX(ID)", "")) + 1
                Else
                    ID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return ID
    End Function
End Module
