' Keeps an in-memory copy of the SkillPhones SQL table, which pairs a skill ID with a phone-number
' pattern and per-channel flags stored as protobuf bytes, and serves reads and writes from it.
' Load_SkillPhones fills the table, and the Get_SkillPhones functions copy rows into new
' dictionaries keyed by row ID. Save and Delete change rows under a lock on the table, write them
' to the database through the adapter, then accept the changes. Saves and the skill-and-phone
' delete also send a replication message to the peer server when one is set and the call is not
' local-only. Errors are logged, and write errors are also passed to SendAdminSQLFailure.
Imports wellevex.Serializer
Imports VellaTo.ConversationClassMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Data.SqlClient

Module SkillPhonesAdminTasks

    ''' <summary>
    ''' Held for the server's lifetime and changed only under a lock on itself; the read functions
    ''' below take that lock too.
    ''' </summary>
    Dim SkillPhones_Table As New DataTable
    ''' <summary>
    ''' Update builds its insert, update and delete commands from this select through the command
    ''' builder, so every write below depends on the columns it returns.
    ''' </summary>
    Dim SkillPhones_DataAdapter As New SqlDataAdapter("Select * from SkillPhones", GlobalElements.SQLConnectionString)
    Dim SkillPhones_CommandBuilder As New SqlCommandBuilder(SkillPhones_DataAdapter)

    Public Sub Load_SkillPhones()
        Try
            ' Clearing first makes a repeated load replace the rows instead of adding to them.
            SkillPhones_Table.Clear()
            SkillPhones_DataAdapter.Fill(SkillPhones_Table)
            ServerTrace.Info(SkillPhones_Table.Rows.Count, " SkillPhones elements loaded")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A row matches only when its PhoneNumber equals the filter's RegExpression as plain text; no
    ''' pattern matching is done, so "^12" matches only a stored "^12". A Nothing filter gives an
    ''' empty dictionary.
    ''' </summary>
    Public Function Get_SkillPhones(ByVal Phone As Struct_ConversationClassFilter) As Dictionary(Of Integer, Struct_SkillConversationClassFilter)
        Dim SkillPhones_Return_Dictionary As New Dictionary(Of Integer, Struct_SkillConversationClassFilter)
        Try
            SyncLock (SkillPhones_Table)
            For Each row As DataRow In SkillPhones_Table.Rows
                If Phone IsNot Nothing Then
                    If Not IsDBNull(row) Then
                        If Not IsDBNull(row("PhoneNumber")) AndAlso Phone.RegExpression = CStr(row("PhoneNumber")) Then

                            Dim element As New Struct_SkillConversationClassFilter
                            With element
                                .SkillID = If(IsDBNull(row("SkillID")), 0, CInt(row("SkillID")))
                                .RegExpression = If(IsDBNull(row("PhoneNumber")), "", CStr(row("PhoneNumber")))

                                ' A NULL AppliesTo becomes an empty dictionary; otherwise the
                                ' stored bytes are deserialized with protobuf.
                                .AppliesTo = If(IsDBNull(row("AppliesTo")), New Dictionary(Of ChannelType, Boolean), ProtoBufSerializer.Deserialize(Of Dictionary(Of ChannelType, Boolean))(row("AppliesTo")))

                                .ID = row("ID")
                            End With

                            ' A duplicate ID makes Add throw, and the Catch then logs the error
                            ' and returns only the rows added before it.
                            SkillPhones_Return_Dictionary.Add(element.ID, element)
                        End If
                    End If
                End If
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return SkillPhones_Return_Dictionary
    End Function


    ''' <summary>
    ''' Builds the same mapping as the filtered overload, but for every row.
    ''' </summary>
    Public Function Get_SkillPhones() As Dictionary(Of Integer, Struct_SkillConversationClassFilter)
        Dim SkillPhones_Return_Dictionary As New Dictionary(Of Integer, Struct_SkillConversationClassFilter)
        Try
            SyncLock (SkillPhones_Table)
            For Each row As DataRow In SkillPhones_Table.Rows
                Dim element As New Struct_SkillConversationClassFilter
                With element
                    .SkillID = If(IsDBNull(row("SkillID")), 0, CInt(row("SkillID")))
                    .RegExpression = If(IsDBNull(row("PhoneNumber")), "", CStr(row("PhoneNumber")))

                    .AppliesTo = If(IsDBNull(row("AppliesTo")), New Dictionary(Of ChannelType, Boolean), ProtoBufSerializer.Deserialize(Of Dictionary(Of ChannelType, Boolean))(row("AppliesTo")))

                    .ID = row("ID")
                End With
                SkillPhones_Return_Dictionary.Add(element.ID, element)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return SkillPhones_Return_Dictionary
    End Function
    ''' <summary>
    ''' With localOnly the caller's ID is written into the row, so both servers keep the same ID.
    ''' Otherwise a new row gets its ID from GetID.
    ''' </summary>
    Public Sub Save_SkillPhone(ByVal SkillContactClassFilter As Struct_SkillConversationClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (SkillPhones_Table)
                Dim isnew As Boolean = False
                Dim row As DataRow
                ' Or evaluates both sides, and an ID of 0 always counts as new, even if a row with
                ' ID 0 exists.
                If SkillPhones_Table.Select("ID = " & SkillContactClassFilter.ID).Length = 0 Or SkillContactClassFilter.ID = 0 Then
                    isnew = True
                    row = SkillPhones_Table.NewRow
                Else
                    isnew = False
                    row = SkillPhones_Table.Select("ID = " & SkillContactClassFilter.ID)(0)
                End If
                With SkillContactClassFilter
                    row("SkillID") = .SkillID
                    row("PhoneNumber") = .RegExpression

                    row("AppliesTo") = ProtoBufSerializer.Serialize(Of Dictionary(Of ChannelType, Boolean))(.AppliesTo)

                    If localOnly Then
                        row("ID") = .ID
                    End If
                End With
                If isnew Then
                    ' The row is added before its ID is set, and the new ID is written back into
                    ' SkillContactClassFilter, which the replication message then carries. For
                    ' example, if the existing IDs are 3 and 7, the new row gets 8.
                    SkillPhones_Table.Rows.Add(row)
                    If Not localOnly Then
                        SkillContactClassFilter.ID = GetID()
                        row("ID") = SkillContactClassFilter.ID
                    End If
                End If
                ' Update sends the inserted or changed row to SQL, and AcceptChanges then marks
                ' every row as unchanged.
                SkillPhones_DataAdapter.Update(SkillPhones_Table)
                SkillPhones_Table.AcceptChanges()
            End SyncLock

            ' This runs after the lock is released and only for calls that are not local-only, so
            ' a call made with localOnly True is never sent on to the peer.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ContactMessage As New MSG_Save_SkillConversationClassFilter
                ContactMessage.SkillConversationClassFilter = SkillContactClassFilter
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ContactMessage)
            End If
        Catch ex As Exception
            ' An exception in the SQL update jumps here before the replication step, so a failed
            ' save is never sent to the peer.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the row with the matching ID and also every row with the same SkillID and
    ''' PhoneNumber, which removes a matching pair even when it is stored under a different ID.
    ''' </summary>
    Public Sub Delete_SkillPhone(ByVal SkillContactClassFilter As Struct_SkillConversationClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock (SkillPhones_Table)
                For Each row As DataRow In SkillPhones_Table.Select("ID = " & SkillContactClassFilter.ID)
                    row.Delete()
                Next
                ' Single quotes are doubled to keep the filter literal valid, so O'Brien becomes
                ' 'O''Brien'. A Nothing pattern is matched as an empty string.
                For Each row As DataRow In SkillPhones_Table.Select("SkillID = " & SkillContactClassFilter.SkillID & " and PhoneNumber = '" & If(SkillContactClassFilter.RegExpression, "").Replace("'", "''") & "'")
                    row.Delete()
                Next
                ' Update sends the deletes to SQL, and AcceptChanges then removes the deleted rows
                ' from the table.
                SkillPhones_DataAdapter.Update(SkillPhones_Table)
                SkillPhones_Table.AcceptChanges()
            End SyncLock

            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ContactMessage As New MSG_Delete_SkillConversationClassFilter
                ContactMessage.SkillConversationClassFilter = SkillContactClassFilter
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ContactMessage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the phone pattern from every skill. No replication message is sent from this
    ''' overload.
    ''' </summary>
    Public Sub Delete_SkillPhone(ByVal Phone As Struct_ConversationClassFilter)
        Try
            SyncLock (SkillPhones_Table)
                For Each row As DataRow In SkillPhones_Table.Select("PhoneNumber = '" & If(Phone.RegExpression, "").Replace("'", "''") & "'")
                    row.Delete()
                Next
                SkillPhones_DataAdapter.Update(SkillPhones_Table)
                SkillPhones_Table.AcceptChanges()
            End SyncLock

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every phone row for the skill, without replication.
    ''' </summary>
    Public Sub Delete_SkillPhone(ByVal Skill As Struct_Skill)
        Try
            SyncLock (SkillPhones_Table)
                For Each row As DataRow In SkillPhones_Table.Select("SkillID = " & Skill.ID)
                    row.Delete()
                Next
                SkillPhones_DataAdapter.Update(SkillPhones_Table)
                SkillPhones_Table.AcceptChanges()
            End SyncLock

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as the filter overload, but takes the text directly and treats Nothing as an
    ''' empty string.
    ''' </summary>
    Public Sub Delete_SkillPhone(ByVal PhoneNumber As String)
        Try
            SyncLock (SkillPhones_Table)
                For Each row As DataRow In SkillPhones_Table.Select("PhoneNumber = '" & If(PhoneNumber, "").Replace("'", "''") & "'")
                    row.Delete()
                Next
                SkillPhones_DataAdapter.Update(SkillPhones_Table)
                SkillPhones_Table.AcceptChanges()
            End SyncLock

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the largest ID plus one, or 1 when the table is empty. It also returns 1 if the
    ''' Compute call throws, because the initial value is kept.
    ''' </summary>
    Private Function GetID() As Integer
        Dim NewID As Integer = 1
        Try
            ' The lock is already held when Save_SkillPhone calls this function, and Monitor lets
            ' the same thread take the lock again.
            SyncLock (SkillPhones_Table)
                If SkillPhones_Table.Rows.Count > 0 Then
                    NewID = CInt(SkillPhones_Table.Compute("MAX(ID)", "")) + 1
                Else
                    NewID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return NewID
    End Function

End Module
