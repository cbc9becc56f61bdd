' Keeps the server's performance indicators in step with the PerformanceIndicators SQL table,
' holding them in five ID-keyed dictionaries, one per indicator type. LoadPerformanceIndicators
' fills the table, builds a typed indicator for each row, compiles it, subscribes to its
' state-change event and then hands each dictionary to the matching evaluator set.
' SavePerformanceIndicator and Delete_PerformanceIndicator write the table while holding a lock on
' it, then update the dictionaries and evaluators, and send the change to the peer server unless
' localOnly is set. Every indicator shares one PerformanceIndicatorData whose collections read the
' other admin modules at the moment they are enumerated, and any state change broadcasts the full
' indicator list to all admin clients.
Imports System.Data.SqlClient
Imports wellevex.Messaging
Imports wellevex.PerformanceIndicators
Imports wellevex.PerformanceIndicators.PerformanceIndicatorMessaging
Imports wellevex.Tracing

Public Module PerformanceIndicatorAdminTasks
#Region "Member variables"

    ''' <summary>
    ''' Each of the five dictionaries maps the database ID to the live indicator object of one type;
    ''' GetPerformanceIndicators merges them, and Save and Delete choose one by
    ''' PerformanceIndicatorType.
    ''' </summary>
    Public ReadOnly GeneralPerformanceIndicators As New Concurrent.ConcurrentDictionary(Of Integer, GeneralPerformanceIndicator)
    Public ReadOnly AgentPerformanceIndicators As New Concurrent.ConcurrentDictionary(Of Integer, AgentPerformanceIndicator)
    Public ReadOnly ConversationPerformanceIndicators As New Concurrent.ConcurrentDictionary(Of Integer, ConversationPerformanceIndicator)
    Public ReadOnly ACDPerformanceIndicators As New Concurrent.ConcurrentDictionary(Of Integer, ACDPerformanceIndicator)
    Public ReadOnly CampaignPerformanceIndicators As New Concurrent.ConcurrentDictionary(Of Integer, CampaignPerformanceIndicator)
    ''' <summary>
    ''' Log lines from this module carry the Head prefix, and TracePerformanceIndicatorCount checks
    ''' this switch's level before it writes.
    ''' </summary>
    Private ReadOnly Trace As New Trace(TraceFacilities.AlarmTraceFacility, TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion) With {.Head = "PerformanceIndicator: "}
    ''' <summary>
    ''' In-memory copy of the PerformanceIndicators table; Save, Delete and GetID lock on this
    ''' object to serialise edits and ID allocation.
    ''' </summary>
    Private ReadOnly PerformanceIndicator_Table As New DataTable
    Private ReadOnly PerformanceIndicator_DataAdapter As New SqlDataAdapter("Select * from PerformanceIndicators", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' The command builder derives INSERT, UPDATE and DELETE commands from the adapter's SELECT *,
    ''' so Update on the table only works if the result set carries a primary key or unique column.
    ''' </summary>
    Private ReadOnly PerformanceIndicator_CommandBuilder As New SqlCommandBuilder(PerformanceIndicator_DataAdapter)
    ''' <summary>
    ''' Runs once, when the module is first used, so the same data object is shared by all
    ''' indicators created by Load and Save.
    ''' </summary>
    Private _PerformanceIndicatorData As PerformanceIndicatorData = GetPerformanceIndicatorData()

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting a new value does not reach indicators that already hold the earlier instance,
    ''' because Load and Save copy the reference into each indicator.
    ''' </summary>
    Property PerformanceIndicatorData() As PerformanceIndicatorData
        Get
            Return _PerformanceIndicatorData
        End Get
        Set(ByVal Value As PerformanceIndicatorData)
            _PerformanceIndicatorData = Value
        End Set
    End Property
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Reads every row, creates the indicator object for its type, fills and compiles it, then
    ''' starts the evaluators with each type's complete set. Any exception stops the whole load at
    ''' that row and is only traced.
    ''' </summary>
    Public Sub LoadPerformanceIndicators()
        Try
            ' Clearing before Fill stops a reload from appending duplicate rows to the table; the
            ' dictionaries are not cleared here.
            PerformanceIndicator_Table.Clear()
            PerformanceIndicator_DataAdapter.Fill(PerformanceIndicator_Table)
            GlobalElements.ServerTrace.Info(PerformanceIndicator_Table.Rows.Count, " PerformanceIndicator elements loaded")
            _PerformanceIndicatorData = PerformanceIndicatorData
            For Each aRow As DataRow In PerformanceIndicator_Table.Rows
                Dim aPerformanceIndicator As PerformanceIndicator = Nothing
                ' The stored integer type picks the concrete class and its dictionary; the object
                ' is registered before its fields are filled, and TryAdd leaves an entry already
                ' present under that ID untouched.
                Select Case CType(aRow("PerformanceIndicatorType"), Global.VellaTo.AlarmSystem.PerformanceIndicatorType)
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.ACD
                        aPerformanceIndicator = New ACDPerformanceIndicator
                        ACDPerformanceIndicators.TryAdd(CInt(aRow("ID")), DirectCast(aPerformanceIndicator, ACDPerformanceIndicator))
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Agent
                        aPerformanceIndicator = New AgentPerformanceIndicator
                        AgentPerformanceIndicators.TryAdd(CInt(aRow("ID")), DirectCast(aPerformanceIndicator, AgentPerformanceIndicator))
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Campaign
                        aPerformanceIndicator = New CampaignPerformanceIndicator
                        CampaignPerformanceIndicators.TryAdd(CInt(aRow("ID")), DirectCast(aPerformanceIndicator, CampaignPerformanceIndicator))
                    ' The Contact type is kept in the ConversationPerformanceIndicators
                    ' dictionary.
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Contact
                        aPerformanceIndicator = New ConversationPerformanceIndicator
                        ConversationPerformanceIndicators.TryAdd(CInt(aRow("ID")), DirectCast(aPerformanceIndicator, ConversationPerformanceIndicator))
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.General
                        aPerformanceIndicator = New GeneralPerformanceIndicator
                        GeneralPerformanceIndicators.TryAdd(CInt(aRow("ID")), DirectCast(aPerformanceIndicator, GeneralPerformanceIndicator))
                End Select
                ' With no Case Else, an unknown type leaves aPerformanceIndicator as Nothing, so
                ' the first property set throws and the Catch skips the remaining rows and the
                ' evaluator Init calls.
                With aPerformanceIndicator
                    .ID = CInt(aRow("ID"))
                    .Description = CStr(aRow("Description"))
                    .Name = CStr(aRow("Name"))
                    .Formula = CStr(aRow("Formula"))
                    ' The stored Order integer is cast to ValueOrder.
                    .Order = CType(aRow("Order"), Global.VellaTo.AlarmSystem.ValueOrder)
                    ' Every indicator receives the same shared data object.
                    .PerformanceIndicatorData = PerformanceIndicatorData
                End With
                ' Compile runs after Formula and the data source are set.
                aPerformanceIndicator.Compile()
                AddHandler aPerformanceIndicator.OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
            Next
            ' Init runs only after all rows are loaded so each evaluator set receives its full
            ' collection; every set except the general one also receives the matching live data
            ' source from PerformanceIndicatorData.
            IndicatorEvaluatorAdminTasks.GeneralEvaluators.Init(GeneralPerformanceIndicators.Values)
            IndicatorEvaluatorAdminTasks.AgentEvaluators.Init(AgentPerformanceIndicators.Values, PerformanceIndicatorData.Agents)
            IndicatorEvaluatorAdminTasks.ContactEvaluators.Init(ConversationPerformanceIndicators.Values, PerformanceIndicatorData.Conversations)
            IndicatorEvaluatorAdminTasks.ACDEvaluators.Init(ACDPerformanceIndicators.Values, PerformanceIndicatorData.ACDs)
            IndicatorEvaluatorAdminTasks.CampaignEvaluators.Init(CampaignPerformanceIndicators.Values, PerformanceIndicatorData.Campaigns)
            TracePerformanceIndicatorCount()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any single indicator's state change re-sends the whole merged list to every admin client,
    ''' not only the indicator that changed.
    ''' </summary>
    Private Sub OnPerformanceIndicatorStateChanged(ByVal sender As Object, ByVal e As PerformanceIndicatorStateChageEventArgs)
        SendMessagesToAll.Admin_SendAll(New MSG_PerformanceIndicators With {.PerformanceIndicators = GetPerformanceIndicators()})
    End Sub
    ''' <summary>
    ''' Writes the indicator's row, then makes the passed object the live instance for its ID,
    ''' recompiles it and updates its evaluator set. localOnly keeps the caller's ID instead of
    ''' allocating a new one and suppresses replication to the peer.
    ''' </summary>
    Public Sub SavePerformanceIndicator(ByVal PerformanceIndicator As PerformanceIndicator, ByVal localOnly As Boolean)
        Try
            ' Gives an incoming object the same live data sources as the loaded indicators before
            ' it is stored and compiled.
            PerformanceIndicator.PerformanceIndicatorData = PerformanceIndicatorData
            SyncLock PerformanceIndicator_Table
                Dim isNew As Boolean = False
                Dim aRow As DataRow
                ' ID 0 counts as new even if a row with ID 0 exists, so an unsaved indicator
                ' always gets a fresh row.
                If PerformanceIndicator_Table.Select("ID = " & PerformanceIndicator.ID).Length = 0 Or PerformanceIndicator.ID = 0 Then
                    isNew = True
                    aRow = PerformanceIndicator_Table.NewRow()
                Else
                    isNew = False
                    aRow = PerformanceIndicator_Table.Select("ID = " & PerformanceIndicator.ID)(0)
                End If
                With PerformanceIndicator
                    aRow("Description") = .Description
                    aRow("Name") = .Name
                    aRow("Formula") = .Formula
                    aRow("Order") = .Order
                    aRow("PerformanceIndicatorType") = .PerformanceIndicatorType
                    ' Only in the localOnly case is the supplied ID written; otherwise a new row's
                    ' ID comes from GetID below and an existing row keeps its ID.
                    If localOnly Then aRow("ID") = .ID
                End With
                If isNew Then
                    PerformanceIndicator_Table.Rows.Add(aRow)
                    ' New indicators get the handler here. On an update the replacing object gets
                    ' it after the save, once the object it replaces is stopped and unsubscribed.
                    AddHandler PerformanceIndicator.OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    If Not localOnly Then
                        ' GetID runs after the row was added but before Update, so the INSERT
                        ' carries the allocated ID; for example, with stored IDs 3 and 7 the new
                        ' row gets 8. GetID's SyncLock on the same table is re-entrant for this
                        ' thread.
                        PerformanceIndicator.ID = GetID()
                        aRow("ID") = PerformanceIndicator.ID
                    End If
                End If
                ' Update sends the pending insert or update to SQL Server; if it throws, the Catch
                ' reports the SQL failure and the dictionaries and evaluators are left unchanged.
                PerformanceIndicator_DataAdapter.Update(PerformanceIndicator_Table)
                PerformanceIndicator_Table.AcceptChanges()
                If Not isNew Then
                    ' The lookup runs before the dictionary below is overwritten, so it finds the
                    ' instance currently stored under this ID, whatever its type.
                    Dim replacedIndicator As PerformanceIndicator = GetPerformanceIndicators().Find(Function(p) p.ID = PerformanceIndicator.ID)
                    ' If the caller passed the already stored object, its handler is already
                    ' attached and adding it again would double every broadcast; a different
                    ' object replaces the old one, which is stopped and unhooked so it raises no
                    ' further events.
                    If replacedIndicator IsNot PerformanceIndicator Then
                        If replacedIndicator IsNot Nothing Then
                            replacedIndicator.Stop()
                            RemoveHandler replacedIndicator.OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                        End If
                        AddHandler PerformanceIndicator.OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    End If
                End If
                Select Case PerformanceIndicator.PerformanceIndicatorType
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.ACD
                        ' Both the add and the update delegate store the passed object, so after
                        ' this call the dictionary always holds this instance under the ID.
                        ACDPerformanceIndicators.AddOrUpdate(PerformanceIndicator.ID, CType(PerformanceIndicator, ACDPerformanceIndicator), Function() CType(PerformanceIndicator, ACDPerformanceIndicator))
                        ' Compile is called on the object just stored, so formula changes take
                        ' effect before the evaluators are updated.
                        ACDPerformanceIndicators.Item(PerformanceIndicator.ID).Compile()
                        IndicatorEvaluatorAdminTasks.ACDEvaluators.AddOrUpdate(PerformanceIndicator)
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Agent
                        Dim agentPerformanceIndicator As AgentPerformanceIndicator = CType(PerformanceIndicator, AgentPerformanceIndicator)
                        AgentPerformanceIndicators.AddOrUpdate(PerformanceIndicator.ID, agentPerformanceIndicator, Function() agentPerformanceIndicator)
                        AgentPerformanceIndicators.Item(PerformanceIndicator.ID).Compile()
                        IndicatorEvaluatorAdminTasks.AgentEvaluators.AddOrUpdate(PerformanceIndicator)
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Campaign
                        CampaignPerformanceIndicators.AddOrUpdate(PerformanceIndicator.ID, CType(PerformanceIndicator, CampaignPerformanceIndicator), Function() CType(PerformanceIndicator, CampaignPerformanceIndicator))
                        CampaignPerformanceIndicators.Item(PerformanceIndicator.ID).Compile()
                        IndicatorEvaluatorAdminTasks.CampaignEvaluators.AddOrUpdate(PerformanceIndicator)
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Contact
                        ConversationPerformanceIndicators.AddOrUpdate(PerformanceIndicator.ID, CType(PerformanceIndicator, ConversationPerformanceIndicator), Function() CType(PerformanceIndicator, ConversationPerformanceIndicator))
                        ConversationPerformanceIndicators.Item(PerformanceIndicator.ID).Compile()
                        IndicatorEvaluatorAdminTasks.ContactEvaluators.AddOrUpdate(PerformanceIndicator)
                    Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.General
                        Dim generalPerformanceIndicator As GeneralPerformanceIndicator = CType(PerformanceIndicator, GeneralPerformanceIndicator)
                        GeneralPerformanceIndicators.AddOrUpdate(PerformanceIndicator.ID, generalPerformanceIndicator, Function() generalPerformanceIndicator)
                        GeneralPerformanceIndicators.Item(PerformanceIndicator.ID).Compile()
                        IndicatorEvaluatorAdminTasks.GeneralEvaluators.AddOrUpdate(generalPerformanceIndicator)
                End Select
            End SyncLock
            ' Replication happens after the lock is released, and only on a server that has a peer
            ' and when the save did not come in as localOnly.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso (Not localOnly) Then
                Dim MSG_Save_PerformanceIndicator As New MSG_Save_PerformanceIndicator
                MSG_Save_PerformanceIndicator.PerformanceIndicator = PerformanceIndicator
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG_Save_PerformanceIndicator)
            End If
            TracePerformanceIndicatorCount()
        Catch ex As Exception
            Call GlobalElements.SendAdminSQLFailure(ex)
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the row from the table and database first, replicates the delete, then stops and
    ''' removes the in-memory indicator, its evaluator entry and any severity mappings with the same
    ''' ID.
    ''' </summary>
    Public Sub Delete_PerformanceIndicator(ByVal PerformanceIndicator As PerformanceIndicator, ByVal localOnly As Boolean)
        Try
            SyncLock PerformanceIndicator_Table
                ' Select returns no rows for an unknown ID, in which case Update writes nothing.
                For Each aRow As DataRow In PerformanceIndicator_Table.Select("ID = " & PerformanceIndicator.ID)
                    aRow.Delete()
                Next
                PerformanceIndicator_DataAdapter.Update(PerformanceIndicator_Table)
                PerformanceIndicator_Table.AcceptChanges()
            End SyncLock
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso (Not localOnly) Then
                Dim MSG_Delete_PerformanceIndicator As New MSG_Delete_PerformanceIndicator
                MSG_Delete_PerformanceIndicator.PerformanceIndicator = PerformanceIndicator
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(MSG_Delete_PerformanceIndicator)
            End If
            ' Indexing the dictionary needs the ID to be present; if it is missing, the exception
            ' goes to the Catch after the database delete and the replication message have already
            ' run.
            Select Case PerformanceIndicator.PerformanceIndicatorType
                Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.ACD
                    ' The indicator is stopped and unhooked before removal so a late state change
                    ' cannot broadcast a list that still includes it.
                    CType(ACDPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).Stop()
                    RemoveHandler CType(ACDPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    ACDPerformanceIndicators.TryRemove(PerformanceIndicator.ID, Nothing)
                    IndicatorEvaluatorAdminTasks.ACDEvaluators.RemoveIndicator(PerformanceIndicator.ID)
                Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Agent
                    CType(AgentPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).Stop()
                    RemoveHandler CType(AgentPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    AgentPerformanceIndicators.TryRemove(PerformanceIndicator.ID, Nothing)
                    IndicatorEvaluatorAdminTasks.AgentEvaluators.RemoveIndicator(PerformanceIndicator.ID)
                Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Campaign
                    CType(CampaignPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).Stop()
                    RemoveHandler CType(CampaignPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    CampaignPerformanceIndicators.TryRemove(PerformanceIndicator.ID, Nothing)
                    IndicatorEvaluatorAdminTasks.CampaignEvaluators.RemoveIndicator(PerformanceIndicator.ID)
                Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.Contact
                    CType(ConversationPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).Stop()
                    RemoveHandler CType(ConversationPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    ConversationPerformanceIndicators.TryRemove(PerformanceIndicator.ID, Nothing)
                    IndicatorEvaluatorAdminTasks.ContactEvaluators.RemoveIndicator(PerformanceIndicator.ID)
                Case Global.VellaTo.AlarmSystem.PerformanceIndicatorType.General
                    CType(GeneralPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).Stop()
                    RemoveHandler CType(GeneralPerformanceIndicators(PerformanceIndicator.ID), PerformanceIndicator).OnStateChanged, AddressOf OnPerformanceIndicatorStateChanged
                    GeneralPerformanceIndicators.TryRemove(PerformanceIndicator.ID, Nothing)
                    IndicatorEvaluatorAdminTasks.GeneralEvaluators.RemoveIndicator(PerformanceIndicator.ID)
            End Select
            ' Severity mappings are matched by comparing their own ID with the indicator ID, and
            ' each match is deleted with localOnly set to True.
            For Each aSeverityMapping In SeverityMappingAdminTasks.SeverityMappings.Values
                If aSeverityMapping.ID = PerformanceIndicator.ID Then
                    SeverityMappingAdminTasks.Delete_SeverityMapping(CType(aSeverityMapping, Global.VellaTo.SeverityMappingBase), True)
                End If
            Next
            TracePerformanceIndicatorCount()
        Catch ex As Exception
            Call GlobalElements.SendAdminSQLFailure(ex)
            Trace.Error(ex)
        End Try

    End Sub
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Returns one more than the largest ID in the in-memory table, or 1 for an empty table; if the
    ''' lookup throws, the initial value 1 is returned.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock PerformanceIndicator_Table
                If PerformanceIndicator_Table.Rows.Count > 0 Then
                    GetID = CInt(PerformanceIndicator_Table.Compute("MAX(ID)", "")) + 1
                Else
                    GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds a new list in the order Agent, ACD, Campaign, Contact, General; the list is a
    ''' snapshot, but its elements are the live indicator objects.
    ''' </summary>
    Public Function GetPerformanceIndicators() As List(Of PerformanceIndicator)
        Dim aList As New List(Of PerformanceIndicator)
        Try
            For Each aAgentPerformanceIndicator In AgentPerformanceIndicators.Values
                aList.Add(aAgentPerformanceIndicator)
            Next
            For Each aACDPerformanceIndicator In ACDPerformanceIndicators.Values
                aList.Add(aACDPerformanceIndicator)
            Next
            For Each aCampaignPerformanceIndicator In CampaignPerformanceIndicators.Values
                aList.Add(aCampaignPerformanceIndicator)
            Next
            For Each aContactPerformanceIndicator In ConversationPerformanceIndicators.Values
                aList.Add(aContactPerformanceIndicator)
            Next
            For Each aPerformanceIndicator In GeneralPerformanceIndicators.Values
                aList.Add(aPerformanceIndicator)
            Next
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
        Return aList
    End Function
    ''' <summary>
    ''' Each collection wraps a lambda that reads the owning module's collection when it is
    ''' enumerated, so indicators always see current agents, conversations and the like rather than
    ''' a copy made here.
    ''' </summary>
    Private Function GetPerformanceIndicatorData() As PerformanceIndicatorData
        Try
            Return New PerformanceIndicatorData With {
                .Agents = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_Agent)(Function() AgentAdminTasks.GetLoggedInAgents.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_Agent)()),
                .Conversations = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_Conversation)(Function() ConversationAdminTasks.Conversations.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_Conversation)()),
                .ACDs = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_ACD)(Function() ACDAdminTasks.AllACDs.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_ACD)()),
                .Campaigns = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_Campaign)(Function() CampaignAdminTasks.AllCampaigns.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_Campaign)()),
                .Skills = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_Skill)(Function() SkillAdminTasks.Skills.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_Skill)()),
                .SkillQualifications = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_SkillQualification)(Function() SkillQualificationAdminTasks.skillQualifications.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_SkillQualification)()),
                .Languages = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_Language)(Function() LanguageAdminTasks.Languages.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_Language)()),
                .LanguageQualifications = New Global.VellaTo.EnumerableDelegate(Of Global.VellaTo.GeneralDefinitions.Struct_LanguageQualification)(Function() LanguageQualificationAdminTasks.LanguageQualifications.Values.OfType(Of Global.VellaTo.GeneralDefinitions.Struct_LanguageQualification)()),
                .RealtimeAgentStatistics = GlobalElements.RealtimeAgentStatistics,
                .RealtimeConversationStatistics = GlobalElements.RealtimeConversationStatistics}
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only after an exception, since the Try returns on success; the caller then gets
        ' a PerformanceIndicatorData with none of the collections above set.
        Return New PerformanceIndicatorData
    End Function

    Private Sub TracePerformanceIndicatorCount()
        Try
            ' Writes counts only when the switch is at exactly Verbose.
            If Trace.Switch.Level = TraceLevel.Verbose Then
                Trace.Verbose("GeneralPerformanceIndicators: ", GeneralPerformanceIndicators.Count)
                Trace.Verbose("AgentPerformanceIndicators: ", AgentPerformanceIndicators.Count)
                Trace.Verbose("ContactPerformanceIndicators: ", ConversationPerformanceIndicators.Count)
                Trace.Verbose("ACDPerformanceIndicators: ", ACDPerformanceIndicators.Count)
                Trace.Verbose("CampaignPerformanceIndicators: ", CampaignPerformanceIndicators.Count)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

End Module
