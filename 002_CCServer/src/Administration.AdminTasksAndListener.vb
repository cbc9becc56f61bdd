' Keeps an in-memory copy of the Managers table of administrator accounts, turns its rows into
' administrator records and writes changes back to SQL. A concurrent dictionary tracks logged-in
' administrator sessions by ID. Load_Admins must fill the table before GetAdminDict, GetAdminData,
' Save_Admin or Delete_Admin find anything. Save and delete lock the table, push the change
' through the data adapter and, unless localOnly is set, forward it to the peer server as a
' replication message. A TCP listener creates an Administration object around each socket handed
' to CreateMessageHandler.
Imports System.Net.Sockets
Imports VellaTo.GeneralDefinitions


Partial Public Class Administration
    Inherits Struct_Administrator

End Class

#Region "AdministrationAdminTasks"


Module AdministrationAdminTasks

    ''' <summary>
    ''' Sessions keyed by administrator ID. GetAdminDict copies login time and IP address from here,
    ''' Save_Admin pushes updated data into a matching session, and UnregisterAllAdmins empties it.
    ''' </summary>
    Public LoggedinAdmins As New Collections.Concurrent.ConcurrentDictionary(Of Integer, Administration)
    ''' <summary>
    ''' Also serves as the lock object for GetAdminDict, GetID, Save_Admin and Delete_Admin.
    ''' </summary>
    Private Admin_Table As DataTable = New DataTable

    Private Admin_DataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("Select * from Managers", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' The command builder derives insert, update and delete commands from the select, which
    ''' Admin_DataAdapter.Update needs in order to write row changes back.
    ''' </summary>
    Private Admin_CommandBuilder As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(Admin_DataAdapter)

    Public Sub UnregisterAllAdmins(Reason As wellevex.UnregisterReason)

        Try
            GlobalElements.AdminTrace.Info("Unregister all LoggedinAdmins, reason: ", Reason)
            ' Each Unregister has its own Try, so one failing session is traced and the remaining
            ' sessions are still unregistered.
            For Each A In LoggedinAdmins.Values

                Try
                    A.Unregister(Reason, "")
                Catch ex As Exception
                    GlobalElements.AdminTrace.Error(ex)
                End Try

            Next
            ' The count check only decides whether to log; the dictionary is cleared afterwards
            ' whatever each Unregister did.
            If LoggedinAdmins.Count > 0 Then
                GlobalElements.AdminTrace.Info("Number of LoggedinAdmins ", LoggedinAdmins.Count, ", clear LoggedinAdmins")
                LoggedinAdmins.Clear()
            End If

        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Builds a fresh record for every row, keyed by ID. If an exception escapes the loop, the
    ''' records built up to that point are returned.
    ''' </summary>
    Public Function GetAdminDict() As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Administrator)

        Dim ReturnLis As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Administrator)

        Try
            SyncLock Admin_Table
            For Each dr As DataRow In Admin_Table.Rows

                Dim A As New VellaTo.GeneralDefinitions.Struct_Administrator

                With A
                    .HelpLocation = GlobalElements.HelpLocation
                    ' Null column defaults: ID becomes -1, the root and login-allowed flags become
                    ' True, the Active Directory flag becomes False, and Culture becomes "en".
                    .ID = If(IsDBNull(dr("ID")), -1, CInt(dr("ID")))
                    .Name = If(IsDBNull(dr("Name")), "", CStr(dr("Name")))
                    .Domain = If(IsDBNull(dr("Domain")), "", CStr(dr("Domain")))
                    .Description = If(IsDBNull(dr("Description")), "", CStr(dr("Description")))
                    .Password = If(IsDBNull(dr("Password")), "", CStr(dr("Password")))
                    .IsRootAdmin = If(IsDBNull(dr("IsRootAdministrator")), True, CBool(dr("IsRootAdministrator")))
                    .IsLoginAllowed = If(IsDBNull(dr("IsLoginAllowed")), True, CBool(dr("IsLoginAllowed")))
                    .IsActiveDirectoryUser = If(IsDBNull(dr("IsActiveDirectoryUser")), False, CBool(dr("IsActiveDirectoryUser")))
                    ' The PauseAnswereState column is the storage for HandleActivityRequests.
                    .HandleActivityRequests = If(IsDBNull(dr("PauseAnswereState")), False, CBool(dr("PauseAnswereState")))
                    .Culture = If(IsDBNull(dr("Culture")), "en", CStr(dr("Culture")))

                    If IsDBNull(dr("BasicPermissions")) Then
                        .BasicPermissions = New VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement)
                    Else
                        ' Permissions are stored as protobuf bytes; a null column yields an empty
                        ' permission set instead.
                        .BasicPermissions = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement))(CType(dr("BasicPermissions"), Byte()))
                    End If

                    ' Creates a profile when none exists, then adds the basic permissions to it.
                    If .PermissionProfile Is Nothing Then .PermissionProfile = New VellaTo.Permissions.Administrator_PermissionProfile
                    .PermissionProfile.Add(.BasicPermissions)

                End With

                Try
                    ' Only administrators who are currently logged in get a login time and device
                    ' address; the others keep the defaults.
                    If LoggedinAdmins.ContainsKey(A.ID) Then
                        A.LoginTime = LoggedinAdmins(A.ID).LoginTime
                        A.LoginDeviceIPAddress = LoggedinAdmins(A.ID).LoginDeviceIPAddress
                    End If
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                    A.LoginDeviceIPAddress = String.Empty
                End Try

                ' If two rows share an ID, the first one read wins.
                If Not ReturnLis.ContainsKey(A.ID) Then ReturnLis.Add(A.ID, A)

            Next
            End SyncLock

        Catch ex As Exception

            GlobalElements.ServerTrace.Error(ex)

        End Try

        Return ReturnLis

    End Function

#Region "Profile functions"

    ''' <summary>
    ''' Finds rows by name and fills one shared record from each row in turn. It returns at the
    ''' first row whose Active Directory flag agrees with whether domainName is non-empty; only the
    ''' emptiness of domainName is checked. If no row agrees, it returns the values of the last row
    ''' read. If no row matches the name, it returns an empty record.
    ''' </summary>
    Public Function GetAdminData(AdminName As String, Optional domainName As String = "") As VellaTo.GeneralDefinitions.Struct_Administrator

        Dim ReturnAdmin As New VellaTo.GeneralDefinitions.Struct_Administrator

        Try

            ' Doubles single quotes so the name fits inside the quoted filter expression, e.g.
            ' O'Neil becomes O''Neil.
            Dim SafeName As String = If(AdminName, "").Replace("'", "''")

            If Admin_Table.Select("Name = '" + SafeName + "'").Length > 0 Then

                For Each dr In Admin_Table.Select("Name = '" + SafeName + "'")

                    If Not IsDBNull(dr) Then

                        With ReturnAdmin
                            .HelpLocation = GlobalElements.HelpLocation
                            .ID = If(IsDBNull(dr("ID")), -1, CInt(dr("ID")))
                            .Name = If(IsDBNull(dr("Name")), "", CStr(dr("Name")))
                            .Domain = If(IsDBNull(dr("Domain")), "", CStr(dr("Domain")))
                            .Description = If(IsDBNull(dr("Description")), "", CStr(dr("Description")))
                            .Password = If(IsDBNull(dr("Password")), "", CStr(dr("Password")))
                            .IsRootAdmin = If(IsDBNull(dr("IsRootAdministrator")), True, CBool(dr("IsRootAdministrator")))
                            .IsLoginAllowed = If(IsDBNull(dr("IsLoginAllowed")), True, CBool(dr("IsLoginAllowed")))
                            .IsActiveDirectoryUser = If(IsDBNull(dr("IsActiveDirectoryUser")), False, CBool(dr("IsActiveDirectoryUser")))
                            .HandleActivityRequests = If(IsDBNull(dr("PauseAnswereState")), False, CBool(dr("PauseAnswereState")))

                            If IsDBNull(dr("BasicPermissions")) Then
                                .BasicPermissions = New VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement)
                            Else
                                .BasicPermissions = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement))(CType(dr("BasicPermissions"), Byte()))
                            End If

                            If .PermissionProfile Is Nothing Then .PermissionProfile = New VellaTo.Permissions.Administrator_PermissionProfile
                            .PermissionProfile.Add(.BasicPermissions)

                            .Culture = If(IsDBNull(dr("Culture")), "en", CStr(dr("Culture")))
                        End With

                    End If

                    If ReturnAdmin.IsActiveDirectoryUser And Not String.IsNullOrEmpty(domainName) Then
                        Return ReturnAdmin
                    ElseIf Not ReturnAdmin.IsActiveDirectoryUser And String.IsNullOrEmpty(domainName) Then
                        Return ReturnAdmin
                    End If
                Next

            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Return ReturnAdmin

    End Function

    ''' <summary>
    ''' Next free ID is the highest stored ID plus one, e.g. stored IDs 3 and 7 give 8. An empty
    ''' table gives 1, and so does a failed Compute, because A starts at 1.
    ''' </summary>
    Private Function GetID() As Integer

        Dim A As Integer = 1

        Try

            SyncLock Admin_Table

                If Admin_Table.Rows.Count > 0 Then
                    A = CInt(Admin_Table.Compute("MAX(ID)", "")) + 1
                Else
                    A = 1
                End If

            End SyncLock

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Return A

    End Function

    ''' <summary>
    ''' Replaces the whole in-memory table with the current database contents.
    ''' </summary>
    Public Sub Load_Admins()

        Try

            Admin_Table.Clear()
            Admin_DataAdapter.Fill(Admin_Table)

            GlobalElements.ServerTrace.Info(Admin_Table.Rows.Count, " Admin Table elements read")

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A row counts as new when no row has this ID or the ID is 0. With localOnly, the incoming ID
    ''' is written as is, so a replicated record keeps the ID it has on the peer. Otherwise a new
    ''' row gets GetID and Admin.ID is changed in place, so the caller and the replication message
    ''' carry the assigned ID.
    ''' </summary>
    Public Sub Save_Admin(Admin As VellaTo.GeneralDefinitions.Struct_Administrator, localOnly As Boolean)

        Try

            SyncLock Admin_Table

                Dim NewA As Boolean = False
                Dim dr As DataRow

                If Admin_Table.Select("ID = " & Admin.ID).Length = 0 Or Admin.ID = 0 Then

                    NewA = True
                    dr = Admin_Table.NewRow

                Else

                    NewA = False
                    dr = Admin_Table.Select("ID = " & Admin.ID)(0)

                End If


                With Admin

                    dr("Name") = .Name
                    dr("Domain") = .Domain
                    dr("Description") = .Description
                    dr("IsLoginAllowed") = .IsLoginAllowed
                    dr("IsRootAdministrator") = .IsRootAdmin
                    dr("IsActiveDirectoryUser") = .IsActiveDirectoryUser
                    dr("Password") = .Password
                    dr("PauseAnswereState") = .HandleActivityRequests
                    dr("Culture") = .Culture
                    dr("BasicPermissions") = wellevex.Serializer.ProtoBufSerializer.Serialize(.BasicPermissions)

                    ' Only local saves write ID here; for other saves the ID of a new row is set
                    ' after the row is added.
                    If localOnly Then dr("ID") = .ID

                End With

                ' The row is added before GetID runs, so the computed maximum is taken while the
                ' new row is already in the table.
                If NewA Then
                    Admin_Table.Rows.Add(dr)
                    If Not localOnly Then
                        Admin.ID = GetID()
                        dr("ID") = Admin.ID
                    End If
                End If

                ' Update sends the pending insert or update to SQL, and AcceptChanges then marks
                ' the rows unchanged so they are not sent again.
                Admin_DataAdapter.Update(Admin_Table)
                Admin_Table.AcceptChanges()

                ' A logged-in administrator's session receives the saved data at once.
                If LoggedinAdmins.ContainsKey(Admin.ID) Then
                    Dim A As Administration = LoggedinAdmins(Admin.ID)
                    A.Update(Admin)
                End If


            End SyncLock

            ' Replication happens only when a peer exists and the call did not itself come from
            ' replication, so a message received from the peer is not sent back to it.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.AdministratorMessaging.MSG_Save_Admin With {.AdminToSave = Admin}
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

        Catch ex As Exception

            ' SQL or save errors are reported through SendAdminSQLFailure and are also traced.
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)

        End Try

    End Sub

    Public Sub Delete_Admin(Admin As VellaTo.GeneralDefinitions.Struct_Administrator, localOnly As Boolean)

        Try

            SyncLock Admin_Table

                ' Delete marks the matching rows, and the following Update turns those marks into
                ' SQL deletes.
                For Each dr In Admin_Table.Select("ID = " & Admin.ID)
                    dr.Delete()
                Next

                Admin_DataAdapter.Update(Admin_Table)
                Admin_Table.AcceptChanges()

                ' The administrator's ACD entries are removed while the table lock is still held.
                AdminACDAdminTasks.Delete_AdminACD(Admin)

            End SyncLock

            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.AdministratorMessaging.MSG_Delete_Admin With {.AdminToDelete = Admin}
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

#End Region

End Module

#End Region

#Region "AdminListener"
''' <summary>
''' Accepts administrator client connections under the name "Admin" on port 6001, with its own admin
''' trace facility and switch.
''' </summary>
Public Class AdminListener
    Inherits wellevex.Net.Listener.TCPListener

#Region "New"
    Public Sub New()
        MyBase.New("Admin", 6001)
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AdminTraceFacility, wellevex.Tracing.TraceSwitches.AdminTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
    End Sub
#End Region

#Region "Protected Sub's"
    ''' <summary>
    ''' Each socket is wrapped in a new Administration. This method keeps no reference to that
    ''' object.
    ''' </summary>
    Protected Overrides Sub CreateMessageHandler(Socket As Socket)
        Dim A As Administration = New Administration(Socket)
    End Sub
#End Region

End Class
#End Region
