' Keeps an in-memory copy of the ManagerSkills table, which links administrators (ManagerID) to
' skills and skill profiles, and writes each change straight back to the database through one
' adapter. Load_AdminACDs has to fill the table before the readers and writers see any rows. The
' readers turn rows into relation structures keyed by ID. The writers edit or delete rows, push
' them with Update and then call AcceptChanges. The other methods lock on the table object, and
' saves that are not local are replicated to the standby peer.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports VellaTo

Module AdminACDAdminTasks
    ''' <summary>
    ''' Shared cache of ManagerSkills rows; the object is also the SyncLock target for the methods
    ''' below.
    ''' </summary>
    Private AdminACD_Table As New DataTable
    Private AdminACD_DataAdapter As New SqlDataAdapter("Select * from ManagerSkills", SQLConnectionString)
    ''' <summary>
    ''' Builds the INSERT, UPDATE and DELETE commands from the Select * query, so that Update on the
    ''' adapter can write row changes back.
    ''' </summary>
    Private AdminACD_CommandBuilder As SqlCommandBuilder = New SqlCommandBuilder(AdminACD_DataAdapter)

    Public Sub Load_AdminACDs()
        Try
            ' Clearing first keeps a reload from adding the same rows a second time.
            AdminACD_Table.Clear()
            AdminACD_DataAdapter.Fill(AdminACD_Table)
            ServerTrace.Info(AdminACD_Table.Rows.Count, " AdminACD Table elements read")
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Function Get_AllAdminProfileRelations() As Dictionary(Of Integer, GeneralDefinitions.Struct_AdministratorProfileRelation)
        Dim Result As New Dictionary(Of Integer, GeneralDefinitions.Struct_AdministratorProfileRelation)
        Try
            SyncLock AdminACD_Table
                ' filling the list
                For Each row As DataRow In AdminACD_Table.Rows
                    Dim SingleACD As New GeneralDefinitions.Struct_AdministratorProfileRelation
                    With SingleACD
                        ' A DBNull column becomes -1 in the structure.
                        .ID = If(IsDBNull(row("ID")), -1, row("ID"))
                        .AdminID = If(IsDBNull(row("ManagerID")), -1, row("ManagerID"))
                        .SkillID = If(IsDBNull(row("SkillID")), -1, row("SkillID"))
                        .SkillProfileID = If(IsDBNull(row("SkillProfileID")), -1, row("SkillProfileID"))
                    End With
                    ' Add throws on a repeated ID; the catch logs it, and the dictionary filled so
                    ' far is returned.
                    Result.Add(SingleACD.ID, SingleACD)
                Next
                ServerTrace.Info(Result.Count, " ACDs loaded")
                Return Result
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        Return Result
    End Function

    Public Function Get_AdministratorProfileRelations(ByVal AdminName As String) As Dictionary(Of Integer, GeneralDefinitions.Struct_AdministratorProfileRelation)
        Try
            SyncLock AdminACD_Table
                ' The name is resolved to the admin's ID, which the row filter then matches
                ' against ManagerID.
                Dim ThisAdmin As GeneralDefinitions.Struct_Administrator = AdministrationAdminTasks.GetAdminData(AdminName, "")
                Dim Result As New Dictionary(Of Integer, GeneralDefinitions.Struct_AdministratorProfileRelation)
                ' filling the list
                For Each row As DataRow In AdminACD_Table.Select("ManagerID = " & ThisAdmin.ID)
                    Dim SingleACD As New GeneralDefinitions.Struct_AdministratorProfileRelation
                    With SingleACD
                        .SkillProfileID = If(IsDBNull(row("SkillProfileID")), -1, row("SkillProfileID"))
                        .AdminID = If(IsDBNull(row("ManagerID")), -1, row("ManagerID"))
                        .SkillID = If(IsDBNull(row("SkillID")), -1, row("SkillID"))
                        .ID = row("ID")
                    End With
                    Result.Add(SingleACD.ID, SingleACD)
                Next
                ServerTrace.Info(Result.Count, " ACDs loaded for Admin ", AdminName)
                Return Result
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        ' Any failure yields Nothing here, including one in the admin lookup or on a repeated ID,
        ' whereas Get_AllAdminProfileRelations returns its partial result.
        Return Nothing
    End Function

    Public Sub Save_AdminACD(ByVal AdminACDs As List(Of GeneralDefinitions.Struct_AdministratorProfileRelation), ByVal ForAdmin As GeneralDefinitions.Struct_Administrator, ByVal localOnly As Boolean)
        Try
            ' The admin's existing rows are removed first, so the list replaces the admin's
            ' relations, and a Nothing list leaves the admin with none. Delete_AdminACD logs its
            ' own errors, so saving goes on even if the removal failed.
            Delete_AdminACD(ForAdmin)
            If AdminACDs IsNot Nothing Then
                For Each ACD As GeneralDefinitions.Struct_AdministratorProfileRelation In AdminACDs
                    Save_AdminACD(ACD, localOnly)
                Next
                ' Only saves made without localOnly are forwarded, so a save made with localOnly
                ' is not sent on again. The whole list goes in one message.
                If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                    Dim Msg2Send As New AdministratorMessaging.MSG_AdministratorProfileRelations2
                    Msg2Send.ProfileRelations = AdminACDs
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Msg2Send)
                End If
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Private Sub Save_AdminACD(ByVal AdministratorProfileRelation As GeneralDefinitions.Struct_AdministratorProfileRelation, ByVal localOnly As Boolean)
        Try
            SyncLock AdminACD_Table
                Dim NewRow As Boolean = False
                Dim ACDRow As DataRow
                ' A row counts as new when no row has this ManagerID and SkillID, or when the
                ' relation's ID is 0; otherwise the first matching row is overwritten. After the
                ' public Save's removal, a match arises when the list holds the same ManagerID and
                ' SkillID twice, or holds a relation whose AdminID differs from ForAdmin.
                If AdminACD_Table.Select("ManagerID = " & AdministratorProfileRelation.AdminID & " and SkillID = " & AdministratorProfileRelation.SkillID).Length = 0 Or AdministratorProfileRelation.ID = 0 Then
                    NewRow = True
                    ACDRow = AdminACD_Table.NewRow
                Else
                    NewRow = False
                    ACDRow = AdminACD_Table.Select("ManagerID = " & AdministratorProfileRelation.AdminID & " and SkillID = " & AdministratorProfileRelation.SkillID)(0)
                End If
                With AdministratorProfileRelation
                    ACDRow("SkillProfileID") = .SkillProfileID
                    ACDRow("ManagerID") = .AdminID
                    ACDRow("SkillID") = .SkillID
                    ' With localOnly the given ID is written as is. Otherwise a new row gets its
                    ' ID below, and an existing row keeps its current ID.
                    If localOnly Then ACDRow("ID") = .ID
                End With
                If NewRow Then
                    AdminACD_Table.Rows.Add(ACDRow)
                    If Not localOnly Then
                        ' GetID runs after the row is added, while that row's ID is still empty,
                        ' and returns one more than the largest ID in the table; for example, IDs
                        ' 3 and 7 give 8.
                        AdministratorProfileRelation.ID = GetID()
                        ACDRow("ID") = AdministratorProfileRelation.ID
                    End If
                End If
                ' Sends the pending insert or update to the database; a failure goes to the
                ' rethrow below.
                AdminACD_DataAdapter.Update(AdminACD_Table)
                AdminACD_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ' The caller reports and logs the error and skips replication.
            Throw
        End Try
    End Sub

    Public Sub Delete_AdminACDs()
        Try
            SyncLock AdminACD_Table
                ' Each row is only marked deleted here; Update then issues a DELETE for every one,
                ' so ManagerSkills is emptied in the database as well as in the cache.
                For Each row As DataRow In AdminACD_Table.Rows
                    row.Delete()
                Next
                AdminACD_DataAdapter.Update(AdminACD_Table)
                AdminACD_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_AdminACD(ByVal AdminACD As GeneralDefinitions.Struct_AdministratorProfileRelation)
        Try
            SyncLock AdminACD_Table
                ' Removes the rows whose ID equals the relation's ID.
                Dim rows() As DataRow = AdminACD_Table.Select("ID = " & AdminACD.ID)
                For Each row As DataRow In rows
                    row.Delete()
                Next
                AdminACD_DataAdapter.Update(AdminACD_Table)
                AdminACD_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_AdminACD(ByVal ID As Integer)
        Try
            SyncLock AdminACD_Table
                ' The Integer is compared with SkillProfileID, not ID, so this removes every
                ' relation that uses that skill profile.
                Dim rows() As DataRow = AdminACD_Table.Select("SkillProfileID = " & ID)
                For Each row As DataRow In rows
                    row.Delete()
                Next
                AdminACD_DataAdapter.Update(AdminACD_Table)
                AdminACD_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_AdminACD(ByVal Admin As GeneralDefinitions.Struct_Administrator)
        Try
            ' A Nothing admin is skipped, which lets the public Save_AdminACD call this without a
            ' check.
            If Admin IsNot Nothing Then
                SyncLock AdminACD_Table
                    Dim rows() As DataRow = AdminACD_Table.Select("ManagerID = " & Admin.ID)
                    For Each row As DataRow In rows
                        row.Delete()
                    Next
                    AdminACD_DataAdapter.Update(AdminACD_Table)
                    AdminACD_Table.AcceptChanges()
                End SyncLock
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_AdminACD(ByVal Skill As GeneralDefinitions.Struct_Skill)
        Try
            SyncLock AdminACD_Table
                ' Removes the skill from every administrator's relations.
                Dim rows() As DataRow = AdminACD_Table.Select("SkillID = " & Skill.ID)
                For Each row As DataRow In rows
                    row.Delete()
                Next
                AdminACD_DataAdapter.Update(AdminACD_Table)
                AdminACD_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes the next ID as MAX(ID) + 1 over the cached rows, and 1 for an empty table. If
    ''' Compute or the cast fails, the error is logged and the initial 1 is returned.
    ''' </summary>
    Private Function GetID() As Integer
        Dim iResult As Integer = 1
        Try
            SyncLock AdminACD_Table
                If AdminACD_Table.Rows.Count > 0 Then
                    iResult = CType(AdminACD_Table.Compute("MAX(ID)", ""), Integer) + 1
                Else
                    iResult = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        Return iResult
    End Function
End Module
