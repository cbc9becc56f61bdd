' Keeps routing groups in a concurrent in-memory cache backed by a DataTable, which a SQL data
' adapter fills from and writes back to the RoutingGroups table; it also persists skill-language
' targets to a text file. Load_RoutingGroups must run before the lookups see any group. Save and
' Delete change the table, the database and the cache while holding the table lock. Then, unless
' localOnly is set, they forward the change to the master/standby peer. ServerSkillLanguageTargets
' reads its file when constructed, rewrites it on a background task when saved, and broadcasts
' full or single-entry updates to all agents.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports wellevex.Net.Listener
Imports VellaTo.GeneralTrace
Imports wellevex.Messaging
Imports wellevex.PerformanceIndicators
Imports wellevex.DataFlow
Imports OEMSettings.ProjectSpecifics
Imports wellevex.Messaging.Serializer
Imports System.Data.Entity
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Collections.Concurrent
Imports SkillLanguageTargetsClass
Imports RentaRen
Imports System.Threading.Tasks
Imports wellevex.Tickets
Imports VellaTo.GeneralMessaging
Imports System.Linq
Imports VellaTo.Messages
Module RoutingGroupAdminTasks

    ''' <summary>
    ''' Cache keyed by routing group ID. The lookup functions read it without taking the table lock.
    ''' </summary>
    Public ReadOnly RoutingGroups As New ConcurrentDictionary(Of Integer, struct_RoutingGroup)

    ''' <summary>
    ''' Serves both as the adapter's working copy and as the lock object that serializes every table
    ''' edit.
    ''' </summary>
    Dim RoutingGroup_Table As New DataTable
    Dim RoutingGroup_DataAdapter As New SqlClient.SqlDataAdapter("Select * from RoutingGroups", SQLConnectionString)
    ''' <summary>
    ''' The builder derives INSERT, UPDATE and DELETE commands from the SELECT, so Update can write
    ''' row changes back.
    ''' </summary>
    Dim RoutingGroup_CommandBuilder As New SqlClient.SqlCommandBuilder(RoutingGroup_DataAdapter)

    Sub Load_RoutingGroups()
        Try

            ' Only the table is cleared. Because TryAdd keeps an existing entry, a cached group
            ' survives a reload under the same ID.
            RoutingGroup_Table.Clear()
            RoutingGroup_DataAdapter.Fill(RoutingGroup_Table)
            ServerTrace.Info(RoutingGroup_Table.Rows.Count, " RoutingGroup Table elements read")
            For Each dr As DataRow In RoutingGroup_Table.Rows
                Dim RoutingGroup As New struct_RoutingGroup
                With RoutingGroup
                    If Not IsDBNull(dr.Item("Description")) Then
                        .Description = CStr(dr.Item("Description"))
                    Else
                        .Description = String.Empty
                    End If
                    ' A null ID leaves ID at its default value.
                    If Not IsDBNull(dr.Item("ID")) Then .ID = CInt(dr.Item("ID"))
                    If Not IsDBNull(dr.Item("Name")) Then
                        .Name = CStr(dr.Item("Name"))
                    Else
                        .Name = String.Empty
                    End If
                End With
                RoutingGroups.TryAdd(RoutingGroup.ID, RoutingGroup)

            Next
            RoutingGroup_DataAdapter.Update(RoutingGroup_Table)
            RoutingGroup_Table.AcceptChanges()

        Catch ex As Exception
            ServerTrace.Error(ex)

        End Try
    End Sub

    Public Sub Save_RoutingGroup(ByVal RoutingGroup As struct_RoutingGroup, ByVal localOnly As Boolean)
        Try
            Dim currentObj As struct_RoutingGroup = Nothing
            If RoutingGroups.ContainsKey(RoutingGroup.ID) Then
                currentObj = RoutingGroups(RoutingGroup.ID)
            End If
            SyncLock RoutingGroup_Table


                Dim isNew As Boolean = False
                Dim dr As DataRow
                ' An ID of 0 always creates a row, even if a row with ID 0 exists. Because Or
                ' evaluates both sides, the Select runs in every case.
                If RoutingGroup_Table.Select("ID = " & RoutingGroup.ID).Length = 0 Or RoutingGroup.ID = 0 Then
                    isNew = True
                    dr = RoutingGroup_Table.NewRow
                Else
                    isNew = False
                    dr = RoutingGroup_Table.Select("ID = " & RoutingGroup.ID)(0)
                End If
                With RoutingGroup

                    dr.Item("Description") = .Description
                    dr.Item("Name") = .Name
                    ' With localOnly the incoming ID is written as given. Otherwise an existing
                    ' row keeps its ID and a new row gets one below.
                    If localOnly Then dr.Item("ID") = .ID
                End With
                If isNew Then
                    RoutingGroup_Table.Rows.Add(dr)
                    If Not localOnly Then
                        ' The row is already added, so getRoutingGroupID sees at least one row.
                        ' Taking its lock again on the same thread does not block, because
                        ' SyncLock is reentrant.
                        RoutingGroup.ID = getRoutingGroupID()
                        dr.Item("ID") = RoutingGroup.ID
                    End If
                End If

                ' The row is sent to the database before the cache is touched, so a failed write
                ' leaves the cache unchanged.
                RoutingGroup_DataAdapter.Update(RoutingGroup_Table)
                RoutingGroup_Table.AcceptChanges()
                ' The cache gets the group carrying the assigned ID, and the same object is then
                ' replicated.
                If RoutingGroups.ContainsKey(RoutingGroup.ID) Then
                    RoutingGroups(RoutingGroup.ID) = RoutingGroup
                Else
                    RoutingGroups.TryAdd(RoutingGroup.ID, RoutingGroup)
                End If


            End SyncLock
            ' The peer is only contacted if everything above succeeded, since any exception jumps
            ' straight to the Catch.
            If MasterStandby_PeerServer IsNot Nothing Then
                If Not localOnly Then

                    Dim msg As New GeneralMessaging.MSG_Save_RoutingGroup
                    msg.RoutingGroup = RoutingGroup
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
                End If
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub Delete_RoutingGroup(ByVal RoutingGroup As struct_RoutingGroup, ByVal localOnly As Boolean)
        Try
            SyncLock RoutingGroup_Table
                ' If no row matches, nothing is deleted, but the cache removal and the replication
                ' still happen.
                For Each dr As DataRow In RoutingGroup_Table.Select("ID = " & RoutingGroup.ID)


                    dr.Delete()
                Next
                RoutingGroup_DataAdapter.Update(RoutingGroup_Table)
                RoutingGroup_Table.AcceptChanges()
                RoutingGroups.TryRemove(RoutingGroup.ID, Nothing)

            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing Then
                If Not localOnly Then
                    Dim msg As New GeneralMessaging.MSG_Delete_RoutingGroup
                    msg.RoutingGroup = RoutingGroup
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
                End If
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a plain Dictionary snapshot that callers can change without affecting the cache.
    ''' </summary>
    Public Function getRoutingGroupDict() As Dictionary(Of Integer, struct_RoutingGroup)
        Dim RoutingGroup As New Dictionary(Of Integer, struct_RoutingGroup)
        Try
            For Each g In RoutingGroups.Values
                If Not RoutingGroup.ContainsKey(g.ID) Then
                    RoutingGroup.Add(g.ID, g)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return RoutingGroup
    End Function


    Public Function Get_RoutingGroup_List() As List(Of struct_RoutingGroup)
        Dim RoutingGroup As New List(Of struct_RoutingGroup)
        Try
            For Each g In RoutingGroups.Values
                If Not RoutingGroup.Contains(g) Then
                    RoutingGroup.Add(g)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return RoutingGroup
    End Function
    ''' <summary>
    ''' Reads the table, not the cache, under the table lock. A null ID stops the loop and returns only
    ''' the IDs read so far.
    ''' </summary>
    Public Function Get_RoutingGroup_IDs() As List(Of Integer)
        ' This local list hides the module's RoutingGroups cache inside this function.
        Dim RoutingGroups As New List(Of Integer)
        Try
            SyncLock RoutingGroup_Table
                For Each dr As DataRow In RoutingGroup_Table.Rows
                    RoutingGroups.Add(CInt(dr.Item("ID")))
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return RoutingGroups
    End Function

    Function GetRoutingGroup(RoutingGroupName As String) As struct_RoutingGroup
        Try
            ' The comparison ignores case and trims both sides, so " sales " matches "SALES".
            ' Entries with an empty name are skipped. A Nothing argument throws, which is caught
            ' and yields Nothing.
            Dim RoutingGroup = (From RoutingGroupEntry In RoutingGroups.Values
                       Where _
                       RoutingGroupEntry IsNot Nothing AndAlso
                       Not String.IsNullOrEmpty(RoutingGroupEntry.Name) AndAlso
                       RoutingGroupEntry.Name.ToUpper.Trim = RoutingGroupName.ToUpper.Trim).FirstOrDefault
            Return RoutingGroup
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Function GetRoutingGroup(RoutingGroupID As Integer) As struct_RoutingGroup
        Try
            ' Returns Nothing when no cached group has that ID.
            Dim RoutingGroup = (From RoutingGroupEntry In RoutingGroups.Values
                       Where _
                       RoutingGroupEntry IsNot Nothing AndAlso
                       RoutingGroupEntry.ID = RoutingGroupID).FirstOrDefault
            Return RoutingGroup
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private Function getRoutingGroupID() As Int32
        Dim routingGroupID As Integer = 1
        Try
            SyncLock RoutingGroup_Table
                If RoutingGroup_Table.Rows.Count > 0 Then
                    ' With rows holding IDs 3 and 7, the result is 8. If MAX is null, CInt throws,
                    ' and the pre-set value 1 is returned.
                    routingGroupID = CInt(RoutingGroup_Table.Compute("MAX(ID)", "")) + 1
                Else
                    routingGroupID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return routingGroupID
    End Function
