Imports System.Data.SqlClient
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

''' <summary>
''' Administrator ACD profiles: the DataTable mirrors the SkillProfile table and backs every save;
''' the permission sets are kept as protobuf bytes.
''' </summary>
Module AdminACDProfileAdminTasks

    Private ACDProfile_Table As New DataTable
    Private ACDProfile_DataAdapter As New SqlDataAdapter("Select * from SkillProfile", SQLConnectionString)
    Private ACDProfile_CommandBuilder As New SqlCommandBuilder(ACDProfile_DataAdapter)

    Public Sub Load_AdminACDProfiles()
        Try
            SyncLock ACDProfile_Table
                ACDProfile_Table.Clear()
                ACDProfile_DataAdapter.Fill(ACDProfile_Table)
            End SyncLock
            ServerTrace.Info(ACDProfile_Table.Rows.Count, " AdminACDProfile elements loaded")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Function Get_All_AdministratorProfiles() As Dictionary(Of Integer, Struct_AdministratorProfile)
        Dim Result As New Dictionary(Of Integer, Struct_AdministratorProfile)
        Try
            SyncLock ACDProfile_Table
                For Each Row As DataRow In ACDProfile_Table.Rows
                    Dim Profile As New Struct_AdministratorProfile
                    With Profile
                        .ID = Row("ID")
                        .Name = If(IsDBNull(Row("Name")), String.Empty, Row("Name"))
                        .Description = If(IsDBNull(Row("Description")), String.Empty, Row("Description"))
                        If IsDBNull(Row("ACDPermissionSet")) Then
                            .ACDPermissionSet = New PermissionSet(Of ACD_PermissionElement)
                        Else
                            .ACDPermissionSet = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of PermissionSet(Of ACD_PermissionElement))(CType(Row("ACDPermissionSet"), Byte()))
                        End If
                        If IsDBNull(Row("CampaignPermissionSet")) Then
                            .CampaignPermissionSet = New PermissionSet(Of Campaign_PermissionElement)
                        Else
                            .CampaignPermissionSet = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of PermissionSet(Of Campaign_PermissionElement))(CType(Row("CampaignPermissionSet"), Byte()))
                        End If
                    End With
                    Result(Profile.ID) = Profile
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Result
    End Function

    Public Sub Save_ACDProfile(ByVal Profile As Struct_AdministratorProfile, ByVal localOnly As Boolean)
        Try
            SyncLock ACDProfile_Table
                Dim NewRecord As Boolean = Profile.ID = 0 OrElse ACDProfile_Table.Select("ID = " & Profile.ID).Length = 0
                Dim Row As DataRow = If(NewRecord, ACDProfile_Table.NewRow, ACDProfile_Table.Select("ID = " & Profile.ID)(0))
                With Profile
                    Row("Name") = If(.Name, CObj(DBNull.Value))
                    Row("Description") = If(.Description, CObj(DBNull.Value))
                    Row("ACDPermissionSet") = If(.ACDPermissionSet Is Nothing, CObj(DBNull.Value), wellevex.Serializer.ProtoBufSerializer.Serialize(.ACDPermissionSet))
                    Row("CampaignPermissionSet") = If(.CampaignPermissionSet Is Nothing, CObj(DBNull.Value), wellevex.Serializer.ProtoBufSerializer.Serialize(.CampaignPermissionSet))
                    ' With localOnly the caller's ID is kept; otherwise a new row gets the next free ID.
                    If localOnly Then Row("ID") = .ID
                End With
                If NewRecord Then
                    If Not localOnly Then
                        Row("ID") = GetID()
                        Profile.ID = Row("ID")
                    End If
                    ACDProfile_Table.Rows.Add(Row)
                End If
                ACDProfile_DataAdapter.Update(ACDProfile_Table)
                ACDProfile_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New AdministratorMessaging.MSG_Save_Profile With {.Profile = Profile})
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub Delete_ACDProfile(ByVal Profile As Struct_AdministratorProfile, ByVal localOnly As Boolean)
        Try
            SyncLock ACDProfile_Table
                For Each Row In ACDProfile_Table.Select("ID = " & Profile.ID)
                    Row.Delete()
                Next
                ACDProfile_DataAdapter.Update(ACDProfile_Table)
                ACDProfile_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New AdministratorMessaging.MSG_Delete_Profile With {.Profile = Profile})
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every profile, without replication.
    ''' </summary>
    Public Sub Delete_ACDProfiles()
        Try
            SyncLock ACDProfile_Table
                For Each Row As DataRow In ACDProfile_Table.Rows
                    Row.Delete()
                Next
                ACDProfile_DataAdapter.Update(ACDProfile_Table)
                ACDProfile_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Function GetID() As Integer
        ' An empty table starts IDs at 1.
        If ACDProfile_Table.Rows.Count = 0 Then Return 1
        Return CType(ACDProfile_Table.Compute("MAX(ID)", ""), Integer) + 1
    End Function

End Module
