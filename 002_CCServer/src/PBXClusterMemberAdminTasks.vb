Imports System.Data.SqlClient
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The PBX cluster members of the server configuration, kept in the table PBXClusterMembers (one
''' row per member, keyed by its Offset) and in ServerDataAdminTasks.MCCServerData.PBXClusterMembers.
''' </summary>
Module PBXClusterMemberAdminTasks
    Private ReadOnly PBXClusterMemberLock As New Object

    ''' <summary>
    ''' Reads every row into MCCServerData.PBXClusterMembers, in ID order.
    ''' </summary>
    Public Sub Load_PBXClusterMember()
        Try
            Dim members As New List(Of Struct_PBXClusterMember)
            SyncLock PBXClusterMemberLock
                Using connection As New SqlConnection(SQLConnectionString)
                    connection.Open()
                    Using command As New SqlCommand("SELECT Offset, PBXServer, PBXStandby, PBXUserName, PBXPassword, OEMManufacturerType, UseForDialer FROM PBXClusterMembers ORDER BY ID", connection)
                        command.CommandTimeout = SQLCommandTimeout
                        Using reader = command.ExecuteReader()
                            While reader.Read()
                                Dim member As New Struct_PBXClusterMember
                                With member
                                    If Not IsDBNull(reader("Offset")) Then .Offset = CLng(reader("Offset"))
                                    If Not IsDBNull(reader("PBXServer")) Then .PBXServer = CStr(reader("PBXServer"))
                                    If Not IsDBNull(reader("PBXStandby")) Then .PBXStandby = CStr(reader("PBXStandby"))
                                    If Not IsDBNull(reader("PBXUserName")) Then .PBXUsername = CStr(reader("PBXUserName"))
                                    If Not IsDBNull(reader("PBXPassword")) Then .PBXPassword = CStr(reader("PBXPassword"))
                                    If Not IsDBNull(reader("OEMManufacturerType")) Then
                                        Dim pbxType As VellaTo.GeneralEnums.PbxType
                                        If [Enum].TryParse(CStr(reader("OEMManufacturerType")), pbxType) Then .PBXType = pbxType
                                    End If
                                    If Not IsDBNull(reader("UseForDialer")) Then .UseForDialer = CBool(reader("UseForDialer"))
                                End With
                                members.Add(member)
                            End While
                        End Using
                    End Using
                End Using
            End SyncLock
            ServerDataAdminTasks.MCCServerData.PBXClusterMembers = members
            ServerTrace.Info("PBX cluster members loaded: ", members.Count)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the table hold exactly the given members: rows of other offsets are deleted, the
    ''' others updated or inserted.
    ''' </summary>
    Public Sub Save_PBXClusterMembers(members As List(Of Struct_PBXClusterMember))
        Try
            If members Is Nothing Then members = New List(Of Struct_PBXClusterMember)
            SyncLock PBXClusterMemberLock
                Using connection As New SqlConnection(SQLConnectionString)
                    connection.Open()
                    Using transaction = connection.BeginTransaction()
                        Dim offsets As New List(Of Long)
                        Using command As New SqlCommand("SELECT Offset FROM PBXClusterMembers", connection, transaction)
                            command.CommandTimeout = SQLCommandTimeout
                            Using reader = command.ExecuteReader()
                                While reader.Read()
                                    If Not IsDBNull(reader("Offset")) Then offsets.Add(CLng(reader("Offset")))
                                End While
                            End Using
                        End Using
                        For Each offset In offsets.Where(Function(o) Not members.Any(Function(m) m IsNot Nothing AndAlso m.Offset = o))
                            DeleteRow(offset, connection, transaction)
                        Next
                        For Each member In members.Where(Function(m) m IsNot Nothing)
                            Dim sql = If(offsets.Contains(member.Offset),
                                "UPDATE PBXClusterMembers SET PBXServer = @PBXServer, PBXStandby = @PBXStandby, PBXUserName = @PBXUserName, PBXPassword = @PBXPassword, OEMManufacturerType = @OEMManufacturerType, UseForDialer = @UseForDialer WHERE Offset = @Offset",
                                "INSERT INTO PBXClusterMembers (Offset, PBXServer, PBXStandby, PBXUserName, PBXPassword, OEMManufacturerType, UseForDialer) VALUES (@Offset, @PBXServer, @PBXStandby, @PBXUserName, @PBXPassword, @OEMManufacturerType, @UseForDialer)")
                            Using command As New SqlCommand(sql, connection, transaction)
                                command.CommandTimeout = SQLCommandTimeout
                                command.Parameters.Add("@Offset", SqlDbType.BigInt).Value = member.Offset
                                command.Parameters.Add("@PBXServer", SqlDbType.NVarChar, 255).Value = If(CObj(member.PBXServer), DBNull.Value)
                                command.Parameters.Add("@PBXStandby", SqlDbType.NVarChar, 255).Value = If(CObj(member.PBXStandby), DBNull.Value)
                                command.Parameters.Add("@PBXUserName", SqlDbType.NVarChar, 255).Value = If(CObj(member.PBXUsername), DBNull.Value)
                                command.Parameters.Add("@PBXPassword", SqlDbType.NVarChar, 255).Value = If(CObj(member.PBXPassword), DBNull.Value)
                                command.Parameters.Add("@OEMManufacturerType", SqlDbType.NVarChar, 255).Value = member.PBXType.ToString()
                                command.Parameters.Add("@UseForDialer", SqlDbType.Bit).Value = member.UseForDialer
                                command.ExecuteNonQuery()
                            End Using
                        Next
                        transaction.Commit()
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the member's row (by Offset) and takes it out of MCCServerData.PBXClusterMembers.
    ''' </summary>
    Public Sub Delete_PBXClusterMember(member As Struct_PBXClusterMember)
        Try
            If member Is Nothing Then Exit Sub
            SyncLock PBXClusterMemberLock
                Using connection As New SqlConnection(SQLConnectionString)
                    connection.Open()
                    DeleteRow(member.Offset, connection, Nothing)
                End Using
            End SyncLock
            Dim members = ServerDataAdminTasks.MCCServerData.PBXClusterMembers
            If members IsNot Nothing Then members.RemoveAll(Function(m) m IsNot Nothing AndAlso m.Offset = member.Offset)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub DeleteRow(offset As Long, connection As SqlConnection, transaction As SqlTransaction)
        Using command As New SqlCommand("DELETE FROM PBXClusterMembers WHERE Offset = @Offset", connection, transaction)
            command.CommandTimeout = SQLCommandTimeout
            command.Parameters.Add("@Offset", SqlDbType.BigInt).Value = offset
            command.ExecuteNonQuery()
        End Using
    End Sub
End Module
