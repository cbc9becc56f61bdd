' Keeps phone classes in three layers: a DataTable filled from the SQL PhoneClasses table, a data
' adapter whose command builder writes table changes back, and a public dictionary of ContactClass
' objects keyed by ID. Load_PhoneClasses fills the table and the dictionary and must run before
' the other members. Save_PhoneClass and Delete_PhoneClass then change the table, write it to the
' database, mirror the change into the dictionary and, unless localOnly, forward it to the standby
' peer. Most table and dictionary access is serialized by SyncLock on PhoneClass_Table. Each
' ContactClass also sorts predictive-dialer call timings into per-campaign frequency
' distributions, whose event counts TraceEventCount logs.
Imports System.Data.SqlClient
Imports Interop64.CLMgr
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ConversationClassMessaging

Module PhoneClassAdminTasks
    Public PhoneClasses As Dictionary(Of Integer, ContactClass) = New Dictionary(Of Integer, ContactClass)
    Private PhoneClass_Table As New DataTable
    Private PhoneClass_DataAdapter As New SqlClient.SqlDataAdapter("Select * from PhoneClasses", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' The command builder derives INSERT, UPDATE and DELETE commands from the adapter's select,
    ''' which needs the selected table to expose a primary key or unique column.
    ''' </summary>
    Private PhoneClass_CommandBuilder As New SqlClient.SqlCommandBuilder(PhoneClass_DataAdapter)

    Sub Load_PhoneClasses()

        Try

            ' Clearing first stops a reload from duplicating rows, but the dictionary is not
            ' cleared, so entries from an earlier load stay.
            PhoneClass_Table.Clear()

            PhoneClass_DataAdapter.Fill(PhoneClass_Table)
            For Each dtRow As DataRow In PhoneClass_Table.Select("")
                Dim NewPhoneClass As New ContactClass
                With NewPhoneClass
                    If Not IsDBNull(dtRow.Item("Description")) Then
                        .Description = CType(dtRow.Item("Description"), String)
                    Else
                        .Description = String.Empty
                    End If
                    If Not IsDBNull(dtRow("PhoneClassLevel")) Then .Priority = CType(dtRow("PhoneClassLevel"), Integer)
                    If Not IsDBNull(dtRow("PhoneClass")) Then .Name = CType(dtRow("PhoneClass"), String)
                    ' A null ID becomes -1, so the first null-ID row is kept and later ones are
                    ' skipped by the key check below.
                    .ID = If(IsDBNull(dtRow("ID")), -1, CType(dtRow("ID"), Integer))
                End With
                ' On a reload an existing entry keeps its object and collected statistics; changed
                ' column values are not copied into it.
                If Not PhoneClasses.ContainsKey(NewPhoneClass.ID) Then
                    PhoneClasses.Add(NewPhoneClass.ID, NewPhoneClass)
                End If
            Next
            ' The count is of table rows, which can exceed the entries added when rows are
            ' skipped.
            GlobalElements.ServerTrace.Info(PhoneClass_Table.Rows.Count, " PhoneClass elements loaded")
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    Public Function Get_PhoneClasses() As Dictionary(Of Integer, ContactClass)

        ' Returns the shared dictionary itself, so callers see and can change the same objects
        ' Save and Delete update.
        Return PhoneClasses

    End Function

    ''' <summary>
    ''' Builds fresh objects from the table rather than the dictionary, so the results carry no
    ''' statistics and reflect the last saved table state.
    ''' </summary>
    Public Function Get_PhoneClassesData() As Dictionary(Of Integer, Struct_ConversationClass)

        Dim _PhoneClasses As New Dictionary(Of Integer, Struct_ConversationClass)
        Try
            SyncLock PhoneClass_Table
            For Each dtRow As DataRow In PhoneClass_Table.Select("")
                Dim NewPhoneClass As New Struct_ConversationClass
                With NewPhoneClass
                    ' Nulls are handled as in Load_PhoneClasses.
                    .Description = If(IsDBNull(dtRow("Description")), String.Empty, CType(dtRow("Description"), String))
                    If Not IsDBNull(dtRow("PhoneClassLevel")) Then .Priority = CType(dtRow("PhoneClassLevel"), Integer)
                    If Not IsDBNull(dtRow("PhoneClass")) Then .Name = CType(dtRow("PhoneClass"), String)
                    .ID = If(IsDBNull(dtRow("ID")), -1, CType(dtRow("ID"), Integer))
                End With
                ' A duplicate ID, such as two null IDs both mapped to -1, throws here, ends the
                ' loop and returns only the rows read so far.
                _PhoneClasses.Add(NewPhoneClass.ID, NewPhoneClass)
            Next
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
        Return _PhoneClasses

    End Function

    Sub Save_PhoneClass(ByVal PhoneClass As Struct_ConversationClass, ByVal localOnly As Boolean)

        Try
            SyncLock PhoneClass_Table
                Dim IsNewPhoneClass As Boolean = False

                Dim dtRow As DataRow
                ' A row is treated as new when no row has the ID or the ID is 0; for example ID 0
                ' always inserts even if a row with ID 0 exists.
                If PhoneClass_Table.Select("ID = " & PhoneClass.ID).Length = 0 Or PhoneClass.ID = 0 Then
                    IsNewPhoneClass = True
                    dtRow = PhoneClass_Table.NewRow
                Else
                    IsNewPhoneClass = False
                    dtRow = PhoneClass_Table.Select("ID = " & PhoneClass.ID)(0)
                End If


                With PhoneClass
                    dtRow("Description") = .Description
                    dtRow("PhoneClassLevel") = .Priority
                    dtRow("PhoneClass") = .Name
                    ' Only localOnly saves write the given ID; a non-local update never changes
                    ' the ID of an existing row.
                    If localOnly Then
                        dtRow("ID") = .ID
                    End If
                End With
                If IsNewPhoneClass Then
                    PhoneClass_Table.Rows.Add(dtRow)
                    If Not localOnly Then
                        ' GetID runs after Rows.Add while this thread already holds the lock,
                        ' which SyncLock allows. With rows 3 and 7 the new ID is 8. Because
                        ' ContactClass inherits Struct_ConversationClass it is a class, so this
                        ' assignment changes the caller's object and the ID sent to the peer.
                        dtRow("ID") = GetID()
                        PhoneClass.ID = CType(dtRow("ID"), Integer)
                    End If
                End If
                ' Update runs the builder's commands for every changed row; AcceptChanges then
                ' marks all rows unchanged.
                PhoneClass_DataAdapter.Update(PhoneClass_Table)
                PhoneClass_Table.AcceptChanges()

                If IsNewPhoneClass Then
                    ' The dictionary gets a copy of the saved fields, with empty distributions.
                    Dim NewClass As New ContactClass(PhoneClass)
                    PhoneClasses.Add(NewClass.ID, NewClass)
                Else

                    ' Fields are updated in place so the same object and its statistics stay; an
                    ' ID missing from the dictionary gets no entry here.
                    If PhoneClasses.ContainsKey(PhoneClass.ID) Then
                        PhoneClasses.Item(PhoneClass.ID).Description = PhoneClass.Description
                        PhoneClasses.Item(PhoneClass.ID).Name = PhoneClass.Name
                        PhoneClasses.Item(PhoneClass.ID).Priority = PhoneClass.Priority
                    End If

                End If

            End SyncLock
            '----- message to the backup system
            If Not GlobalElements.MasterStandby_PeerServer Is Nothing AndAlso Not localOnly Then
                ' Runs after the lock is released, only for non-local saves with a peer present;
                ' the message carries PhoneClass with its final ID.
                Dim MSG_Save_Class As New VellaTo.ConversationClassMessaging.MSG_Save_ConversationClass
                MSG_Save_Class.ConversationClass = PhoneClass
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG_Save_Class)
            End If

        Catch ex As Exception
            ' Errors are reported and not rethrown; a failure after the database update leaves the
            ' database already changed.
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    Sub Delete_PhoneClass(ByVal PhoneClass As Struct_ConversationClass, ByVal localOnly As Boolean)

        Try
            SyncLock PhoneClass_Table

                ' Every row with the ID is deleted; with no match the update below writes nothing.
                For Each dtRow As DataRow In PhoneClass_Table.Select("ID = " & PhoneClass.ID)
                    dtRow.Delete()
                Next

                PhoneClass_DataAdapter.Update(PhoneClass_Table)
                PhoneClass_Table.AcceptChanges()
                ' Removing an absent key just returns False.
                PhoneClasses.Remove(PhoneClass.ID)
            End SyncLock

            ' Runs outside the lock for both local and forwarded deletes, using the same class
            ' object.
            ConversationClassAdminTasks.Delete_ConversationClass(PhoneClass)

            If Not GlobalElements.MasterStandby_PeerServer Is Nothing AndAlso Not localOnly Then
                Dim MSG_Save_Class As New VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClass
                MSG_Save_Class.ConversationClass = PhoneClass

                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG_Save_Class)
            End If


        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one more than the largest ID in the table, or 1; a failure in Compute or the cast is
    ''' caught and leaves 1.
    ''' </summary>
    Private Function GetID() As Integer

        Dim NewID As Integer = 1

        Try
            SyncLock PhoneClass_Table
                ' When called from Save the new row is already in the table, so the count is never
                ' zero there.
                If PhoneClass_Table.Rows.Count > 0 Then
                    NewID = CType(PhoneClass_Table.Compute("MAX(ID)", ""), Integer) + 1
                Else
                    NewID = 1
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Return NewID

    End Function

    Sub TraceEventCount(ByVal CampaignID As Integer)
        ' Taking the table lock keeps this loop from running while Save or Delete change the
        ' dictionary under the same lock.
        SyncLock PhoneClass_Table
            For Each phoneclass As ContactClass In PhoneClasses.Values
                phoneclass.TraceEventCount(CampaignID)
            Next
        End SyncLock
    End Sub

