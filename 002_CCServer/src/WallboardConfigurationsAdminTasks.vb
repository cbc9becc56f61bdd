' Manages wallboard configurations held in a DataTable loaded from the WallboardConfiguration
' database table. It keeps no separate cache and builds each configuration struct from a table row
' on demand. The list query also reports which logged-in wallboards currently use each
' configuration. The PC lookup matches a client name against each configuration's comma-separated
' PCs. Save and delete write to the database through the adapter under a lock on
' WallboardConfiguration_Table, then refresh or disconnect the affected logged-in wallboards and,
' unless localOnly is set, replicate to the master/standby peer.
Imports System.Data.SqlClient
Imports VellaTo
Imports wellevex.Serializer
Imports System.Windows
Imports System.ServiceProcess
Imports DevExpress.XtraRichEdit.Model
Imports wellevex.EMail
Imports wellevex.EMail.Core
Imports wellevex.Tickets.Messages
Imports wellevex.Tickets
Imports VellaTo.TicketMessaging

Module WallboardConfigurationsAdminTasks
    Dim WallboardConfiguration_Table As New DataTable
    Dim WallboardConfiguration_DataAdapter As New SqlDataAdapter("Select * from WallboardConfiguration", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives from the select query the insert, update and delete commands
    ''' that the adapter's Update uses.
    ''' </summary>
    Dim WallboardConfiguration_CommandBuilder As New SqlCommandBuilder(WallboardConfiguration_DataAdapter)
    Public Sub Load_WallboardConfigurations()
        Try
            ' Clearing first means the table holds only what this Fill returns.
            WallboardConfiguration_Table.Clear()
            WallboardConfiguration_DataAdapter.Fill(WallboardConfiguration_Table)
            ServerTrace.Info(WallboardConfiguration_Table.Rows.Count, " WallboardConfiguration Table elements read")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Function Get_WallboardConfigurationsList() As List(Of Struct_WallboardConfiguration)
        Dim Configurations As New List(Of Struct_WallboardConfiguration)()
        Try
            SyncLock WallboardConfiguration_Table
            For Each Result As DataRow In WallboardConfiguration_Table.Rows
                Dim configuration As New Struct_WallboardConfiguration
                ' Rebuilds the struct by ID through the private overload, which takes no lock and
                ' relies on this caller holding it.
                configuration = Get_WallboardConfiguration(CInt(Result.Item("ID")))
                ' Each logged-in wallboard whose configuration list contains this ID appends its
                ' Name and a comma to LoginDeviceIPAddress.
                For Each wallboard In LoggedinWallboards.Values
                    If wallboard IsNot Nothing AndAlso wallboard.Configurations IsNot Nothing Then
                        For Each conf In wallboard.Configurations
                            If conf IsNot Nothing Then
                                If configuration.ID = conf.ID Then
                                    configuration.LoginDeviceIPAddress &= wallboard.Name & ","
                                End If
                            End If
                        Next
                    End If
                Next

                ' Strips the trailing comma: wallboards WB1 and WB2 give "WB1,WB2," and then
                ' "WB1,WB2".
                If configuration.LoginDeviceIPAddress <> String.Empty Then configuration.LoginDeviceIPAddress = Mid(configuration.LoginDeviceIPAddress, 1, configuration.LoginDeviceIPAddress.Length - 1)
                Configurations.Add(configuration)
            Next Result
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Configurations
    End Function
    ''' <summary>
    ''' Returns a default struct when no row has the ID. Null columns become -1, empty strings,
    ''' False or a zero cycle time.
    ''' </summary>
    Private Function Get_WallboardConfiguration(ByVal ConfigurationID As Integer) As Struct_WallboardConfiguration
        Dim WallboardConfiguration As New Struct_WallboardConfiguration
        Try
            'Get CC Configuration
            If WallboardConfiguration_Table.Select("ID = " & ConfigurationID).Length > 0 Then
                Dim SQlResult As DataRow = WallboardConfiguration_Table.Select("ID = " & ConfigurationID)(0)
                If Not IsDBNull(SQlResult) Then
                    With WallboardConfiguration

                        .ID = If(IsDBNull(SQlResult.Item("ID")), -1, SQlResult.Item("ID"))
                        .Name = If(IsDBNull(SQlResult.Item("Name")), "", SQlResult.Item("Name"))
                        .Fullscreen = If(IsDBNull(SQlResult.Item("Fullscreen")), False, SQlResult.Item("Fullscreen"))
                        .Description = If(IsDBNull(SQlResult.Item("Description")), "", SQlResult.Item("Description"))
                        .Displays = If(IsDBNull(SQlResult.Item("Displays")), "", SQlResult.Item("Displays"))
                        .PCs = If(IsDBNull(SQlResult.Item("PCs")), "", SQlResult.Item("PCs"))
                        If IsDBNull(SQlResult.Item("CycleTime")) Then
                            .CycleTime = New TimeSpan(0)
                        Else
                            ' CycleTime is stored as a date-time and only its time of day is kept.
                            ' A stored value of today 00:00:30 reads back as 30 seconds, and any
                            ' whole days are lost.
                            Dim SQLValue = CDate(SQlResult.Item("CycleTime"))
                            .CycleTime = New TimeSpan(SQLValue.Hour, SQLValue.Minute, SQLValue.Second)
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return WallboardConfiguration


    End Function

    ''' <summary>
    ''' Finds every configuration whose PCs list names the caller; an empty Name returns an empty
    ''' list.
    ''' </summary>
    Public Function Get_WallboardConfiguration(ByVal Name As String) As List(Of Struct_WallboardConfiguration)
        Dim itemFound As New List(Of Struct_WallboardConfiguration)
        Try
            SyncLock WallboardConfiguration_Table
            Dim TargetConfiguration As String = String.Empty
            If Name = String.Empty Then Exit Try
            ' Text from the first # onward is ignored, so PC07#2 is matched as PC07.
            If Name.Contains("#") Then TargetConfiguration = Name.Split("#"c)(0) Else TargetConfiguration = Name
            For Each result As DataRow In WallboardConfiguration_Table.Rows
                Dim configuration As New Struct_WallboardConfiguration
                configuration = Get_WallboardConfiguration(CInt(result.Item("ID")))

                Dim targetPCS As String() = configuration.PCs.Split(","c)
                For Each PC In targetPCS
                    ' The comparison ignores case and surrounding spaces. A configuration that
                    ' lists the same PC twice is returned twice.
                    If PC.Trim.ToUpper = TargetConfiguration.Trim.ToUpper Then
                        itemFound.Add(configuration)
                    End If
                Next
            Next

            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return itemFound
    End Function

    Private Function GetID() As Integer
        Dim Temp As Integer = 1
        Try
            SyncLock WallboardConfiguration_Table
                If WallboardConfiguration_Table.Rows.Count > 0 Then
                    ' The next ID is one past the largest; an empty table or an error gives 1.
                    Temp = WallboardConfiguration_Table.Compute("MAX(ID)", "") + 1
                Else : Temp = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Temp
    End Function

    Public Sub Save_WallboardConfiguration(ByVal WallboardConfiguration As VellaTo.Struct_WallboardConfiguration, ByVal localOnly As Boolean)
        Try
            SyncLock WallboardConfiguration_Table
                Dim NewRecord As Boolean = False
                Dim SQlResult As DataRow
                ' ID 0, or an ID with no matching row, makes a new record.
                If WallboardConfiguration_Table.Select("ID = " & WallboardConfiguration.ID).Length = 0 Or WallboardConfiguration.ID = 0 Then
                    NewRecord = True
                    SQlResult = WallboardConfiguration_Table.NewRow
                Else
                    NewRecord = False
                    SQlResult = WallboardConfiguration_Table.Select("ID = " & WallboardConfiguration.ID)(0)
                End If

                With WallboardConfiguration
                    SQlResult.Item("Name") = .Name
                    SQlResult.Item("Description") = .Description
                    SQlResult.Item("Displays") = .Displays
                    SQlResult.Item("Fullscreen") = .Fullscreen
                    SQlResult.Item("PCs") = .PCs
                    ' Stores the cycle time as today's date plus the span, which the reader turns
                    ' back into hours, minutes and seconds.
                    SQlResult.Item("CycleTime") = Today.Add(.CycleTime)
                    ' A local save keeps the caller's ID.
                    If localOnly Then SQlResult.Item("ID") = .ID
                End With

                If NewRecord Then
                    WallboardConfiguration_Table.Rows.Add(SQlResult)

                    If Not localOnly Then
                        ' Assign new ID to wallboard configuration
                        WallboardConfiguration.ID = GetID()
                        SQlResult.Item("ID") = WallboardConfiguration.ID
                    End If
                End If
                Try
                    WallboardConfiguration_DataAdapter.Update(WallboardConfiguration_Table)
                Catch
                    ' Rolls the in-memory table back before rethrowing. The outer handler then
                    ' reports the SQL failure, and the wallboard updates and replication are
                    ' skipped.
                    WallboardConfiguration_Table.RejectChanges()
                    Throw
                End Try
                WallboardConfiguration_Table.AcceptChanges()
            End SyncLock


            '################################################   UPDATE LOGGED IN WALLBOARD ################################################
            '-- get this configuration from the Updated configuration at the table
            For Each wallboard In LoggedinWallboards.Values
                ' Runs outside the table lock. Each logged-in wallboard that lists the saved
                ' configuration is sent its configuration again through SendConfiguration.
                If wallboard.Configurations IsNot Nothing AndAlso wallboard.Configurations.Count > 0 Then
                    '-- check if this wallboard is configurated with this configuration. 
                    For Each conf In wallboard.Configurations
                        If conf IsNot Nothing Then
                            If conf.ID = WallboardConfiguration.ID Then
                                '-- Vult die configuration auf dem Board aktuelllen Zustand neu
                                wallboard.SendConfiguration()
                            End If
                        End If
                    Next


                End If
            Next


            ' Only non-local saves are forwarded, so a save applied with localOnly set is not sent
            ' on again.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.WallboardMessaging.MSG_Save_Wallboard_Configuration
                msg.WallboardConfiguration = WallboardConfiguration
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_WallboardConfiguration(ByVal ID As Integer, ByVal localOnly As Boolean)
        Try
            SyncLock WallboardConfiguration_Table
                Dim SQLResults As DataRow()
                ' An unknown ID selects no rows, so Update has nothing to send.
                SQLResults = WallboardConfiguration_Table.Select("ID = " & ID)
                For Each Result In SQLResults
                    Result.Delete()
                Next Result
                Try
                    WallboardConfiguration_DataAdapter.Update(WallboardConfiguration_Table)
                Catch
                    WallboardConfiguration_Table.RejectChanges()
                    Throw
                End Try
                WallboardConfiguration_Table.AcceptChanges()
            End SyncLock


            '################################################   DELETE LOGGED IN WALLBOARD ################################################
            For Each wallboard In LoggedinWallboards.Values
                ' Every logged-in wallboard whose list holds the deleted ID is unregistered with
                ' the DisconnectWithFarewell reason.
                If wallboard.Configurations IsNot Nothing AndAlso wallboard.Configurations.Count > 0 Then
                    For Each conf In wallboard.Configurations
                        If conf IsNot Nothing AndAlso conf.ID = ID Then
                            wallboard.Unregister(wellevex.UnregisterReason.DisconnectWithFarewell)
                            ' Continue For applies to the inner loop, so the remaining
                            ' configurations of the same wallboard are still checked.
                            Continue For
                        End If
                    Next

                End If
            Next


            ' Replication of a delete carries only the ID.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Configuration
                msg.ID = ID
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
End Module
