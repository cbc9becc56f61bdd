''' <summary>
''' Keeps an in-memory copy of the SkillVIPs table, which links skills to VIP numbers, and serves it
''' to admin code. Load_SkillVIPs fills the table. The Get_SkillVIPs overloads turn rows into
''' Struct_SkillVIPClassFilter values keyed by row ID. Save and delete routines change rows in the
''' table and then write them back to the database through the data adapter before calling
''' AcceptChanges. Every method except the load locks on the table object. Save and the ID/pair
''' delete also forward the change to the master/standby peer unless localOnly is set.
''' </summary>
Module SkillVIPsAdminTasks
    ''' <summary>
    ''' Holds the rows from the last fill or write; it is also the object every SyncLock below locks
    ''' on, so it must not be replaced.
    ''' </summary>
    Private SkillVIPs_Table As New System.Data.DataTable
    Private SkillVIPs_DataAdapter As New SqlClient.SqlDataAdapter("Select * from SkillVIPs", SQLConnectionString)
    ''' <summary>
    ''' Generates the INSERT, UPDATE and DELETE commands that the adapter's Update calls run,
    ''' derived from the select statement; it is never referenced again but must exist for Update to
    ''' work.
    ''' </summary>
    Private SkillVIPs_CommandBuilder As New SqlClient.SqlCommandBuilder(SkillVIPs_DataAdapter)

    Public Sub Load_SkillVIPs()
        Try
            ' Cleared first so a reload starts from an empty table instead of adding to the rows
            ' already held.
            SkillVIPs_Table.Clear()
            SkillVIPs_DataAdapter.Fill(SkillVIPs_Table)
            ServerTrace.Info(SkillVIPs_Table.Rows.Count, " SkillVIPs elements loaded")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matching is exact string equality between the filter's RegExpression and the stored
    ''' VIPNumber, not regex evaluation; a Nothing filter yields an empty dictionary.
    ''' </summary>
    Public Function Get_SkillVIPs(ByVal VIP As VellaTo.GeneralDefinitions.Struct_VIPClassFilter) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter)
        Dim dic_SkillVIPs As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter)
        Try
            SyncLock (SkillVIPs_Table)
            For Each row As System.Data.DataRow In SkillVIPs_Table.Rows
                If VIP IsNot Nothing AndAlso Not IsDBNull(row("VIPNumber")) AndAlso VIP.RegExpression = CStr(row("VIPNumber")) Then
                    Dim struct_SkillVIP As New VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter
                    With struct_SkillVIP
                        ' The If expression is typed Integer, so a DBNull SkillID becomes 0.
                        .SkillID = If(IsDBNull(row("SkillID")) = True, Nothing, CInt(row("SkillID")))
                        .RegExpression = If(IsDBNull(row("VIPNumber")) = True, "", CStr(row("VIPNumber")))
                        ' AppliesTo is stored as ProtoBuf bytes; a DBNull column gives an empty
                        ' channel map.
                        .AppliesTo = If(IsDBNull(row("AppliesTo")) = True, New Dictionary(Of VellaTo.GeneralEnums.ChannelType, Boolean), wellevex.Serializer.ProtoBufSerializer.Deserialize(Of Dictionary(Of VellaTo.GeneralEnums.ChannelType, Boolean))(DirectCast(row("AppliesTo"), Byte())))
                        .ID = row("ID")
                    End With
                    ' Add throws on a duplicate ID; the Catch logs it and the dictionary is
                    ' returned holding only the rows read before the failure.
                    dic_SkillVIPs.Add(struct_SkillVIP.ID, struct_SkillVIP)
                End If
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return dic_SkillVIPs
    End Function

    ''' <summary>
    ''' Same row mapping as the filtered overload, applied to every row.
    ''' </summary>
    Public Function Get_SkillVIPs() As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter)
        Dim dic_SkillVIPs As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter)
        Try
            SyncLock (SkillVIPs_Table)
            For Each row As System.Data.DataRow In SkillVIPs_Table.Rows
                Dim struct_SkillVIP As New VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter
                With struct_SkillVIP
                    .SkillID = If(IsDBNull(row("SkillID")) = True, Nothing, CInt(row("SkillID")))
                    .RegExpression = If(IsDBNull(row("VIPNumber")) = True, "", CStr(row("VIPNumber")))
                    .AppliesTo = If(IsDBNull(row("AppliesTo")) = True, New Dictionary(Of VellaTo.GeneralEnums.ChannelType, Boolean), wellevex.Serializer.ProtoBufSerializer.Deserialize(Of Dictionary(Of VellaTo.GeneralEnums.ChannelType, Boolean))(DirectCast(row("AppliesTo"), Byte())))
                    .ID = row("ID")
                End With
                dic_SkillVIPs.Add(struct_SkillVIP.ID, struct_SkillVIP)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return dic_SkillVIPs
    End Function

    ''' <summary>
    ''' With localOnly True, the ID comes from the argument and nothing is replicated; otherwise a
    ''' new row gets a locally computed ID and the change is sent to the peer.
    ''' </summary>
    Public Sub Save_SkillVIP(ByVal SkillVIPs As VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (SkillVIPs_Table)
                Dim NewItem As Boolean = False
                Dim SkillVIPRow As System.Data.DataRow
                ' Or evaluates both sides, and either condition makes a new row: ID 0, or ID 12
                ' when no row has ID 12, both insert.
                If SkillVIPs_Table.Select("ID = " & SkillVIPs.ID).Length = 0 Or SkillVIPs.ID = 0 Then
                    NewItem = True
                    SkillVIPRow = SkillVIPs_Table.NewRow
                Else
                    NewItem = False
                    SkillVIPRow = SkillVIPs_Table.Select("ID = " & SkillVIPs.ID)(0)
                End If
                With SkillVIPs
                    SkillVIPRow("SkillID") = .SkillID
                    SkillVIPRow("VIPNumber") = .RegExpression
                    SkillVIPRow("AppliesTo") = wellevex.Serializer.ProtoBufSerializer.Serialize(Of Dictionary(Of VellaTo.GeneralEnums.ChannelType, Boolean))(.AppliesTo)
                    ' Only localOnly saves copy the caller's ID, so an incoming ID is stored
                    ' unchanged.
                    If localOnly Then SkillVIPRow("ID") = .ID
                End With
                If NewItem = True Then
                    SkillVIPs_Table.Rows.Add(SkillVIPRow)
                    If Not localOnly Then
                        ' GetID runs after Rows.Add, inside the same reentrant lock; with existing
                        ' IDs 3 and 7 it returns 8, which is also written back to the argument so
                        ' the replication message carries it.
                        SkillVIPs.ID = GetID()
                        SkillVIPRow("ID") = SkillVIPs.ID
                    End If
                End If
                ' Update sends the pending insert or update; AcceptChanges then marks rows
                ' unchanged so the next Update does not resend them.
                SkillVIPs_DataAdapter.Update(SkillVIPs_Table)
                SkillVIPs_Table.AcceptChanges()
            End SyncLock
            ' Runs only after the database write succeeded, because an exception jumps straight to
            ' the Catch.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim SkillVIPUpdateMassage As New VellaTo.VIPMessaging.MSG_Save_SkillVIP
                SkillVIPUpdateMassage.SkillVIP = SkillVIPs
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(SkillVIPUpdateMassage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row with the given ID and also every row with the same SkillID and VIPNumber
    ''' pair, so duplicates under other IDs go too.
    ''' </summary>
    Public Sub Delete_SkillVIP(ByVal SkillVIPs As VellaTo.GeneralDefinitions.Struct_SkillVIPClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (SkillVIPs_Table)
                For Each ir As System.Data.DataRow In SkillVIPs_Table.Select("ID = " & SkillVIPs.ID)
                    ir.Delete()
                Next
                ' Select returns only current rows, so rows deleted by the first loop are not
                ' returned again; quotes are doubled for the filter syntax, e.g. O'Neil becomes
                ' 'O''Neil'.
                For Each ir As System.Data.DataRow In SkillVIPs_Table.Select("SkillID = " & SkillVIPs.SkillID & " and VIPNumber = '" & Replace(SkillVIPs.RegExpression, "'", "''") & "'")
                    ir.Delete()
                Next
                SkillVIPs_DataAdapter.Update(SkillVIPs_Table)
                SkillVIPs_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim SkillVIPDeleteMassage As New VellaTo.VIPMessaging.MSG_Delete_SkillVIP
                SkillVIPDeleteMassage.SkillVIP = SkillVIPs
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(SkillVIPDeleteMassage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every link whose VIPNumber equals the filter's RegExpression; no replication message
    ''' is sent from here.
    ''' </summary>
    Public Sub Delete_SkillVIP(ByVal VIP As VellaTo.GeneralDefinitions.Struct_VIPClassFilter)
        Try
            SyncLock (SkillVIPs_Table)
                For Each ir As System.Data.DataRow In SkillVIPs_Table.Select("VIPNumber = '" & Replace(VIP.RegExpression, "'", "''") & "'")
                    ir.Delete()
                Next
                SkillVIPs_DataAdapter.Update(SkillVIPs_Table)
                SkillVIPs_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every link for the given skill ID, without replication.
    ''' </summary>
    Public Sub Delete_SkillVIP(ByVal Skill As VellaTo.GeneralDefinitions.Struct_Skill)
        Try
            SyncLock (SkillVIPs_Table)
                For Each ir As System.Data.DataRow In SkillVIPs_Table.Select("SkillID = " & Skill.ID)
                    ir.Delete()
                Next
                SkillVIPs_DataAdapter.Update(SkillVIPs_Table)
                SkillVIPs_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the filter overload but keyed by a raw VIPNumber string.
    ''' </summary>
    Public Sub Delete_SkillVIP(ByVal VIPNumber As String)
        Try
            SyncLock (SkillVIPs_Table)
                For Each ir As System.Data.DataRow In SkillVIPs_Table.Select("VIPNumber = '" & Replace(VIPNumber, "'", "''") & "'")
                    ir.Delete()
                Next
                SkillVIPs_DataAdapter.Update(SkillVIPs_Table)
                SkillVIPs_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns one more than the largest ID in the table, or 1 when the table is empty or the
    ''' computation throws.
    ''' </summary>
    Private Function GetID() As Integer
        Dim ID As Integer = 1
        Try
            SyncLock (SkillVIPs_Table)
                If SkillVIPs_Table.Rows.Count > 0 Then
                    ' MAX is computed over the in-memory rows only, e.g. IDs 1, 2 and 5 give 6.
                    ID = CInt(SkillVIPs_Table.Compute("MAX(ID)", "")) + 1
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