End Module

''' <summary>
''' A phone class that adds ten distributions, each filled by CampaignID and counted per campaign.
''' </summary>
Public Class ContactClass
    Inherits Struct_ConversationClass

    Friend OutDialingTimeOfCustomerConnected As New FrequencyDistributions
    Friend OutDialingTimeOfCustomerUnreached As New FrequencyDistributions
    Friend OutAlertingTimeOfCustomerConnected As New FrequencyDistributions
    Friend OutAlertingTimeOfCustomerUnreached As New FrequencyDistributions
    Friend OutAlertingTimeOfAgentConnected As New FrequencyDistributions
    Friend OutAlertingTimeOfAgentUnreached As New FrequencyDistributions
    Friend OutOnlyCustomerConnectedOfAgentConnected As New FrequencyDistributions
    Friend OutOnlyCustomerConnectedOfAgentUnreached As New FrequencyDistributions
    Friend OutAlertingAndCustomerConversationTimeOfAgentConnected As New FrequencyDistributions
    Friend OutConversationTime As New FrequencyDistributions

    Public Overrides Function ToString() As String
        Return String.Format("phoneclass ({0},{1})", MyBase.ID.ToString, MyBase.Description)
    End Function

    ''' <summary>
    ''' Sorts one call into distributions: the customer counts as connected when its conversation
    ''' time is positive and unreached when it is exactly zero, and the agent counts as connected
    ''' when its conversation time is positive.
    ''' </summary>
    Public Sub CreatePredictiveDialerStatistics(ByVal PredictiveDialerCallStatistics As PredictiveDialerCallStatistics)
        Try
            With PredictiveDialerCallStatistics
                ' For dial 4 s, alerting 10 s and conversation 30 s, 4 goes to this class's
                ' connected dial time and 14 to the global connected distribution.
                If .CustomerLine_DialTime >= TimeSpan.Zero Then
                    If .CustomerLine_ConversationTime > TimeSpan.Zero Then
                        OutDialingTimeOfCustomerConnected.Add(.CampaignID, .CustomerLine_DialTime.TotalSeconds)
                        GlobalDistributions.OutCustomerDialingAlertingToConnected.Add(.CampaignID, .CustomerLine_DialTime.TotalSeconds + .CustomerLine_AlertingTime.TotalSeconds)
                    ' A negative customer conversation time records nothing in this block or the
                    ' next.
                    ElseIf .CustomerLine_ConversationTime = TimeSpan.Zero Then
                        OutDialingTimeOfCustomerUnreached.Add(.CampaignID, .CustomerLine_DialTime.TotalSeconds)
                        GlobalDistributions.OutCustomerDialingAlertingToUnreachable.Add(.CampaignID, .CustomerLine_DialTime.TotalSeconds + .CustomerLine_AlertingTime.TotalSeconds)
                    End If
                End If
                If .CustomerLine_AlertingTime >= TimeSpan.Zero Then
                    If .CustomerLine_ConversationTime > TimeSpan.Zero Then
                        OutAlertingTimeOfCustomerConnected.Add(.CampaignID, .CustomerLine_AlertingTime.TotalSeconds)
                    ElseIf .CustomerLine_ConversationTime = TimeSpan.Zero Then
                        OutAlertingTimeOfCustomerUnreached.Add(.CampaignID, .CustomerLine_AlertingTime.TotalSeconds)
                    End If
                End If
                ' Needs strictly positive alerting time, unlike the two blocks above, which also
                ' accept zero.
                If .CustomerLine_AlertingTime > TimeSpan.Zero Then
                    If .AgentLine_ConversationTime > TimeSpan.Zero Then
                        OutAlertingTimeOfAgentConnected.Add(.CampaignID, .CustomerLine_AlertingTime.TotalSeconds)
                        OutAlertingAndCustomerConversationTimeOfAgentConnected.Add(.CampaignID, .CustomerLine_AlertingTime.TotalSeconds + .CustomerLine_ConversationTime.TotalSeconds)
                    Else
                        OutAlertingTimeOfAgentUnreached.Add(.CampaignID, .CustomerLine_AlertingTime.TotalSeconds)
                    End If
                End If
                If .CustomerLine_ConversationTime > TimeSpan.Zero Then
                    If .AgentLine_ConversationTime > TimeSpan.Zero Then
                        ' Agent 50 s and customer 45 s record 5; agent 40 s and customer 45 s
                        ' record 0, so values are never negative.
                        If .AgentLine_ConversationTime > .CustomerLine_ConversationTime Then
                            OutOnlyCustomerConnectedOfAgentConnected.Add(.CampaignID, .AgentLine_ConversationTime.TotalSeconds - .CustomerLine_ConversationTime.TotalSeconds)
                        Else
                            OutOnlyCustomerConnectedOfAgentConnected.Add(.CampaignID, 0.0R)
                        End If
                    Else
                        ' Here the agent conversation time is zero or less, so the customer
                        ' conversation time is recorded.
                        OutOnlyCustomerConnectedOfAgentUnreached.Add(.CampaignID, .CustomerLine_ConversationTime.TotalSeconds)
                    End If
                End If
                ' Only calls that reached the customer add to the conversation time distribution.
                If .CustomerLine_ConversationTime > TimeSpan.Zero Then
                    OutConversationTime.Add(.CampaignID, .CustomerLine_ConversationTime.TotalSeconds)
                End If
            End With
        Catch ex As Exception
            GlobalElements.ServerTrace.Error("Creation of phoneclass predictive dialer statistics failed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Logs a single trace line with the event count of all ten distributions for one campaign.
    ''' </summary>
    Public Sub TraceEventCount(ByVal CampaignID As Integer)
        GlobalElements.ServerTrace.Info("Eventcount for campaign with id ", CampaignID, ", ", Me,
            ": DialingTimeOfCustomerConnected: " & CStr(OutDialingTimeOfCustomerConnected.NumberOfEvents(CampaignID)) &
            ", DialingTimeOfCustomerUnreached: " & CStr(OutDialingTimeOfCustomerUnreached.NumberOfEvents(CampaignID)) &
            ", AlertingTimeOfCustomerConnected: " & CStr(OutAlertingTimeOfCustomerConnected.NumberOfEvents(CampaignID)) &
            ", AlertingTimeOfCustomerUnreached: " & CStr(OutAlertingTimeOfCustomerUnreached.NumberOfEvents(CampaignID)) &
            ", AlertingTimeOfAgentConnected: " & CStr(OutAlertingTimeOfAgentConnected.NumberOfEvents(CampaignID)) &
            ", AlertingTimeOfAgentUnreached: " & CStr(OutAlertingTimeOfAgentUnreached.NumberOfEvents(CampaignID)) &
            ", OnlyCustomerConnectedOfAgentConnected: " & CStr(OutOnlyCustomerConnectedOfAgentConnected.NumberOfEvents(CampaignID)) &
            ", OnlyCustomerConnectedOfAgentUnreached: " & CStr(OutOnlyCustomerConnectedOfAgentUnreached.NumberOfEvents(CampaignID)) &
            ", AlertingAndCustomerConversationTimeOfAgentConnected: " & CStr(OutAlertingAndCustomerConversationTimeOfAgentConnected.NumberOfEvents(CampaignID)) &
            ", ConversationTime: " & CStr(OutConversationTime.NumberOfEvents(CampaignID)))
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the four base fields; distributions start empty.
    ''' </summary>
    Public Sub New(ByVal ContactClass As Struct_ConversationClass)
        MyBase.Description = ContactClass.Description
        MyBase.ID = ContactClass.ID
        MyBase.Name = ContactClass.Name
        MyBase.Priority = ContactClass.Priority
    End Sub

End Class