End Module

''' <summary>
''' Maps this class to the SkillLanguageTargets table for Entity Framework.
''' </summary>
<System.ComponentModel.DataAnnotations.Schema.Table("SkillLanguageTargets")>
Public Class ServerSkillLanguageTargets
    Inherits SkillLanguageTargets
    ''' <summary>
    ''' The file lives under the machine-wide application data folder, inside the OEM subfolder.
    ''' </summary>
    Private Path As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\SkillLanguageTargets.def"

    ''' <summary>
    ''' Serializes background saves against each other and against load, so a write never overlaps a
    ''' read.
    ''' </summary>
    Private fileWriterLock As New Object

    Public Sub New()
        ' Construction fills GlobalElements.SkillLanguageTargets.Data from the file if the file
        ' exists.
        load()
    End Sub

    Public Overrides Sub save()
        ' Returns at once. The file is written later on a thread-pool task.
        Task.Factory.StartNew(
        Sub()
            Try
                SyncLock fileWriterLock

                    ' When there are no entries, the old file is left in place, so the next load
                    ' brings those targets back.
                    If GlobalElements.SkillLanguageTargets.Data.Count > 0 Then
                        Dim sw As New IO.StreamWriter(Path, False)

                        For Each target In GlobalElements.SkillLanguageTargets.Data
                            ' Writes one entry per line, for example "Skill:4, Language:2,
                            ' ClusterID:9, Extension:5100", which is the layout load parses.
                            Dim line = String.Format("Skill:{0}, Language:{1}, ClusterID:{2}, Extension:{3}", target.Key.Skill.ID, target.Key.Language.ID, target.Key.ClusterID, target.Value)
                            sw.WriteLine(line)
                        Next
                        sw.Flush()
                        sw.Close()
                        Trace.Info("Skill-Language-Targets Written:", ToString)

                    End If


                End SyncLock
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Public Sub load()
        Try
            SyncLock fileWriterLock

                If My.Computer.FileSystem.FileExists(Path) Then
                    Using sr As New IO.StreamReader(Path)
                        ' Lines are parsed into a new dictionary. An exception on any line
                        ' abandons it, leaving the global data unchanged.
                        Dim data As New ConcurrentDictionary(Of SkillLanguageTargetsKey, String)
                        Do
                            ' An empty file makes ReadLine return Nothing, and the Split below
                            ' then throws, so nothing is loaded.
                            Dim line = sr.ReadLine
                            Dim target As String = String.Empty
                            ' These three have no initializer, so VB keeps their values from the
                            ' previous line. A line missing a segment reuses the prior value,
                            ' while target resets to empty.
                            Dim skillID As Int32
                            Dim languageID As Int32
                            Dim clusterID As Int64
                            ' For " Language:2", the test for "Skill" fails and the test for
                            ' "Language" matches, so languageID becomes 2 through implicit string
                            ' conversion.
                            For Each segment In line.Split(CType(",", Char()))
                                If segment.Contains("Skill") Then
                                    skillID = segment.Split(CType(":", Char()))(1)
                                ElseIf segment.Contains("Language") Then
                                    languageID = segment.Split(CType(":", Char()))(1)
                                ElseIf segment.Contains("Cluster") Then
                                    clusterID = CLng(segment.Split(CType(":", Char()))(1))
                                ElseIf segment.Contains("Extension") Then
                                    ' The target is only the text between the first and second
                                    ' colon of its segment.
                                    target = segment.Split(CType(":", Char()))(1)
                                End If

                            Next
                            ' Entries whose skill or language is not in the admin caches are
                            ' dropped, so those caches must be loaded first.
                            If SkillAdminTasks.Skills.ContainsKey(skillID) AndAlso LanguageAdminTasks.Languages.ContainsKey(languageID) Then
                                Dim key = New SkillLanguageTargetsKey(clusterID, SkillAdminTasks.Skills(skillID), LanguageAdminTasks.Languages(languageID))
                                data.TryAdd(key, target)
                            End If


                        Loop While Not sr.EndOfStream
                        ' Replaces the whole global dictionary in one assignment, rather than
                        ' merging into it.
                        GlobalElements.SkillLanguageTargets.Data = data
                        Trace.Info("Skill-Language-Targets Loaded:", ToString)
                    End Using
                End If

            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Overrides Sub sendFull()
        Try
            ' Sends this entire instance to every agent.
            Dim msg As New SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargets With {.SkillLanguageTargets = Me}
            'Send to all Agents
            SendMessagesToAll.Agent_SendAll(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Overrides Sub sendUpdate(Key As SkillLanguageTargetsKey, target As String)
        Try
            ' Sends only the IDs and the target of the changed entry.
            Dim msg As New SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargetUpdate With {.ClusterID = Key.ClusterID, .LanguageID = Key.Language.ID, .SkillID = Key.Skill.ID, .Target = target}
            'Send to all Agents
            SendMessagesToAll.Agent_SendAll(msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
