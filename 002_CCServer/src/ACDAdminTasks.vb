' Keeps the server's runtime ACD objects in step with the SkillConfigurations table, with one row
' and one ACD per skill ID. Load_ACDs fills a shared DataTable, removes rows for IDs that are no
' longer skill keys, and builds each ACD from the configuration Get_ACDData maps out of its row;
' when a skill has no row, a default is created and saved. Save_ACD, Delete_ACD and Update_ACD
' change that same DataTable under a lock on it and push it through the shared data adapter before
' updating AllACDs. Saves also replicate to a peer server, redistribute conversations and
' broadcast the ACD to clients. The remaining functions answer lookup, open-state and calendar
' queries from AllACDs.
Imports System.Collections.Concurrent
Imports VellaTo
Imports VellaTo.Struct_StrategyComposition
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports VellaTo.RegExParser
Imports System.IO
Imports wellevex.Serializer
Imports wellevex.Messaging
Imports System.Text
Imports RentaRen
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Reporting

Public Module ACDAdminTasks

    ''' <summary>
    ''' Dictionary containing the current ACDs, used by the system
    ''' Inbound Parameters are contained within the skill class and set to ACD
    ''' </summary>
    Public ReadOnly AllACDs As New ConcurrentDictionary(Of Integer, ACD)
    ''' <summary>
    ''' Lower bound in seconds for the call, e-mail and fax signalling times. Get_ACDData and
    ''' Save_ACD both raise any smaller value to this one, so a stored 3 becomes 5 while 15 is left
    ''' alone. The WebChat signalling time is never compared against it.
    ''' </summary>
    Private Const MinSignallingTime As Integer = 5
    ''' <summary>
    ''' Datatable containing ACD Configurations, used for update purposes
    ''' </summary>
    ''' <remarks></remarks>
    Dim ACD_Table As New DataTable
    ''' <summary>
    ''' This adapter covers every column of SkillConfigurations. Load_ACDs fills ACD_Table through
    ''' it. Every save, delete and rename pushes the table's pending row changes back through its
    ''' Update call, so this table and this adapter must stay paired.
    ''' </summary>
    Dim ACD_DataAdapter As New SqlClient.SqlDataAdapter("Select * from SkillConfigurations", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives the insert, update and delete commands that
    ''' ACD_DataAdapter.Update needs from the adapter's select statement. Without it, Update has no
    ''' commands for added, changed or deleted rows.
    ''' </summary>
    Dim ACD_CommandBuilder As New SqlClient.SqlCommandBuilder(ACD_DataAdapter)

    ''' <summary>
    ''' The filter runs again each time the result is enumerated, so it always reflects the current
    ''' contents of AllACDs. It skips ACDs whose IsDummy flag is set; Load_ACDs copies that flag
    ''' from the skill's IsPrivate value.
    ''' </summary>
    Public ReadOnly Property NonDummyACDs As IEnumerable(Of ACD)
        Get
            Return AllACDs.Values.Where(Function(a) Not a.IsDummy)
        End Get
    End Property

    ''' <summary>
    ''' Reads the ACDs out of the table ACD
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Load_ACDs()
        Try
            ' Clearing first makes a repeated call rebuild the table from what the database holds
            ' now, instead of adding to the rows already in memory.
            ACD_Table.Clear()
            ACD_DataAdapter.Fill(ACD_Table)
            ServerTrace.Info(ACD_Table.Rows.Count, " ACD Table elements read")

            Dim dr As DataRow
            ' Rows are gathered in one pass and deleted in a second, after the scan of Rows has
            ' finished. A row goes only when its ID is not a key of the skill dictionary. A skill
            ' marked Deleted but still present as a key keeps its row; it just gets no ACD in the
            ' loop below.
            Dim DeletedRows As New List(Of DataRow)
            For Each dr In ACD_Table.Rows
                If SkillAdminTasks.GetSkillDict.ContainsKey(CType(dr("ID"), Integer)) = False Then
                    DeletedRows.Add(dr)
                End If
            Next
            For Each drDeleted As DataRow In DeletedRows
                drDeleted.Delete()
            Next
            ' Update writes the deletions to the database. From here on, ACD_Table holds only rows
            ' whose ID is a current skill key.
            ACD_DataAdapter.Update(ACD_Table)
            ACD_Table.AcceptChanges()

            Dim ActSkill As Struct_Skill
            ' Each skill is built inside its own Try. A failing row is logged and the loop moves
            ' on to the next skill, instead of ending the whole load.
            For Each ActSkill In SkillAdminTasks.GetSkillDict.Values
                Try
                    If ActSkill.Deleted = False Then
                        ' Get_ACDData returns a configuration for any skill ID: the stored row
                        ' when there is one, otherwise a default that it also saves. That save
                        ' path registers the ACD in AllACDs itself, so for such a skill the
                        ' ContainsKey test below takes the replace branch.
                        Dim ActACD As New ACD(Get_ACDData(ActSkill.ID))
                        ' An ACD is kept only if its Name is not empty. Get_ACDData maps a null
                        ' Name column to an empty string, so such rows produce no ACD at all.
                        If (ActACD Is Nothing = False) AndAlso (String.IsNullOrEmpty(ActACD.Name) = False) Then
                            ' IsDummy is copied from the skill's IsPrivate flag on every load, and
                            ' NonDummyACDs filters on it.
                            ActACD.IsDummy = ActSkill.IsPrivate
                            ActACD.LoadCallClassifications()
                            ' On a reload the entry is overwritten with the freshly built object.
                            ' Any reference to the previous ACD instance held elsewhere keeps
                            ' pointing at the old object.
                            If AllACDs.ContainsKey(ActACD.ID) Then
                                AllACDs(ActACD.ID) = ActACD
                            Else
                                ' Reminders on the business-hours and constraint-hours
                                ' appointments are dismissed only for ACDs newly added here, not
                                ' for ones that replace an existing entry. Either calendar may be
                                ' Nothing, for example when its column was null.
                                AllACDs.TryAdd(ActACD.ID, ActACD)
                                'delete reminders
                                If ActACD.Business_Hours Is Nothing = False Then
                                    For Each appointment In ActACD.Business_Hours.AllAppointments
                                        For Each reminder In appointment.Reminders
                                            reminder.Dismiss()
                                        Next
                                    Next
                                End If
                                If ActACD.Constraint_Hours Is Nothing = False Then
                                    For Each appointment In ActACD.Constraint_Hours.AllAppointments
                                        For Each Remainder In appointment.Reminders
                                            Remainder.Dismiss()
                                        Next
                                    Next
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next
            ' The count covers all of AllACDs, dummy ACDs included. This method only adds or
            ' replaces entries and never removes them, so an ACD from an earlier load whose skill
            ' has since gone is still counted.
            ServerTrace.Info(AllACDs.Count, " ACDs used")
        Catch ex As Exception
            ' A failure in the fill or in the deletion push lands here, and no ACD is built or
            ' refreshed for any skill on this call.
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the ACD from one ID
    ''' </summary>
    ''' <param name="ID">ID of ACD</param>
    ''' <returns>ACD</returns>
    ''' <remarks></remarks>
    Private Function Get_ACDData(ByVal ID As Integer) As Struct_ACD
        ' NewACD is returned even when an exception stops the mapping part way. The caller then
        ' gets the fields set up to that point, with the rest left at their Struct_ACD defaults.
        Dim NewACD As New Struct_ACD
        Try
            ' The filter is built by concatenating the integer, so ID 42 gives "ID = 42". For a
            ' matching row, every column below turns DBNull into a fixed default before any value
            ' is assigned.
            If ACD_Table.Select("ID = " & ID).Length > 0 Then
                Dim RDF As DataRow = ACD_Table.Select("ID = " & ID)(0)
                With NewACD
                    ' Templates stays Nothing when the column is null. Save_ACD serializes
                    ' whatever Templates holds back into the same column with the same serializer.
                    .Templates = If(IsDBNull(RDF("Templates")), Nothing, ProtoBufSerializer.Deserialize(Of Templates)(RDF("Templates")))
                    .RoutingGroup = If(IsDBNull(RDF("RoutingGroup")), -1, RDF("RoutingGroup"))
                    ' A null column gives True here. Most other Boolean flags use the
                    ' IsDBNull-AndAlso pattern and so give False.
                    .KeepConversationsAliveWhenACDisClosed = If(IsDBNull(RDF("KeepConversationsAliveWhenACDisClosed")) = True, True, RDF("KeepConversationsAliveWhenACDisClosed"))
                    .SupportsWebChat = (IsDBNull(RDF("SupportsWebChat")) = False) AndAlso RDF("SupportsWebChat")
                    ' Duration columns hold whole seconds and become TimeSpans through New
                    ' TimeSpan(0, 0, n); 90, for example, gives one minute thirty. Save_ACD writes
                    ' TotalSeconds back, so the round trip keeps whole seconds.
                    .WebChat_SignalingTime = If(IsDBNull(RDF("WebChatSignallingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebChatSignallingTime")))
                    .WebChat_MaxHandlingTime = If(IsDBNull(RDF("WebChatMaxHandlingTimeTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebChatMaxHandlingTimeTime")))
                    .WebChat_WarnHandlingTime = If(IsDBNull(RDF("WebChatWarnHandlingTimeTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebChatWarnHandlingTimeTime")))
                    .SupportsWebCallBack = (IsDBNull(RDF("SupportsWebCallBack")) = False) AndAlso RDF("SupportsWebCallBack")
                    .WebCallBack_AttemptIdleTimeSpan = If(IsDBNull(RDF("WebCallBackAttemptIdleTimeSpan")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebCallBackAttemptIdleTimeSpan")))
                    .WebCallBack_PreviewTimeSpan = If(IsDBNull(RDF("WebCallBackPreviewTimeSpan")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebCallBackPreviewTimeSpan")))
                    .WebCallBack_RingTimeSpan = If(IsDBNull(RDF("WebCallBackRingTimeSpan")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebCallBackRingTimeSpan")))
                    .WebCallBack_Attempts = If(IsDBNull(RDF("WebCallBackAttempts")) = True, 0, RDF("WebCallBackAttempts"))
                    .CallBack_PreviewTimeSpan = If(IsDBNull(RDF("CallBackPreviewTimeSpan")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("CallBackPreviewTimeSpan")))
                    .NumberToPresent = If(IsDBNull(RDF("CallBackNumberToPresent")) = True, "", RDF("CallBackNumberToPresent"))
                    .Call_UsePinKnownAgent = (IsDBNull(RDF("UsePinKnownAgent")) = False) AndAlso RDF("UsePinKnownAgent")
                    .Call_UseKnownAgent = (IsDBNull(RDF("UseKNownAgent")) = False) AndAlso RDF("UseKNownAgent")
                    ' The call, fax and e-mail known-agent search spans stay plain second counts
                    ' with a default of 3600. The WebChat span is a TimeSpan defaulting to one
                    ' hour. Save_ACD follows the same split and converts only the WebChat one back
                    ' to seconds.
                    .Call_KnownAgentSearchTimespan = If(IsDBNull(RDF("KNownAgentSearchTimespan")) = True, 3600, RDF("KNownAgentSearchTimespan"))
                    .Fax_UsePinKnownAgent = (IsDBNull(RDF("Fax_UsePinKNownAgent")) = False) AndAlso RDF("Fax_UsePinKNownAgent")
                    .Fax_UseKnownAgent = (IsDBNull(RDF("Fax_UseKNownAgent")) = False) AndAlso RDF("Fax_UseKNownAgent")
                    .Fax_KnownAgentSearchTimespan = If(IsDBNull(RDF("Fax_KNownAgentSearchTimespan")) = True, 3600, RDF("Fax_KNownAgentSearchTimespan"))
                    ' Known-agent alternate values default to 2 on every channel.
                    ' CreateDefaultACDConfiguration uses the same value for a new ACD.
                    .Fax_KnownAgentAlternate = If(IsDBNull(RDF("Fax_KNownAgentAlternate")) = True, 2, RDF("Fax_KNownAgentAlternate"))
                    .WebChat_UsePinKnownAgent = (IsDBNull(RDF("WebChatUsePinKNownAgent")) = False) AndAlso RDF("WebChatUsePinKNownAgent")
                    .WebChat_UseKnownAgent = (IsDBNull(RDF("WebChatUseKNownAgent")) = False) AndAlso RDF("WebChatUseKNownAgent")
                    .WebChat_KnownAgentSearchTimespan = If(IsDBNull(RDF("WebChatKNownAgentSearchTimespan")) = True, New TimeSpan(1, 0, 0), New TimeSpan(0, 0, CInt(RDF("WebChatKNownAgentSearchTimespan"))))
                    .WebChat_KnownAgentAlternate = If(IsDBNull(RDF("WebChatKNownAgentAlternate")) = True, 2, RDF("WebChatKNownAgentAlternate"))
                    .EMail_UsePinKnownAgent = (IsDBNull(RDF("EMail_UsePinKNownAgent")) = False) AndAlso RDF("EMail_UsePinKNownAgent")
                    .EMail_UseKnownAgent = (IsDBNull(RDF("EMail_UseKNownAgent")) = False) AndAlso RDF("EMail_UseKNownAgent")
                    .EMail_KnownAgentSearchTimespan = If(IsDBNull(RDF("EMail_KNownAgentSearchTimespan")) = True, 3600, RDF("EMail_KNownAgentSearchTimespan"))
                    .EMail_KnownAgentAlternate = If(IsDBNull(RDF("EMail_KNownAgentAlternate")) = True, 2, RDF("EMail_KNownAgentAlternate"))
                    .Fax_UseClassification = (IsDBNull(RDF("UseFaxClassification")) = False) AndAlso RDF("UseFaxClassification")
                    .EMail_UseClassification = (IsDBNull(RDF("UseEMailClassification")) = False) AndAlso RDF("UseEMailClassification")
                    .WebChat_UseClassification = (IsDBNull(RDF("UseWebChatClassification")) = False) AndAlso RDF("UseWebChatClassification")
                    .Fax_PriorityIncreaseTime = If(IsDBNull(RDF("FaxPriorityIncreaseTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("FaxPriorityIncreaseTime"))))
                    .EMail_PriorityIncreaseTime = If(IsDBNull(RDF("EMailPriorityIncreaseTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("EMailPriorityIncreaseTime"))))
                    .WebChat_PriorityIncreaseTime = If(IsDBNull(RDF("WebChatPriorityIncreaseTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("WebChatPriorityIncreaseTime"))))
                    ' E-mail and fax signalling default to 15 seconds on a null column and are
                    ' then raised to MinSignallingTime, so a stored 2 loads as 5.
                    ' CreateDefaultACDConfiguration starts new ACDs at 30 seconds instead.
                    .EMail_SignalingTime = If(IsDBNull(RDF("EMailSignallingTime")) = True, New TimeSpan(0, 0, 15), New TimeSpan(0, 0, CInt(RDF("EMailSignallingTime"))))
                    If .EMail_SignalingTime.TotalSeconds < MinSignallingTime Then .EMail_SignalingTime = New TimeSpan(0, 0, MinSignallingTime)
                    .Fax_SignalingTime = If(IsDBNull(RDF("FaxSignallingTime")) = True, New TimeSpan(0, 0, 15), New TimeSpan(0, 0, RDF("FaxSignallingTime")))
                    If .Fax_SignalingTime.TotalSeconds < MinSignallingTime Then .Fax_SignalingTime = New TimeSpan(0, 0, MinSignallingTime)
                    .EMail_MaxHandlingTime = If(IsDBNull(RDF("MaxEMailHandlingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("MaxEMailHandlingTime"))))
                    .Fax_MaxHandlingTime = If(IsDBNull(RDF("MaxFaxHandlingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("MaxFaxHandlingTime"))))
                    .EMail_WarnHandlingTime = If(IsDBNull(RDF("WarnEMailHandlingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("WarnEMailHandlingTime"))))
                    .Fax_WarnHandlingTime = If(IsDBNull(RDF("WarnFaxHandlingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("WarnFaxHandlingTime"))))
                    .Fax_VIPReplaceTime = If(IsDBNull(RDF("VIPFaxReplaceTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("VIPFaxReplaceTime"))))
                    .EMail_VIPReplaceTime = If(IsDBNull(RDF("VIPEMailReplaceTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("VIPEMailReplaceTime"))))
                    .WebChat_VIPReplaceTime = If(IsDBNull(RDF("WebChatVIPReplaceTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("WebChatVIPReplaceTime"))))
                    ' Each serialized filter falls back to a new empty instance, both for a null
                    ' column and for bytes that fail to deserialize; the deserialization error is
                    ' logged first. The inner Try keeps a failing constructor from aborting the
                    ' rest of the mapping. The e-mail filter, the language filters and the header
                    ' filters below follow the same pattern.
                    If IsDBNull(RDF("FaxAttachedDataFilter")) = False Then
                        Try
                            .Fax_Configuration.AttachedDataFilter = ProtoBufSerializer.Deserialize(Of AttachedDataFilter)(CType(RDF("FaxAttachedDataFilter"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .Fax_Configuration.AttachedDataFilter = New AttachedDataFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .Fax_Configuration.AttachedDataFilter = New AttachedDataFilter()
                    End If
                    If IsDBNull(RDF("EMailAttachedDataFilter")) = False Then
                        Try
                            .EMail_Configuration.AttachedDataFilter = ProtoBufSerializer.Deserialize(Of AttachedDataFilter)(CType(RDF("EMailAttachedDataFilter"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .EMail_Configuration.AttachedDataFilter = New AttachedDataFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .EMail_Configuration.AttachedDataFilter = New AttachedDataFilter()
                    End If
                    .SupportsCallBack = (IsDBNull(RDF("SupportsCallBack")) = False) AndAlso RDF("SupportsCallBack")
                    ' CallBack_Attempts defaults to 1 when the column is null, while
                    ' CreateDefaultACDConfiguration sets 0 for a new ACD.
                    .CallBack_Attempts = If(IsDBNull(RDF("CallBackAttempts")) = True, 1, RDF("CallBackAttempts"))
                    .CallBack_AttemptIdleTimeSpan = If(IsDBNull(RDF("CallBackAttemptIdleTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("CallBackAttemptIdleTime")))
                    .CallBack_RingTimeSpan = If(IsDBNull(RDF("CallBackRingTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("CallBackRingTime")))
                    .NumberPrefix = If(IsDBNull(RDF("CallBackNumberPrefix")) = True, "", RDF("CallBackNumberPrefix"))
                    .SupportsDialIn = (IsDBNull(RDF("SupportsDialIn")) = False) AndAlso RDF("SupportsDialIn")
                    .DialInTimeSpan = If(IsDBNull(RDF("DialInTimeSpan")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("DialInTimeSpan")))
                    .ClassificationForceTime = If(IsDBNull(RDF("ClassificationForceTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("ClassificationForceTime")))
                    .ClassificationMandatory = (IsDBNull(RDF("ClassificationMandatory")) = False) AndAlso RDF("ClassificationMandatory")
                    .ClassifyManualCreatedContacts = (IsDBNull(RDF("ClassifyManualCreatedContacts")) = False) AndAlso RDF("ClassifyManualCreatedContacts")
                    ' OrElse makes a null column count as True. UseEscalationBySkill and
                    ' QuickPickAllowed further down behave the same way.
                    .AnyClassificationPermitted = (IsDBNull(RDF("AnyClassificationPermitted")) OrElse RDF("AnyClassificationPermitted"))
                    .PostCallTransfer = If(IsDBNull(RDF("PostCallTransfer")) = True, "", RDF("PostCallTransfer"))
                    .Call_VIPReplaceTime = If(IsDBNull(RDF("VIPReplaceTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("VIPReplaceTime")))
                    ' BannedNumbers is stored as one string and turned into a list by
                    ' CreateRegularExpressionList; a null column gives an empty list. Save_ACD
                    ' passes the list to the other CreateRegularExpressionList overload to produce
                    ' the stored value.
                    .BannedNumbers = If(IsDBNull(RDF("BannedNumbers")) = True, New List(Of String), CreateRegularExpressionList(CStr(RDF("BannedNumbers"))))
                    .Call_PriorityIncreaseTime = If(IsDBNull(RDF("PriorityIncreaseTime")) = True, 0, RDF("PriorityIncreaseTime"))
                    .Call_Priority = If(IsDBNull(RDF("Priority")) = True, 0, RDF("Priority"))
                    .EscalationConfiguration.UseEscalationBySkill = (IsDBNull(RDF("UseEscalationBySkill")) OrElse RDF("UseEscalationBySkill"))
                    ' The MaxSkillLevel and MaxLanguageLevel columns feed MinSkillQualification
                    ' and MinLanguageQualification, and a null column yields Integer.MaxValue.
                    ' Save_ACD writes the Min values back into the same Max columns, so the
                    ' pairing must stay consistent on both sides.
                    .EscalationConfiguration.MinSkillQualification = If(IsDBNull(RDF("MaxSkillLevel")) = True, Integer.MaxValue, (RDF("MaxSkillLevel")))
                    .EscalationConfiguration.UseEscalationByLanguage = (IsDBNull(RDF("UseEscalationByLanguage")) = False) AndAlso RDF("UseEscalationByLanguage")
                    .EscalationConfiguration.MinLanguageQualification = If(IsDBNull(RDF("MaxLanguageLevel")) = True, Integer.MaxValue, RDF("MaxLanguageLevel"))
                    .EscalationConfiguration.EscalateSeparatly = (IsDBNull(RDF("EscalateSeparatly")) = False) AndAlso RDF("EscalateSeparatly")
                    ' KeepLevelForSecondes and KeepLevelForPercentage are read as integers with 0
                    ' when null. DelayEscalationLongestWaitingCall, two lines down, becomes a
                    ' TimeSpan from its seconds.
                    .EscalationConfiguration.DelayEscalation = If(IsDBNull(RDF("KeepLevelForSecondes")) = True, 0, CInt(RDF("KeepLevelForSecondes")))
                    .EscalationConfiguration.EscalateLanguageFirst = (IsDBNull(RDF("EscalateLanguageFirst")) = False) AndAlso RDF("EscalateLanguageFirst")
                    .EscalationConfiguration.DelayEscalationPercentage = If(IsDBNull(RDF("KeepLevelForPercentage")) = True, 0, CInt(RDF("KeepLevelForPercentage")))
                    .EscalationConfiguration.DelayEscalationLongestWaitingCall = If(IsDBNull(RDF("DelayEscalationLongestWaitingCall")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("DelayEscalationLongestWaitingCall")))
                    .EscalationConfiguration.DelayEscalationNumberWaitingCalls = If(IsDBNull(RDF("DelayEscalationNumberWaitingCalls")) = True, 0, RDF("DelayEscalationNumberWaitingCalls"))
                    .AutomaticRecording = (IsDBNull(RDF("UseRecording")) = False) AndAlso RDF("UseRecording")
                    .AllowManualRecordings = (IsDBNull(RDF("AllowManualRecordings")) = False) AndAlso RDF("AllowManualRecordings")
                    .StoreRecordingInFile = (IsDBNull(RDF("StoreRecordingInFile")) = False) AndAlso RDF("StoreRecordingInFile")
                    ' Call_SignalingTime is an integer number of seconds, not a TimeSpan. It
                    ' defaults to 15 and is raised to MinSignallingTime like the e-mail and fax
                    ' values.
                    .Call_SignalingTime = If(IsDBNull(RDF("SignallingTime")) = True, 15, RDF("SignallingTime"))
                    If .Call_SignalingTime < MinSignallingTime Then .Call_SignalingTime = MinSignallingTime
                    .QuickPickAllowed = (IsDBNull(RDF("QuickPickAllowed")) OrElse RDF("QuickPickAllowed"))
                    .ForceFeed = (IsDBNull(RDF("ForceFeed")) = False) AndAlso RDF("ForceFeed")
                    .Call_WrapupTime = If(IsDBNull(RDF("Afterworktime")) = True, 0, RDF("Afterworktime"))
                    ' Call_Classifications always starts empty in this mapping. Load_ACDs then
                    ' calls LoadCallClassifications on the ACD built from this configuration.
                    .Call_Classifications = New Dictionary(Of Integer, Struct_Classifier)
                    .Description = If(IsDBNull(RDF("Description")) = True, "", CType(RDF("Description"), String))
                    ' Each strategy object is created only when missing, and then every weight is
                    ' overwritten from its column. Only the inbound LongestIdleTime defaults to 1;
                    ' every other weight defaults to 0. These are the same values Save_ACD writes
                    ' when a strategy is Nothing.
                    If .InboundCallStrategy Is Nothing Then .InboundCallStrategy = New Struct_StrategyComposition()
                    .InboundCallStrategy.TotalNumberHandled = If(IsDBNull(RDF("InboundCallCountWeight")) = True, 0, RDF("InboundCallCountWeight"))
                    .InboundCallStrategy.LongestIdleTime = If(IsDBNull(RDF("LongestInboundIdleTimeWeight")) = True, 1, RDF("LongestInboundIdleTimeWeight"))
                    .InboundCallStrategy.TotalHandlingTime = If(IsDBNull(RDF("TotalInboundCallTimeWeight")) = True, 0, RDF("TotalInboundCallTimeWeight"))
                    .InboundCallStrategy.RegisterAgentsAsLast = (IsDBNull(RDF("InboundCallRegisterAgentsAsLast")) = False) AndAlso RDF("InboundCallRegisterAgentsAsLast")
                    If .OutboundCallStrategy Is Nothing Then .OutboundCallStrategy = New Struct_StrategyComposition()
                    .OutboundCallStrategy.LongestIdleTime = If(IsDBNull(RDF("LongestOutboundIdleTimeWeight")) = True, 0, RDF("LongestOutboundIdleTimeWeight"))
                    .OutboundCallStrategy.TotalNumberHandled = If(IsDBNull(RDF("OutboundCallCountWeight")) = True, 0, RDF("OutboundCallCountWeight"))
                    .OutboundCallStrategy.TotalHandlingTime = If(IsDBNull(RDF("TotalOutboundCallTimeWeight")) = True, 0, RDF("TotalOutboundCallTimeWeight"))
                    .OutboundCallStrategy.RegisterAgentsAsLast = (IsDBNull(RDF("OutboundCallRegisterAgentsAsLast")) = False) AndAlso RDF("OutboundCallRegisterAgentsAsLast")

                    If .EMail_Strategy Is Nothing Then .EMail_Strategy = New Struct_StrategyComposition()
                    .EMail_Strategy.LongestIdleTime = If(IsDBNull(RDF("LongestEMailIdleTimeWeight")) = True, 0, RDF("LongestEMailIdleTimeWeight"))
                    .EMail_Strategy.TotalNumberHandled = If(IsDBNull(RDF("EMailCallCountWeight")) = True, 0, RDF("EMailCallCountWeight"))
                    .EMail_Strategy.TotalHandlingTime = If(IsDBNull(RDF("TotalEMailCallTimeWeight")) = True, 0, RDF("TotalEMailCallTimeWeight"))
                    .EMail_Strategy.RegisterAgentsAsLast = (IsDBNull(RDF("EMailRegisterAgentsAsLast")) = False) AndAlso RDF("EMailRegisterAgentsAsLast")

                    If .Fax_Strategy Is Nothing Then .Fax_Strategy = New Struct_StrategyComposition()
                    .Fax_Strategy.LongestIdleTime = If(IsDBNull(RDF("LongestFaxIdleTimeWeight")) = True, 0, RDF("LongestFaxIdleTimeWeight"))
                    .Fax_Strategy.TotalNumberHandled = If(IsDBNull(RDF("FaxCallCountWeight")) = True, 0, RDF("FaxCallCountWeight"))
                    .Fax_Strategy.TotalHandlingTime = If(IsDBNull(RDF("TotalFaxCallTimeWeight")) = True, 0, RDF("TotalFaxCallTimeWeight"))
                    .Fax_Strategy.RegisterAgentsAsLast = (IsDBNull(RDF("FaxRegisterAgentsAsLast")) = False) AndAlso RDF("FaxRegisterAgentsAsLast")

                    If .WebChat_Strategy Is Nothing Then .WebChat_Strategy = New Struct_StrategyComposition()
                    .WebChat_Strategy.LongestIdleTime = If(IsDBNull(RDF("LongestWebChatIdleTimeWeight")) = True, 0, RDF("LongestWebChatIdleTimeWeight"))
                    .WebChat_Strategy.TotalNumberHandled = If(IsDBNull(RDF("WebChatCallCountWeight")) = True, 0, RDF("WebChatCallCountWeight"))
                    .WebChat_Strategy.TotalHandlingTime = If(IsDBNull(RDF("TotalWebChatCallTimeWeight")) = True, 0, RDF("TotalWebChatCallTimeWeight"))
                    .WebChat_Strategy.RegisterAgentsAsLast = (IsDBNull(RDF("WebChatRegisterAgentsAsLast")) = False) AndAlso RDF("WebChatRegisterAgentsAsLast")
                    .AgentActivityStrategyComposition = If(IsDBNull(RDF("AgentActivityStrategyComposition")) = True, 0, RDF("AgentActivityStrategyComposition"))
                    ' StrategyComposition is a serialized Dictionary(Of Integer, Integer). A null
                    ' column gives a single entry mapping 1 to 1, smaller than the four-entry
                    ' default CreateDefaultACDConfiguration builds. A deserialization failure here
                    ' has no local Try, so it ends the mapping through the outer Catch.
                    If IsDBNull(RDF("StrategyComposition")) = False Then
                        .StrategyComposition = ProtoBufSerializer.Deserialize(Of Dictionary(Of Integer, Integer))(CType(RDF("StrategyComposition"), Byte()))
                    Else
                        .StrategyComposition = New Dictionary(Of Integer, Integer)
                        .StrategyComposition.Add(1, 1)
                        ServerTrace.Info("Set default strategy for Inbound")
                    End If
                    .Call_KnownAgentAlternate = If(IsDBNull(RDF("KNownAgentAlternate")) = True, 2, RDF("KNownAgentAlternate"))
                    .ManualOpen = (IsDBNull(RDF("ManualOpen")) = False) AndAlso RDF("ManualOpen")
                    .MaxConversationsWaiting = If(IsDBNull(RDF("MaxCallsWaiting")) = True, 0, RDF("MaxCallsWaiting"))
                    .MaxConversationsWaitingIsPercentage = (IsDBNull(RDF("MaxCallsWaitingIsPercentage")) = False) AndAlso RDF("MaxCallsWaitingIsPercentage")
                    .PhoneCallMaxHandlingTime = If(IsDBNull(RDF("MaxConversationTime")) = True, 0, RDF("MaxConversationTime"))
                    .MaxWaitTime = If(IsDBNull(RDF("MaxWaitTime")) = True, 0, RDF("MaxWaitTime"))
                    ' Name is mapped to an empty string when null, which makes Load_ACDs skip this
                    ' ACD.
                    .Name = If(IsDBNull(RDF("Name")) = True, "", CType(RDF("Name"), String))
                    .CalendarOpen = False
                    ' ID must be assigned before the holiday lookup and the skill-filter lookups
                    ' below, because they all read .ID. A null ID column gives -1.
                    .ID = If(IsDBNull(RDF("ID")) = True, -1, RDF("ID"))
                    .TotalActivityTimeWeight = If(IsDBNull(RDF("TotalActivityTimeWeight")) = True, 0, RDF("TotalActivityTimeWeight"))
                    .TotalWrapupTimeWeight = If(IsDBNull(RDF("TotalWrapupTimeWeight")) = True, 0, RDF("TotalWrapupTimeWeight"))
                    .Call_ManualWrapup = (IsDBNull(RDF("UseAfterwork")) = False) AndAlso RDF("UseAfterwork")
                    .Call_UseClassification = (IsDBNull(RDF("UseClassification")) = False) AndAlso RDF("UseClassification")
                    .UseHolidays = (IsDBNull(RDF("UseHolidays")) = False) AndAlso RDF("UseHolidays")
                    .WaitTimeThreshold = If(IsDBNull(RDF("WaitTimeThreshold")) = True, 0, RDF("WaitTimeThreshold"))
                    .PhoneCallWarnHandlingTime = If(IsDBNull(RDF("WarnConversationTime")) = True, 0, RDF("WarnConversationTime"))
                    ' Holiday links are not read from this row; they come from Get_ACDHolidays,
                    ' using the ID just set.
                    .Holidays = Get_ACDHolidays(NewACD.ID)
                    ' A null calendar column sets Business_Hours to Nothing. A deserialization
                    ' failure is logged and leaves whatever value the field already had, so the
                    ' rest of the mapping still runs. Constraint_Hours below is handled the same
                    ' way.
                    If IsDBNull(RDF("Business_Hours")) Then
                        .Business_Hours = Nothing
                    Else
                        Try
                            .Business_Hours = ProtoBufSerializer.Deserialize(Of RentaRen(Of String))(RDF("Business_Hours"))
                        Catch E As Exception
                            ServerTrace.Error(E)
                        End Try
                    End If

                    If IsDBNull(RDF("Constraint_Hours")) Then
                        .Constraint_Hours = Nothing
                    Else
                        Try
                            .Constraint_Hours = ProtoBufSerializer.Deserialize(Of RentaRen(Of Struct_SkillConstraints))(RDF("Constraint_Hours"))
                        Catch E As Exception
                            ServerTrace.Error(E)
                        End Try
                    End If
                    .Email_ManualWrapup = (IsDBNull(RDF("UseEmailWrapup")) = False) AndAlso RDF("UseEmailWrapup")
                    .EMail_WrapupTime = If(IsDBNull(RDF("EMailWrapupTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, CInt(RDF("EMailWrapupTime"))))
                    .EMail_Priority = If(IsDBNull(RDF("EMailPriority")) = True, 0, RDF("EMailPriority"))
                    .Fax_ManualWrapup = (IsDBNull(RDF("UseFAXWrapup")) = False) AndAlso RDF("UseFAXWrapup")
                    .Fax_WrapupTime = CType(If(IsDBNull(RDF("FAXWrapupTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("FAXWrapupTime"))), TimeSpan)
                    .Fax_Priority = If(IsDBNull(RDF("FAXPriority")) = True, 0, RDF("FAXPriority"))
                    .WebChat_ManualWrapup = (IsDBNull(RDF("WebChatManualWrapup")) = False) AndAlso RDF("WebChatManualWrapup")
                    .WebChat_WrapupTime = CType(If(IsDBNull(RDF("WebChatWrapupTime")) = True, TimeSpan.Zero, New TimeSpan(0, 0, RDF("WebChatWrapupTime"))), TimeSpan)
                    .WebChat_Priority = If(IsDBNull(RDF("WebChatPriority")) = True, 0, RDF("WebChatPriority"))
                    ' The SMTP and POP settings objects are created only when absent and then
                    ' overwritten field by field. When the column is null, ports default to 25 for
                    ' SMTP and 110 for POP.
                    If .EMail_Configuration.SMTPServer Is Nothing Then .EMail_Configuration.SMTPServer = New SMTPServerSettings()
                    .EMail_Configuration.SMTPServer.Host = If(IsDBNull(RDF("MAILSMTPServer")) = True, "", RDF("MAILSMTPServer"))
                    .EMail_Configuration.SMTPServer.User = If(IsDBNull(RDF("MAILSMTPUser")) = True, "", RDF("MAILSMTPUser"))
                    .EMail_Configuration.SMTPServer.Password = If(IsDBNull(RDF("MAILSMTPPassword")) = True, "", RDF("MAILSMTPPassword"))
                    .EMail_Configuration.SMTPServer.Port = If(IsDBNull(RDF("MAILSMTPPort")) = True, 25, RDF("MAILSMTPPort"))
                    .EMail_Configuration.SMTPServer.EnableSSL = (IsDBNull(RDF("MAILSMTPSSL")) = False) AndAlso RDF("MAILSMTPSSL")
                    .EMail_Configuration.SMTPServer.UseSpecificSettings = (IsDBNull(RDF("UseSpecificMAILSMTPSettings")) = False) AndAlso RDF("UseSpecificMAILSMTPSettings")
                    .EMail_Configuration.SMTPServer.SenderDisplayName = If(IsDBNull(RDF("MAILSenderDisplay")), "", RDF("MAILSenderDisplay"))
                    .EMail_Configuration.SMTPServer.SenderEmail = If(IsDBNull(RDF("MAILSenderEmail")), "", RDF("MAILSenderEmail"))
                    .EMail_Configuration.SMTPServer.TrustAllCertificates = (IsDBNull(RDF("SMTPEMAILTrustAllCertificates")) = False) AndAlso RDF("SMTPEMAILTrustAllCertificates")

                    If .EMail_Configuration.POPServer Is Nothing Then .EMail_Configuration.POPServer = New VellaTo.EMail.MailServerSettings()
                    .EMail_Configuration.POPServer.Host = If(IsDBNull(RDF("MAILPOPServer")) = True, "", RDF("MAILPOPServer"))
                    .EMail_Configuration.POPServer.User = If(IsDBNull(RDF("MAILPOPUser")) = True, "", RDF("MAILPOPUser"))
                    .EMail_Configuration.POPServer.Password = If(IsDBNull(RDF("MAILPOPPassword")) = True, "", RDF("MAILPOPPassword"))
                    .EMail_Configuration.POPServer.Port = If(IsDBNull(RDF("MAILPOPPort")) = True, 110, RDF("MAILPOPPort"))
                    .EMail_Configuration.POPServer.EnableSSL = (IsDBNull(RDF("MAILPOPSSL")) = False) AndAlso RDF("MAILPOPSSL")
                    .EMail_Configuration.POPServer.UseSpecificSettings = (IsDBNull(RDF("UseSpecificMAILPOPSettings")) = False) AndAlso RDF("UseSpecificMAILPOPSettings")
                    .EMail_Configuration.POPServer.TrustAllCertificates = (IsDBNull(RDF("POPEMAILTrustAllCertificates")) = False) AndAlso RDF("POPEMAILTrustAllCertificates")
                    ' The per-skill e-mail filter is taken from MCCServerData under this ACD's ID.
                    ' EMail_SkillFilters keeps its current value when the shared data or its
                    ' SkillFilter map is missing, or when the map has no entry for the ID.
                    If (MCCServerData Is Nothing = False) AndAlso (MCCServerData.EMailConfiguration.SkillFilter Is Nothing = False) Then
                        If MCCServerData.EMailConfiguration.SkillFilter.ContainsKey(.ID) Then
                            .EMail_SkillFilters = MCCServerData.EMailConfiguration.SkillFilter(.ID)
                        End If
                    End If
                    If IsDBNull(RDF("MailLanguageFilters")) = False Then
                        Try
                            .EMail_Configuration.LanguageFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(CType(RDF("MailLanguageFilters"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .EMail_Configuration.LanguageFilter = New RegExpFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .EMail_Configuration.LanguageFilter = New RegExpFilter()
                    End If
                    If IsDBNull(RDF("EMailAttachedDataFromHeader")) = False Then
                        Try
                            .EMail_Configuration.HeaderAttachedDataFilter = ProtoBufSerializer.Deserialize(Of HeaderAttachedDataFilter)(CType(RDF("EMailAttachedDataFromHeader"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .EMail_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .EMail_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()
                    End If
                    If .Fax_Configuration.SMTPServer Is Nothing Then .Fax_Configuration.SMTPServer = New SMTPServerSettings()
                    .Fax_Configuration.SMTPServer.Host = If(IsDBNull(RDF("FAXSMTPServer")) = True, "", RDF("FAXSMTPServer"))
                    .Fax_Configuration.SMTPServer.User = If(IsDBNull(RDF("FAXSMTPUser")) = True, "", RDF("FAXSMTPUser"))
                    .Fax_Configuration.SMTPServer.Password = If(IsDBNull(RDF("FAXSMTPPassword")) = True, "", RDF("FAXSMTPPassword"))
                    .Fax_Configuration.SMTPServer.Port = If(IsDBNull(RDF("FAXSMTPPort")) = True, 25, RDF("FAXSMTPPort"))
                    .Fax_Configuration.SMTPServer.EnableSSL = (IsDBNull(RDF("FAXSMTPSSL")) = False) AndAlso RDF("FAXSMTPSSL")
                    .Fax_Configuration.SMTPServer.Receivers = If(IsDBNull(RDF("FAXReceiver")) = True, "", RDF("FAXReceiver"))
                    .Fax_Configuration.SMTPServer.UseSpecificSettings = (IsDBNull(RDF("UseSpecificFaxSMTPSettings")) = False) AndAlso RDF("UseSpecificFaxSMTPSettings")
                    .Fax_Configuration.SMTPServer.SenderDisplayName = If(IsDBNull(RDF("FaxSenderDisplay")), "", RDF("FaxSenderDisplay"))
                    .Fax_Configuration.SMTPServer.SenderEmail = If(IsDBNull(RDF("FAXSenderEmail")), "", RDF("FAXSenderEmail"))
                    .Fax_Configuration.SMTPServer.TrustAllCertificates = (IsDBNull(RDF("SMTPFAXTrustAllCertificates")) = False) AndAlso RDF("SMTPFAXTrustAllCertificates")

                    If .Fax_Configuration.POPServer Is Nothing Then .Fax_Configuration.POPServer = New VellaTo.EMail.MailServerSettings()
                    .Fax_Configuration.POPServer.Host = If(IsDBNull(RDF("FAXPOPServer")) = True, "", RDF("FAXPOPServer"))
                    .Fax_Configuration.POPServer.User = If(IsDBNull(RDF("FAXPOPUser")) = True, "", RDF("FAXPOPUser"))
                    .Fax_Configuration.POPServer.Password = If(IsDBNull(RDF("FAXPOPPassword")) = True, "", RDF("FAXPOPPassword"))
                    .Fax_Configuration.POPServer.Port = If(IsDBNull(RDF("FAXPOPPort")) = True, 110, RDF("FAXPOPPort"))
                    .Fax_Configuration.POPServer.EnableSSL = (IsDBNull(RDF("FAXPOPSSL")) = False) AndAlso RDF("FAXPOPSSL")
                    .Fax_Configuration.POPServer.UseSpecificSettings = (IsDBNull(RDF("UseSpecificFaxPOPSettings")) = False) AndAlso RDF("UseSpecificFaxPOPSettings")
                    .Fax_Configuration.POPServer.TrustAllCertificates = (IsDBNull(RDF("POPFAXTrustAllCertificates")) = False) AndAlso RDF("POPFAXTrustAllCertificates")
                    ' The fax variant wraps the indexer in its own Try, so a failure there is
                    ' logged without ending the mapping. The e-mail lookup above has no such
                    ' guard.
                    If (MCCServerData Is Nothing = False) AndAlso (MCCServerData.FaxConfiguration.SkillFilter Is Nothing = False) Then
                        If MCCServerData.FaxConfiguration.SkillFilter.ContainsKey(.ID) Then
                            Try
                                .Fax_SkillFilters = MCCServerData.FaxConfiguration.SkillFilter(.ID)
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                            End Try
                        End If
                    End If
                    If IsDBNull(RDF("FaxAttachedDataFromHeader")) = False Then
                        Try
                            .Fax_Configuration.HeaderAttachedDataFilter = ProtoBufSerializer.Deserialize(Of HeaderAttachedDataFilter)(CType(RDF("FaxAttachedDataFromHeader"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .Fax_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .Fax_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()
                    End If
                    If IsDBNull(RDF("FaxLanguageFilters")) = False Then
                        Try
                            .Fax_Configuration.LanguageFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(CType(RDF("FaxLanguageFilters"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                            Try
                                .Fax_Configuration.LanguageFilter = New RegExpFilter()
                            Catch
                            End Try
                        End Try
                    Else
                        .Fax_Configuration.LanguageFilter = New RegExpFilter()
                    End If

                End With
            Else
                'Solve inconsistency between Skill and ACD Table
                'ACD Table is deleted -> write default Configuration
                NewACD = CreateDefaultACDConfiguration(SkillAdminTasks.GetSkillDict()(ID))
                ' The default is saved with localOnly True. It is therefore written to the table
                ' and to AllACDs and broadcast to clients, but not replicated to the peer server.
                ' If the ID is not a skill key, the dictionary indexer above throws, and the empty
                ' NewACD is returned after logging.
                Save_ACD(NewACD, True)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return NewACD

    End Function

    ''' <summary>
    ''' Saves a ACD
    ''' </summary>
    ''' <param name="acd">ACD to save</param>
    ''' <remarks></remarks>
    Public Sub Save_ACD(ByVal acd As Struct_ACD, localOnly As Boolean)
        Try
            ' All row edits, adapter pushes and AllACDs changes happen under a lock on ACD_Table,
            ' which Delete_ACD and Update_ACD also take. Monitor locks are re-entrant, so
            ' Update_ACD can call Save_ACD while it already holds this lock.
            SyncLock ACD_Table
                ' Add Element this is new
                AdminTrace.Info("Add ACD Configuration ", acd.Name)
                AdminTrace.Info("ACD configurations here: ", AllACDs.Count)

                Dim DR As DataRow
                Dim AddRecord As Boolean = False
                ' A new row is made when no row has this ID, or when the ID is 0. An ID of 0
                ' therefore always inserts a row, even if a row with ID 0 already exists.
                If (ACD_Table.Select("ID = " & acd.ID).Length = 0 Or acd.ID = 0) Then
                    DR = ACD_Table.NewRow()
                    AddRecord = True
                Else
                    DR = ACD_Table.Select("ID = " & acd.ID)(0)
                    AddRecord = False
                End If
                ' The clamp is applied to acd before anything is written. The row, the replication
                ' message and the runtime Update all carry the raised value, so an e-mail
                ' signalling time of 2 seconds goes out everywhere as 5.
                If acd.EMail_SignalingTime.TotalSeconds < MinSignallingTime Then acd.EMail_SignalingTime = New TimeSpan(0, 0, MinSignallingTime)
                If acd.Fax_SignalingTime.TotalSeconds < MinSignallingTime Then acd.Fax_SignalingTime = New TimeSpan(0, 0, MinSignallingTime)
                If acd.Call_SignalingTime < MinSignallingTime Then acd.Call_SignalingTime = MinSignallingTime
                ' Holiday links are saved first, with the same localOnly flag, separately from the
                ' row's own columns.
                Save_ACDHolidays(acd, localOnly)

                With acd
                    DR("KeepConversationsAliveWhenACDisClosed") = .KeepConversationsAliveWhenACDisClosed
                    DR("RoutingGroup") = .RoutingGroup
                    ' Templates and the filter objects below are serialized to byte arrays with
                    ' the same ProtoBufSerializer that Get_ACDData uses to read them back.
                    DR("Templates") = ProtoBufSerializer.Serialize(Of Templates)(.Templates)
                    DR("SupportsWebChat") = .SupportsWebChat
                    ' Durations are written as seconds, the inverse of Get_ACDData's New
                    ' TimeSpan(0, 0, n). The CInt forms round to whole seconds. The plain
                    ' TotalSeconds forms assign a Double and leave the conversion to the column's
                    ' data type.
                    DR("WebChatSignallingTime") = CInt(.WebChat_SignalingTime.TotalSeconds)
                    DR("WebChatMaxHandlingTimeTime") = CInt(.WebChat_MaxHandlingTime.TotalSeconds)
                    DR("WebChatWarnHandlingTimeTime") = CInt(.WebChat_WarnHandlingTime.TotalSeconds)

                    DR("WebChatPriority") = .WebChat_Priority
                    DR("WebChatWrapupTime") = .WebChat_WrapupTime.TotalSeconds
                    DR("WebChatManualWrapup") = .WebChat_ManualWrapup

                    DR("SupportsWebCallBack") = .SupportsWebCallBack
                    DR("WebCallBackAttemptIdleTimeSpan") = CInt(.WebCallBack_AttemptIdleTimeSpan.TotalSeconds)
                    DR("WebCallBackAttempts") = .WebCallBack_Attempts
                    DR("WebCallBackPreviewTimeSpan") = CInt(.WebCallBack_PreviewTimeSpan.TotalSeconds)
                    DR("WebCallBackRingTimeSpan") = CInt(.WebCallBack_RingTimeSpan.TotalSeconds)
                    DR("CallBackPreviewTimeSpan") = CInt(.CallBack_PreviewTimeSpan.TotalSeconds)
                    DR("CallBackNumberToPresent") = .NumberToPresent

                    DR("Fax_UseKNownAgent") = .Fax_UseKnownAgent
                    DR("Fax_UsePinKNownAgent") = .Fax_UsePinKnownAgent
                    ' The call, fax and e-mail known-agent search spans are already second counts
                    ' and are written unchanged. Only the WebChat span is converted from a
                    ' TimeSpan.
                    DR("Fax_KNownAgentSearchTimespan") = .Fax_KnownAgentSearchTimespan
                    DR("Fax_KNownAgentAlternate") = .Fax_KnownAgentAlternate

                    DR("EMail_UseKNownAgent") = .EMail_UseKnownAgent
                    DR("EMail_UsePinKNownAgent") = .EMail_UsePinKnownAgent
                    DR("EMail_KNownAgentSearchTimespan") = .EMail_KnownAgentSearchTimespan
                    DR("EMail_KNownAgentAlternate") = .EMail_KnownAgentAlternate

                    DR("WebChatUseKNownAgent") = .WebChat_UseKnownAgent
                    DR("WebChatUsePinKNownAgent") = .WebChat_UsePinKnownAgent
                    DR("WebChatKNownAgentSearchTimespan") = CInt(.WebChat_KnownAgentSearchTimespan.TotalSeconds)
                    DR("WebChatKNownAgentAlternate") = .WebChat_KnownAgentAlternate

                    DR("VIPFaxReplaceTime") = .Fax_VIPReplaceTime.TotalSeconds
                    DR("VIPEMailReplaceTime") = .EMail_VIPReplaceTime.TotalSeconds
                    DR("WebChatVIPReplaceTime") = .WebChat_VIPReplaceTime.TotalSeconds

                    DR("EMailSignallingTime") = .EMail_SignalingTime.TotalSeconds
                    DR("FaxSignallingTime") = .Fax_SignalingTime.TotalSeconds
                    DR("WarnEMailHandlingTime") = .EMail_WarnHandlingTime.TotalSeconds
                    DR("WarnFaxHandlingTime") = .Fax_WarnHandlingTime.TotalSeconds
                    DR("MaxEMailHandlingTime") = .EMail_MaxHandlingTime.TotalSeconds
                    DR("MaxFaxHandlingTime") = .Fax_MaxHandlingTime.TotalSeconds

                    DR("UseEMailClassification") = .EMail_UseClassification
                    DR("UseFaxClassification") = .Fax_UseClassification
                    DR("UseWebChatClassification") = .WebChat_UseClassification

                    DR("EMailPriorityIncreaseTime") = .EMail_PriorityIncreaseTime.TotalSeconds
                    DR("FaxPriorityIncreaseTime") = .Fax_PriorityIncreaseTime.TotalSeconds
                    DR("WebChatPriorityIncreaseTime") = .WebChat_PriorityIncreaseTime.TotalSeconds

                    DR("EMailAttachedDataFilter") = ProtoBufSerializer.Serialize(Of AttachedDataFilter)(.EMail_Configuration.AttachedDataFilter)
                    DR("FaxAttachedDataFilter") = ProtoBufSerializer.Serialize(Of AttachedDataFilter)(.Fax_Configuration.AttachedDataFilter)
                    DR("EMailAttachedDataFromHeader") = ProtoBufSerializer.Serialize(Of HeaderAttachedDataFilter)(.EMail_Configuration.HeaderAttachedDataFilter)
                    DR("FaxAttachedDataFromHeader") = ProtoBufSerializer.Serialize(Of HeaderAttachedDataFilter)(.Fax_Configuration.HeaderAttachedDataFilter)
                    DR("EMailPriority") = .EMail_Priority
                    DR("EMailWrapupTime") = .EMail_WrapupTime.TotalSeconds
                    DR("UseEmailWrapup") = .Email_ManualWrapup
                    DR("FAXPriority") = .Fax_Priority
                    DR("FAXWrapupTime") = .Fax_WrapupTime.TotalSeconds
                    DR("UseFAXWrapup") = .Fax_ManualWrapup

                    DR("SupportsCallBack") = .SupportsCallBack
                    DR("CallBackAttempts") = .CallBack_Attempts
                    DR("CallBackRingTime") = .CallBack_RingTimeSpan.TotalSeconds
                    DR("CallBackAttemptIdleTime") = .CallBack_AttemptIdleTimeSpan.TotalSeconds
                    DR("CallBackNumberPrefix") = .NumberPrefix

                    DR("SupportsDialIn") = .SupportsDialIn
                    DR("DialInTimeSpan") = .DialInTimeSpan.TotalSeconds

                    DR("ClassificationForceTime") = CInt(.ClassificationForceTime.TotalSeconds)
                    DR("ClassificationMandatory") = .ClassificationMandatory
                    DR("ClassifyManualCreatedContacts") = .ClassifyManualCreatedContacts
                    DR("AnyClassificationPermitted") = .AnyClassificationPermitted

                    DR("PostCallTransfer") = .PostCallTransfer
                    DR("VIPReplaceTime") = .Call_VIPReplaceTime.TotalSeconds
                    ' CreateRegularExpressionList turns the list into the stored value.
                    ' Get_ACDData turns that value back into a list on the next load.
                    DR("BannedNumbers") = CreateRegularExpressionList(.BannedNumbers)
                    DR("PriorityIncreaseTime") = .Call_PriorityIncreaseTime
                    DR("Priority") = .Call_Priority
                    DR("UseEscalationBySkill") = .EscalationConfiguration.UseEscalationBySkill
                    ' MinSkillQualification and MinLanguageQualification are stored in
                    ' MaxSkillLevel and MaxLanguageLevel, the same columns Get_ACDData reads them
                    ' from.
                    DR("MaxSkillLevel") = .EscalationConfiguration.MinSkillQualification
                    DR("UseEscalationByLanguage") = .EscalationConfiguration.UseEscalationByLanguage
                    DR("MaxLanguageLevel") = .EscalationConfiguration.MinLanguageQualification
                    DR("EscalateSeparatly") = .EscalationConfiguration.EscalateSeparatly
                    DR("KeepLevelForSecondes") = .EscalationConfiguration.DelayEscalation
                    DR("EscalateLanguageFirst") = .EscalationConfiguration.EscalateLanguageFirst
                    DR("KeepLevelForPercentage") = .EscalationConfiguration.DelayEscalationPercentage
                    DR("DelayEscalationLongestWaitingCall") = .EscalationConfiguration.DelayEscalationLongestWaitingCall.TotalSeconds
                    DR("DelayEscalationNumberWaitingCalls") = .EscalationConfiguration.DelayEscalationNumberWaitingCalls
                    DR("UseRecording") = .AutomaticRecording
                    DR("AllowManualRecordings") = .AllowManualRecordings
                    DR("StoreRecordingInFile") = .StoreRecordingInFile
                    DR("UseClassification") = .Call_UseClassification
                    ' Call_SignalingTime is already whole seconds and goes in as it is.
                    DR("SignallingTime") = .Call_SignalingTime
                    DR("QuickPickAllowed") = .QuickPickAllowed
                    DR("ForceFeed") = .ForceFeed
                    DR("AfterworkTime") = .Call_WrapupTime
                    DR("WarnConversationTime") = .PhoneCallWarnHandlingTime
                    DR("MaxConversationTime") = .PhoneCallMaxHandlingTime
                    DR("Description") = .Description
                    DR("KNownAgentAlternate") = .Call_KnownAgentAlternate
                    DR("KNownAgentSearchTimespan") = .Call_KnownAgentSearchTimespan
                    DR("ManualOpen") = .ManualOpen
                    DR("WaitTimeThreshold") = .WaitTimeThreshold
                    DR("MaxWaitTime") = .MaxWaitTime
                    DR("MaxCallsWaiting") = .MaxConversationsWaiting
                    DR("MaxCallsWaitingIsPercentage") = .MaxConversationsWaitingIsPercentage
                    DR("Name") = .Name
                    DR("ID") = .ID
                    DR("TotalWrapupTimeWeight") = .TotalWrapupTimeWeight
                    DR("TotalActivityTimeWeight") = .TotalActivityTimeWeight
                    DR("UseAfterwork") = .Call_ManualWrapup
                    DR("UseKNownAgent") = .Call_UseKnownAgent
                    DR("UsePinKNownAgent") = .Call_UsePinKnownAgent
                    DR("UseHolidays") = .UseHolidays
                    DR("Business_Hours") = ProtoBufSerializer.Serialize(Of RentaRen(Of String))(.Business_Hours)
                    DR("Constraint_Hours") = ProtoBufSerializer.Serialize(Of RentaRen(Of Struct_SkillConstraints))(.Constraint_Hours)

                    ' Each strategy is written from its object when present. A Nothing strategy
                    ' writes the same defaults Get_ACDData uses for null columns: 1 for inbound
                    ' LongestIdleTime and 0 or False for everything else.
                    If .InboundCallStrategy Is Nothing = False Then
                        DR("LongestInboundIdleTimeWeight") = .InboundCallStrategy.LongestIdleTime
                        DR("InboundCallCountWeight") = .InboundCallStrategy.TotalNumberHandled
                        DR("TotalInboundCallTimeWeight") = .InboundCallStrategy.TotalHandlingTime
                        DR("InboundCallRegisterAgentsAsLast") = .InboundCallStrategy.RegisterAgentsAsLast
                    Else
                        DR("LongestInboundIdleTimeWeight") = 1
                        DR("InboundCallCountWeight") = 0
                        DR("TotalInboundCallTimeWeight") = 0
                        DR("InboundCallRegisterAgentsAsLast") = False
                    End If

                    If .OutboundCallStrategy Is Nothing = False Then
                        DR("LongestOutboundIdleTimeWeight") = .OutboundCallStrategy.LongestIdleTime
                        DR("OutboundCallCountWeight") = .OutboundCallStrategy.TotalNumberHandled
                        DR("TotalOutboundCallTimeWeight") = .OutboundCallStrategy.TotalHandlingTime
                        DR("OutboundCallRegisterAgentsAsLast") = .OutboundCallStrategy.RegisterAgentsAsLast
                    Else
                        DR("LongestOutboundIdleTimeWeight") = 0
                        DR("OutboundCallCountWeight") = 0
                        DR("TotalOutboundCallTimeWeight") = 0
                        DR("OutboundCallRegisterAgentsAsLast") = False
                    End If

                    If .Fax_Strategy Is Nothing = False Then
                        DR("LongestFaxIdleTimeWeight") = .Fax_Strategy.LongestIdleTime
                        DR("FaxCallCountWeight") = .Fax_Strategy.TotalNumberHandled
                        DR("TotalFaxCallTimeWeight") = .Fax_Strategy.TotalHandlingTime
                        DR("FaxRegisterAgentsAsLast") = .Fax_Strategy.RegisterAgentsAsLast
                    Else
                        DR("LongestFaxIdleTimeWeight") = 0
                        DR("FaxCallCountWeight") = 0
                        DR("TotalFaxCallTimeWeight") = 0
                        DR("FaxRegisterAgentsAsLast") = False
                    End If

                    If .WebChat_Strategy Is Nothing = False Then
                        DR("LongestWebChatIdleTimeWeight") = .WebChat_Strategy.LongestIdleTime
                        DR("WebChatCallCountWeight") = .WebChat_Strategy.TotalNumberHandled
                        DR("TotalWebChatCallTimeWeight") = .WebChat_Strategy.TotalHandlingTime
                        DR("WebChatRegisterAgentsAsLast") = .WebChat_Strategy.RegisterAgentsAsLast
                    Else
                        DR("LongestWebChatIdleTimeWeight") = 0
                        DR("WebChatCallCountWeight") = 0
                        DR("TotalWebChatCallTimeWeight") = 0
                        DR("WebChatRegisterAgentsAsLast") = False
                    End If

                    If .EMail_Strategy Is Nothing = False Then
                        DR("LongestEMailIdleTimeWeight") = .EMail_Strategy.LongestIdleTime
                        DR("EMailCallCountWeight") = .EMail_Strategy.TotalNumberHandled
                        DR("TotalEMailCallTimeWeight") = .EMail_Strategy.TotalHandlingTime
                        DR("EMailRegisterAgentsAsLast") = .EMail_Strategy.RegisterAgentsAsLast
                    Else
                        DR("LongestEMailIdleTimeWeight") = 0
                        DR("EMailCallCountWeight") = 0
                        DR("TotalEMailCallTimeWeight") = 0
                        DR("EMailRegisterAgentsAsLast") = False
                    End If

                    If .WebChat_Strategy Is Nothing = False Then
                        DR("LongestWebChatIdleTimeWeight") = .WebChat_Strategy.LongestIdleTime
                        DR("WebChatCallCountWeight") = .WebChat_Strategy.TotalNumberHandled
                        DR("TotalWebChatCallTimeWeight") = .WebChat_Strategy.TotalHandlingTime
                        DR("WebChatRegisterAgentsAsLast") = .WebChat_Strategy.RegisterAgentsAsLast

                    Else
                        DR("LongestWebChatIdleTimeWeight") = 0
                        DR("WebChatCallCountWeight") = 0
                        DR("TotalWebChatCallTimeWeight") = 0
                        DR("WebChatRegisterAgentsAsLast") = False
                    End If
                    ' StrategyComposition is written only when present. Otherwise the column keeps
                    ' its previous value, or stays null on a new row; Get_ACDData later reads a
                    ' null column as the single entry 1 to 1.
                    If .StrategyComposition Is Nothing = False Then
                        DR("StrategyComposition") = ProtoBufSerializer.Serialize(Of Dictionary(Of Integer, Integer))(.StrategyComposition)
                    End If
                    DR("AgentActivityStrategyComposition") = .AgentActivityStrategyComposition

                    ' Mail and fax server settings are written only when their configuration and
                    ' server objects exist. When any of those parts is missing, its columns keep
                    ' whatever the row already held.
                    If .EMail_Configuration Is Nothing = False Then
                        If .EMail_Configuration.SMTPServer Is Nothing = False Then
                            DR("MAILSMTPPassword") = .EMail_Configuration.SMTPServer.Password
                            DR("MAILSMTPPort") = .EMail_Configuration.SMTPServer.Port
                            DR("MAILSMTPServer") = .EMail_Configuration.SMTPServer.Host
                            DR("MAILSMTPUser") = .EMail_Configuration.SMTPServer.User
                            DR("MAILSMTPSSL") = .EMail_Configuration.SMTPServer.EnableSSL
                            DR("UseSpecificMailSMTPSettings") = .EMail_Configuration.SMTPServer.UseSpecificSettings
                            DR("MailSenderDisplay") = .EMail_Configuration.SMTPServer.SenderDisplayName
                            DR("MailSenderEmail") = .EMail_Configuration.SMTPServer.SenderEmail
                            DR("SMTPEMAILTrustAllCertificates") = .EMail_Configuration.SMTPServer.TrustAllCertificates
                        End If

                        If .EMail_Configuration.POPServer Is Nothing = False Then
                            DR("MAILPOPPassword") = .EMail_Configuration.POPServer.Password
                            DR("MAILPOPPort") = .EMail_Configuration.POPServer.Port
                            DR("MAILPOPServer") = .EMail_Configuration.POPServer.Host
                            DR("MAILPOPUser") = .EMail_Configuration.POPServer.User
                            DR("MAILPOPSSL") = .EMail_Configuration.POPServer.EnableSSL
                            DR("UseSpecificMailPOPSettings") = .EMail_Configuration.POPServer.UseSpecificSettings
                            DR("POPEMAILTrustAllCertificates") = .EMail_Configuration.POPServer.TrustAllCertificates
                        End If

                        DR("MailLanguageFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.EMail_Configuration.LanguageFilter)
                    End If

                    If .Fax_Configuration Is Nothing = False Then
                        If .Fax_Configuration.SMTPServer Is Nothing = False Then
                            DR("FaxSMTPPassword") = .Fax_Configuration.SMTPServer.Password
                            DR("FaxSMTPPort") = .Fax_Configuration.SMTPServer.Port
                            DR("FaxSMTPServer") = .Fax_Configuration.SMTPServer.Host
                            DR("FaxSMTPUser") = .Fax_Configuration.SMTPServer.User
                            DR("FaxSMTPSSL") = .Fax_Configuration.SMTPServer.EnableSSL
                            DR("SMTPFAXTrustAllCertificates") = .Fax_Configuration.SMTPServer.TrustAllCertificates
                            DR("FaxReceiver") = .Fax_Configuration.SMTPServer.Receivers
                            DR("UseSpecificFaxSMTPSettings") = .Fax_Configuration.SMTPServer.UseSpecificSettings
                            DR("FAXSenderDisplay") = .Fax_Configuration.SMTPServer.SenderDisplayName
                            DR("FAXSenderEmail") = .Fax_Configuration.SMTPServer.SenderEmail

                        End If
                        If .Fax_Configuration.POPServer Is Nothing = False Then
                            DR("FaxPOPPassword") = .Fax_Configuration.POPServer.Password
                            DR("FaxPOPPort") = .Fax_Configuration.POPServer.Port
                            DR("FaxPOPServer") = .Fax_Configuration.POPServer.Host
                            DR("FaxPOPUser") = .Fax_Configuration.POPServer.User
                            DR("FaxPOPSSL") = .Fax_Configuration.POPServer.EnableSSL
                            DR("POPFAXTrustAllCertificates") = .Fax_Configuration.POPServer.TrustAllCertificates
                            DR("UseSpecificFaxPOPSettings") = .Fax_Configuration.POPServer.UseSpecificSettings
                        End If
                        DR("FaxLanguageFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.Fax_Configuration.LanguageFilter)

                    End If

                    ' The shared per-skill filter maps are updated only for IDs they already
                    ' contain. A filter for an ACD that has no entry yet is not added to them
                    ' here.
                    If (MCCServerData Is Nothing = False) Then
                        If (MCCServerData.FaxConfiguration Is Nothing = False) AndAlso (MCCServerData.FaxConfiguration.SkillFilter Is Nothing = False) Then
                            If MCCServerData.FaxConfiguration.SkillFilter.ContainsKey(.ID) Then MCCServerData.FaxConfiguration.SkillFilter(.ID) = .Fax_SkillFilters
                        End If

                        If (MCCServerData.EMailConfiguration Is Nothing = False) AndAlso (MCCServerData.EMailConfiguration.SkillFilter Is Nothing = False) Then
                            If MCCServerData.EMailConfiguration.SkillFilter.ContainsKey(.ID) Then MCCServerData.EMailConfiguration.SkillFilter(.ID) = .EMail_SkillFilters
                        End If
                    End If
                    ' Save_ServerData runs on every ACD save with the same localOnly flag, whether
                    ' or not a filter entry changed.
                    Save_ServerData(MCCServerData, localOnly)


                End With

                ' add the record to the database
                If AddRecord = True Then ACD_Table.Rows.Add(DR)

                ' Update pushes the insert or the changes for this row, together with any other
                ' pending changes held in ACD_Table.
                ACD_DataAdapter.Update(ACD_Table)

                ' Classifications are saved after the row update, under the ACD's ID. A Nothing
                ' dictionary skips this step, while an empty one is still passed on.
                If acd.Call_Classifications Is Nothing = False Then
                    Save_Classifier(acd.Call_Classifications, acd.ID, True, localOnly)
                End If

                ' An ACD already in AllACDs is updated in place through Update, so existing
                ' references to that object see the change. Otherwise acd.ID is written into the
                ' row and pushed once more. A new ACD is then built from acd, given its call
                ' classifications, and added.
                If AllACDs.ContainsKey(acd.ID) Then
                    AllACDs(acd.ID).Update(acd)
                Else
                    DR("ID") = acd.ID 'new ID field has been created
                    ACD_DataAdapter.Update(ACD_Table)
                    Dim NewACD As New ACD(acd)
                    NewACD.LoadCallClassifications()
                    AllACDs.TryAdd(NewACD.ID, NewACD)
                End If

                ' AcceptChanges marks the row as unchanged, so the next Update on the shared table
                ' does not send it again.
                ACD_Table.AcceptChanges()
            End SyncLock

            ' Replication happens only when localOnly is False and a peer exists. The message
            ' carries the clamped configuration together with its e-mail and fax settings.
            If (MasterStandby_PeerServer Is Nothing = False) AndAlso (localOnly = False) Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New VellaTo.ACDMessaging.MSG_Save_ACD() With {.ACD = acd, .EmailConfiguration = acd.EMail_Configuration, .FaxConfiguration = acd.Fax_Configuration})
            End If
            ' Distribution and the client broadcast run outside the lock. The broadcast takes the
            ' ACD from AllACDs rather than the passed acd, so clients receive the runtime object's
            ' state after the Update or the creation above.
            InboundConversationDistribution.DistributeConversations()

            ' send configuration to clients
            Dim SendAllACD = GetACD(acd.ID)
            If SendAllACD IsNot Nothing Then
                SendMessagesToAll.SendAll(New VellaTo.ACDMessaging.MSG_ACD() With {.ACD = SendAllACD, .EmailConfiguration = SendAllACD.EMail_Configuration, .FaxConfiguration = SendAllACD.Fax_Configuration})
            Else
                ACDTrace.Error("Skip send all MSG_ACD. ACD with ID ", acd.ID, " not found.")
            End If
        Catch ex As Exception
            ' Any exception raised above, including a database error from the adapter, is passed
            ' to SendAdminSQLFailure and logged. Steps after the failing one are skipped.
            SendAdminSQLFailure(ex)
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets all ACD from the Database
    ''' </summary>
    ''' <returns>a list containing the ACD</returns>
    ''' <remarks></remarks>
    Public Function Get_ACD_Dict() As Dictionary(Of Integer, Struct_ACD)
        ' Builds a new dictionary from the current values of AllACDs, keyed by each ACD's own ID.
        ' Add throws if two values share an ID.
        Dim NewDict As New Dictionary(Of Integer, Struct_ACD)
        For Each DummyACD In AllACDs.Values
            NewDict.Add(DummyACD.ID, DummyACD)
        Next
        Return NewDict
    End Function

    ''' <summary>
    ''' Gets all ACD from the Database
    ''' </summary>
    ''' <returns>a list containing the ACD</returns>
    ''' <remarks></remarks>
    Public Function Get_ACD_List() As List(Of Struct_ACD)
        ' Takes the same snapshot as Get_ACD_Dict but returns it as a list. Its order is the
        ' enumeration order of the concurrent dictionary, which is not guaranteed to follow the
        ' IDs.
        Dim NewDict As New List(Of Struct_ACD)
        For Each DummyACD In AllACDs.Values
            NewDict.Add(DummyACD)
        Next
        Return NewDict
    End Function

    ''' <summary>
    ''' returns an ACD a specified skill using the ID of the skill
    ''' </summary>
    ''' <param name="SkillID">ID of the skill</param>
    ''' <returns>ACD</returns>
    ''' <remarks></remarks>
    Public Function GetACD(ByVal SkillID As Integer) As ACD
        ' Scans the values for a matching ID instead of indexing AllACDs, and returns the first
        ' match or Nothing. An exception during the scan is logged and also gives Nothing.
        Try
            For Each ActACD As ACD In AllACDs.Values
                If ActACD.ID = SkillID Then
                    Return ActACD
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' returns an ACD for a specified skill using the skill name
    ''' </summary>
    ''' <param name="Name">Name of the skill</param>
    ''' <returns>ACD</returns>
    ''' <remarks></remarks>
    Public Function GetACD(ByVal Name As String) As ACD
        Try
            For Each ActACD As ACD In AllACDs.Values
                ' Null entries and ACDs without a name are skipped. The rest match when both names
                ' agree after upper-casing and trimming, so " sales " finds an ACD named Sales. A
                ' Nothing Name argument throws, is logged, and gives Nothing.
                If ActACD Is Nothing = False AndAlso String.IsNullOrEmpty(ActACD.Name) = False Then
                    If Name.ToUpper.Trim = ActACD.Name.ToUpper.Trim Then
                        Return ActACD
                    End If
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Checks if an ACD is open
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>true for open, false for closed</returns>
    ''' <remarks></remarks>
    Public Function ACDIsOpen(ByVal skill As String) As Boolean
        ' An unknown skill name and any exception both give False, so a caller cannot tell a
        ' closed ACD from a missing one.
        Try
            Dim CheckACD = GetACD(skill)
            Dim IsOpen = If(CheckACD Is Nothing = False, CheckACD.CurrentOpenState, False)
            If IsOpen Then
                Trace.Info("ACD for skill ", skill, " is OPEN.")
            Else
                Trace.Info("ACD for skill ", skill, " is closed.")
            End If
            Return IsOpen
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks if an ACD is open, based only on the calendar
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>true for open, false for closed</returns>
    ''' <remarks></remarks>
    Public Function ACDIsCalendarOpen(ByVal skill As String) As Boolean
        ' Reads only CalendarOpen, which Get_ACDData and CreateDefaultACDConfiguration both start
        ' at False. An unknown skill gives False.
        Try
            Dim CheckACD = GetACD(skill)
            Dim IsOpen = If(CheckACD Is Nothing = False, CheckACD.CalendarOpen, False)
            If IsOpen Then
                Trace.Info("ACD for skill ", skill, ", calendar is OPEN.")
            Else
                Trace.Info("ACD for skill ", skill, ", calendar is closed.")
            End If
            Return IsOpen
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks if an ACD is open, based only on the manual setting
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>true for open, false for closed</returns>
    ''' <remarks></remarks>
    Public Function ACDIsManualOpen(ByVal skill As String) As Boolean
        ' Reads only the ManualOpen flag stored with the configuration. An unknown skill gives
        ' False.
        Try
            Dim CheckACD = GetACD(skill)
            Dim IsOpen = If(CheckACD Is Nothing = False, CheckACD.ManualOpen, False)
            If IsOpen Then
                Trace.Info("ACD for skill ", skill, " is manually OPEN.")
            Else
                Trace.Info("ACD for skill ", skill, " is manually closed.")
            End If
            Return IsOpen
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks if an holidays for the ACD are enabled
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>true for enabled, false for disabled</returns>
    ''' <remarks></remarks>
    Public Function ACDIsHolidayOpen(ByVal skill As String) As Boolean
        ' Returns the inverse of HolidayClosed, so True means the ACD is not closed for a holiday.
        ' An unknown skill still gives False.
        Try
            Dim CheckACD = GetACD(skill)
            Dim IsOpen = If(CheckACD IsNot Nothing, Not CheckACD.HolidayClosed, False)
            If IsOpen Then
                Trace.Info("ACD for skill ", skill, ", holiday is OPEN.")
            Else
                Trace.Info("ACD for skill ", skill, ", holiday is closed.")
            End If
            Return IsOpen
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Get the business hours for an ACD in annsiCalendar format
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>businessHours as an iCalendar string (default UTC)</returns>
    ''' <remarks>UTC</remarks>
    Public Function GetBusinessHoursiCalendar(ByVal skill As String) As String
        ' Exports the business-hours calendar into an in-memory stream and decodes the bytes as
        ' UTF-8. There is no Try here, so an unknown skill or a Business_Hours of Nothing raises
        ' an exception to the caller.
        Dim CheckACD = GetACD(skill)
        Dim str As Stream = New MemoryStream()
        CheckACD.Business_Hours.ExportToICalendar(str)
        str.Position = 0
        Return System.Text.Encoding.UTF8.GetString(CType(str, MemoryStream).ToArray())
    End Function

    ''' <summary>
    ''' Get the business hours for an ACD in vCalendar format
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>businessHours as an vCalendar string (default UTC)</returns>
    ''' <remarks>UTC</remarks>
    Public Function GetBusinessHoursvCalendar(ByVal skill As String) As String
        ' Works like GetBusinessHoursiCalendar but uses the vCalendar export, and the same
        ' failures reach the caller.
        Dim CheckACD = GetACD(skill)
        Dim str As Stream = New MemoryStream()
        CheckACD.Business_Hours.ExportToVCalendar(str)
        str.Position = 0
        Return System.Text.Encoding.UTF8.GetString(CType(str, MemoryStream).ToArray())
    End Function

    ''' <summary>
    ''' Get holidays for an ACD in annsiCalendar format
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>holidays as an iCalendar string (default UTC)</returns>
    ''' <remarks>UTC</remarks>
    Public Function GetHolidaysiCalendar(ByVal skill As String) As String
        ' Exports a calendar that is rebuilt on each call from all holidays linked to the ACD,
        ' rather than one stored with the configuration.
        Dim effectiveHds = createEffectiveHolidayScheduler(skill)
        Dim str As Stream = New MemoryStream()
        effectiveHds.ExportToICalendar(str)
        str.Position = 0
        Return System.Text.Encoding.UTF8.GetString(CType(str, MemoryStream).ToArray())
    End Function

    ''' <summary>
    ''' Get holidays for an ACD in vCalendar format
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <returns>holidays as an iCalendar string (default UTC)</returns>
    ''' <remarks>UTC</remarks>
    Public Function GetHolidaysvCalendar(ByVal skill As String) As String
        ' vCalendar counterpart of GetHolidaysiCalendar, built from the same freshly assembled
        ' calendar.
        Dim effectiveHds = createEffectiveHolidayScheduler(skill)
        Dim str As Stream = New MemoryStream
        effectiveHds.ExportToVCalendar(str)
        str.Position = 0
        Return Encoding.UTF8.GetString(CType(str, MemoryStream).ToArray())
    End Function

    ''' <summary>
    ''' Get holiday scheduler containing effective holidays of ACD
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    Private Function createEffectiveHolidayScheduler(skill As String) As RentaRen(Of String)

        ' The result is a new calendar in the UTC time zone. It holds copies of the type, start,
        ' end and subject of every appointment in every holiday calendar the ACD links to, so an
        ' ACD with two links gets both sets. UseHolidays is not consulted, and an unknown skill
        ' makes ACD Nothing and throws on the Holidays access.
        Dim ACD = GetACD(skill)
        Dim EffectiveCalendar = New RentaRen(Of String)(TimeZoneInfo.Utc.Id)

        For Each Holi In ACD.Holidays
            Dim HC As HolidayCalendar = HolidaysAdminTasks.Holidays(Holi.Value.HolidayID)
            For Each app In HC.Calendar.AllAppointments
                Dim newApp = EffectiveCalendar.CreateAppointment(app.Type, app.Start, app.End, app.Subject)
                EffectiveCalendar.Appointments.Add(newApp)
            Next
        Next

        Return EffectiveCalendar
    End Function

    ''' <summary>
    ''' Gets the next open date for an ACD from a specified test time
    ''' </summary>
    ''' <param name="skill">Name of skill</param>
    ''' <param name="testTime">Time to test from</param>
    ''' <returns>Next date of ACD open</returns>
    ''' <remarks></remarks>
    Public Function ACDNextOpenDate(ByVal skill As String, ByVal testTime As Date) As Date
        ' Indexes the ACD with the test time to get the next open date. For an unknown skill, or
        ' after an exception, the result is Nothing, which as a Date is Date.MinValue.
        Try
            Dim CheckACD = GetACD(skill)
            Dim OpenDate = If(CheckACD IsNot Nothing, CheckACD(testTime), Nothing)
            Trace.Info("ACD for skill ", skill, ", next open date is ", OpenDate, ".")
            Return OpenDate
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Corrects all skill qualifications if one is removed
    ''' </summary>
    ''' <param name="RemovedSkillQualification">ID to remove</param>
    ''' <remarks></remarks>
    Public Sub CorrectACDSkillQualification(ByVal RemovedSkillQualification As Integer, localOnly As Boolean)

        ' AllACDs is copied to a list first, so the loop works on a fixed set while each Save_ACD
        ' call writes back into AllACDs.
        Dim ListACDS = New List(Of ACD)
        For Each ACD In AllACDs.Values
            ListACDS.Add(ACD)
        Next

        For Each ACD In ListACDS
            ' mapSkillQualification receives the current value and the removed ID, and its result
            ' is assigned and saved for every ACD, changed or not. Each ACD therefore triggers a
            ' full save with distribution, a broadcast and, unless localOnly is set, replication.
            ACD.EscalationConfiguration.MinSkillQualification = mapSkillQualification(ACD.EscalationConfiguration.MinSkillQualification, RemovedSkillQualification)
            Save_ACD(ACD, localOnly)
        Next

    End Sub

    ''' <summary>
    ''' Corrects all language qualifications if one is removed
    ''' </summary>
    ''' <param name="RemovedLanguageQualification">ID to remove</param>
    ''' <remarks></remarks>
    Public Sub CorrectACDLanguageQualification(ByVal RemovedLanguageQualification As Integer, localOnly As Boolean)

        Dim ListACDS = New List(Of ACD)
        For Each ACD In AllACDs.Values
            ListACDS.Add(ACD)
        Next

        For Each ACD In ListACDS
            ' Performs the same per-ACD save as CorrectACDSkillQualification, applying
            ' mapLanguageQualification to MinLanguageQualification.
            ACD.EscalationConfiguration.MinLanguageQualification = mapLanguageQualification(ACD.EscalationConfiguration.MinLanguageQualification, RemovedLanguageQualification)
            Save_ACD(ACD, localOnly)
        Next

    End Sub

    ''' <summary>
    ''' Removes the link to one holiday calendar, matched by the calendar's ID, from every ACD that
    ''' has it. ACDs whose Holidays is Nothing or lacks the ID are left untouched. Save_ACD is not
    ''' called here, so the ACD row is not rewritten.
    ''' </summary>
    Public Sub correctACDHolidays(RemovedHoliday As Struct_HolidayCalendar, localOnly As Boolean)

        Dim ListACDS = New List(Of ACD)
        For Each ACD In AllACDs.Values
            ListACDS.Add(ACD)
        Next

        For Each ACD In ListACDS
            If ACD.Holidays IsNot Nothing Then
                If ACD.Holidays.ContainsKey(RemovedHoliday.ID) Then
                    ACD.Holidays.Remove(RemovedHoliday.ID)
                    ' The link is removed in memory first, then the holiday set is saved with the
                    ' localOnly flag, and only after that is ReloadHolidays called on the runtime
                    ' ACD.
                    Save_ACDHolidays(ACD, localOnly)
                    ACD.ReloadHolidays()
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes an ACD
    ''' </summary>
    ''' <param name="ACD">ACD to delete</param>
    ''' <remarks></remarks>
    Public Sub Delete_ACD(ByVal ACD As Struct_ACD, localOnly As Boolean)
        Try
            Dim RemovedACD As ACD = Nothing
            ' Every row with the ID is deleted, the deletions are pushed and accepted, and only
            ' then is the runtime ACD removed along with its holiday links and call
            ' classifications. All of this happens under the table lock.
            SyncLock ACD_Table
                Dim DRArray() As DataRow = ACD_Table.Select("ID = " & ACD.ID)
                For Each DR In DRArray
                    DR.Delete()
                Next
                ACD_DataAdapter.Update(ACD_Table)
                ACD_Table.AcceptChanges()
                If AllACDs.ContainsKey(ACD.ID) Then
                    RemovedACD = AllACDs(ACD.ID)
                    If RemovedACD Is Nothing = False Then
                        ' TryRemove writes the removed value back into RemovedACD, which the
                        ' evaluator cleanup after the lock relies on.
                        AllACDs.TryRemove(RemovedACD.ID, RemovedACD)
                        Delete_ACDHolidays(RemovedACD)
                        Delete_Classifications(RemovedACD.Call_Classifications, True)
                    End If
                End If
            End SyncLock


            ' The peer receives the delete only when localOnly is False. The message carries the
            ' configuration passed in, even when no runtime ACD was found.
            If (MasterStandby_PeerServer Is Nothing = False) AndAlso (localOnly = False) Then MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New VellaTo.ACDMessaging.MSG_Delete_ACD() With {.ACD = ACD})

            If RemovedACD Is Nothing = False Then
                ' The indicator source is removed by the ACD's Key, and only when a runtime ACD
                ' existed.
                IndicatorEvaluatorAdminTasks.ACDEvaluators.RemoveSource(RemovedACD.Key)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ACDTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes an ACD
    ''' </summary>
    ''' <param name="Skill">Skill whose ACD is deleted</param>
    ''' <remarks></remarks>
    Public Sub Delete_ACD(ByVal Skill As Struct_Skill)
        ' This skill-based variant takes no localOnly flag. It performs the same row, runtime,
        ' holiday and classification removal as the other overload but sends no replication
        ' message.
        Try
            Dim RemovedACD As ACD = Nothing
            SyncLock ACD_Table
                Dim DRArray() As DataRow = ACD_Table.Select("ID = " & Skill.ID)
                For Each DR In DRArray
                    DR.Delete()
                Next
                ACD_DataAdapter.Update(ACD_Table)
                ACD_Table.AcceptChanges()
                If AllACDs.ContainsKey(Skill.ID) Then
                    RemovedACD = AllACDs(Skill.ID)
                    If RemovedACD Is Nothing = False Then
                        AllACDs.TryRemove(RemovedACD.ID, RemovedACD)
                        Delete_ACDHolidays(RemovedACD)
                        Delete_Classifications(RemovedACD.Call_Classifications, True)
                    End If
                End If
            End SyncLock

            If RemovedACD Is Nothing = False Then
                IndicatorEvaluatorAdminTasks.ACDEvaluators.RemoveSource(RemovedACD.Key)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the name and description in the acd table
    ''' </summary>
    ''' <param name="ID">ID</param>
    ''' <param name="Name">Name</param>
    ''' <param name="Description">Description</param>
    ''' <remarks></remarks>
    Public Sub Update_ACD(ByVal ID As Integer, ByVal Name As String, ByVal Description As String)
        ' Changes only Name and Description, both in the row and on the runtime ACD, and sends
        ' nothing to the peer or to clients. When the row is missing, a default configuration
        ' built from the skill is saved with localOnly True instead. That default takes its name
        ' and description from the skill, not from the arguments.
        Try
            SyncLock ACD_Table
                If ACD_Table.Select("ID = " & ID).Length > 0 Then
                    Dim RDF As DataRow = ACD_Table.Select("ID = " & ID)(0)
                    RDF("Description") = Description
                    RDF("Name") = Name
                    ACD_DataAdapter.Update(ACD_Table)
                    ACD_Table.AcceptChanges()
                    If AllACDs.ContainsKey(ID) Then
                        Dim Selected_ACD As ACD = AllACDs(ID)
                        If Selected_ACD Is Nothing = False Then
                            Selected_ACD.Name = Name
                            Selected_ACD.Description = Description
                        End If
                    End If
                Else
                    'Solve caused inconsistency between Skill and ACD Table
                    Save_ACD(CreateDefaultACDConfiguration(SkillAdminTasks.GetSkillDict()(ID)), True)
                End If
            End SyncLock
        Catch ex As Exception
            ' Errors here are only logged. Unlike in Save_ACD and Delete_ACD, SendAdminSQLFailure
            ' is not called.
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a default ACD for a given skill
    ''' </summary>
    ''' <param name="Skill">Skill to create new ACD for</param>
    ''' <remarks></remarks>
    Private Function CreateDefaultACDConfiguration(ByVal Skill As Struct_Skill) As Struct_ACD
        ' Builds a complete configuration for a skill that has no stored row. From the skill it
        ' takes only the name, description and ID. It also picks up any holiday links and shared
        ' skill filters already registered under that ID.
        Dim ACDEntry As New Struct_ACD
        Try
            With ACDEntry
                .KeepConversationsAliveWhenACDisClosed = True
                .RoutingGroup = -1
                .Templates = New Templates()
                ' callback configuration
                .NumberToPresent = ""

                .Call_UsePinKnownAgent = False
                .Call_UseKnownAgent = False
                ' The known-agent search span is one hour on every channel. It is stored as 3600
                ' seconds for call, fax and e-mail, and as a TimeSpan for WebChat, matching the
                ' types Get_ACDData produces.
                .Call_KnownAgentSearchTimespan = CInt(New TimeSpan(1, 0, 0).TotalSeconds)
                .Call_KnownAgentAlternate = 2

                .Fax_UsePinKnownAgent = False
                .Fax_UseKnownAgent = False
                .Fax_KnownAgentSearchTimespan = CInt(New TimeSpan(1, 0, 0).TotalSeconds)
                .Fax_KnownAgentAlternate = 2

                .WebChat_UsePinKnownAgent = False
                .WebChat_UseKnownAgent = False
                .WebChat_KnownAgentSearchTimespan = New TimeSpan(1, 0, 0)
                .WebChat_KnownAgentAlternate = 2

                .EMail_UsePinKnownAgent = False
                .EMail_UseKnownAgent = False
                .EMail_KnownAgentSearchTimespan = CInt(New TimeSpan(1, 0, 0).TotalSeconds)
                .EMail_KnownAgentAlternate = 2

                .Fax_UseClassification = False
                .EMail_UseClassification = False
                .Call_UseClassification = False
                .WebChat_UseClassification = False

                .Fax_PriorityIncreaseTime = TimeSpan.Zero
                .EMail_PriorityIncreaseTime = TimeSpan.Zero
                .Call_PriorityIncreaseTime = 0
                .WebChat_PriorityIncreaseTime = TimeSpan.Zero


                ' New ACDs signal e-mail and fax for 30 seconds and calls for 15. All of these are
                ' above MinSignallingTime, so the clamp in Save_ACD leaves them unchanged.
                .EMail_SignalingTime = New TimeSpan(0, 0, 30)
                .Fax_SignalingTime = New TimeSpan(0, 0, 30)
                .Call_SignalingTime = 15
                .EMail_MaxHandlingTime = TimeSpan.Zero
                .Fax_MaxHandlingTime = TimeSpan.Zero
                .EMail_WarnHandlingTime = TimeSpan.Zero
                .Fax_WarnHandlingTime = TimeSpan.Zero
                .PhoneCallMaxHandlingTime = 0
                .PhoneCallWarnHandlingTime = 0
                .Fax_VIPReplaceTime = TimeSpan.Zero
                .EMail_VIPReplaceTime = TimeSpan.Zero
                .Call_VIPReplaceTime = TimeSpan.Zero
                .WebChat_VIPReplaceTime = TimeSpan.Zero

                ' The fax and e-mail configurations are created fresh. The Nothing checks further
                ' down add server settings objects only if the MailConfiguration constructor did
                ' not already provide them.
                .Fax_Configuration = New MailConfiguration
                With .Fax_Configuration
                    .AttachedDataFilter = New AttachedDataFilter()
                End With

                .EMail_Configuration = New MailConfiguration
                With .EMail_Configuration
                    .AttachedDataFilter = New AttachedDataFilter()
                End With

                .SupportsCallBack = False
                .CallBack_Attempts = 0
                .CallBack_AttemptIdleTimeSpan = TimeSpan.Zero
                ' Callback ring time defaults to 30 seconds for both call and web callbacks, while
                ' attempts and idle spans start at zero.
                .CallBack_RingTimeSpan = New TimeSpan(0, 0, 30)

                ' callback configuration
                .SupportsWebCallBack = False
                .WebCallBack_Attempts = 0
                .WebCallBack_AttemptIdleTimeSpan = TimeSpan.Zero
                .WebCallBack_RingTimeSpan = New TimeSpan(0, 0, 30)

                .SupportsWebChat = False
                .WebChat_WarnHandlingTime = TimeSpan.Zero
                .WebChat_MaxHandlingTime = TimeSpan.Zero
                .WebChat_SignalingTime = New TimeSpan(0, 0, 30)

                .NumberPrefix = ""
                .SupportsDialIn = False
                ' The dial-in span defaults to one hour. AnyClassificationPermitted starts True,
                ' the same value Get_ACDData uses for a null column.
                .DialInTimeSpan = New TimeSpan(1, 0, 0)
                .ClassificationForceTime = TimeSpan.Zero
                .ClassificationMandatory = False
                .ClassifyManualCreatedContacts = False
                .AnyClassificationPermitted = True
                .PostCallTransfer = ""
                .BannedNumbers = New List(Of String)
                .Call_Priority = 0

                ' Escalation settings come from the EscalationConfiguration constructor, not from
                ' the Integer.MaxValue defaults Get_ACDData uses for null qualification columns.
                .EscalationConfiguration = New EscalationConfiguration()

                .AutomaticRecording = False
                .AllowManualRecordings = False
                .StoreRecordingInFile = False
                .Call_SignalingTime = 15
                .QuickPickAllowed = False
                .ForceFeed = False
                .Call_WrapupTime = 0
                .Call_Classifications = New Dictionary(Of Integer, Struct_Classifier)
                .Description = Skill.Description
                ' The inbound, e-mail, fax and WebChat strategies default LongestIdleTime to 1,
                ' and the outbound strategy to 0. For null columns, Get_ACDData gives 1 only for
                ' inbound.
                If .InboundCallStrategy Is Nothing Then .InboundCallStrategy = New Struct_StrategyComposition
                .InboundCallStrategy.TotalNumberHandled = 0
                .InboundCallStrategy.LongestIdleTime = 1
                .InboundCallStrategy.TotalHandlingTime = 0
                .InboundCallStrategy.RegisterAgentsAsLast = False

                If .OutboundCallStrategy Is Nothing Then .OutboundCallStrategy = New Struct_StrategyComposition
                .OutboundCallStrategy.LongestIdleTime = 0
                .OutboundCallStrategy.TotalNumberHandled = 0
                .OutboundCallStrategy.TotalHandlingTime = 0
                .OutboundCallStrategy.RegisterAgentsAsLast = False

                If .EMail_Strategy Is Nothing Then .EMail_Strategy = New Struct_StrategyComposition
                .EMail_Strategy.LongestIdleTime = 1
                .EMail_Strategy.TotalNumberHandled = 0
                .EMail_Strategy.TotalHandlingTime = 0
                .EMail_Strategy.RegisterAgentsAsLast = False

                If .Fax_Strategy Is Nothing Then .Fax_Strategy = New Struct_StrategyComposition
                .Fax_Strategy.LongestIdleTime = 1
                .Fax_Strategy.TotalNumberHandled = 0
                .Fax_Strategy.TotalHandlingTime = 0
                .Fax_Strategy.RegisterAgentsAsLast = False

                If .WebChat_Strategy Is Nothing Then .WebChat_Strategy = New Struct_StrategyComposition
                .WebChat_Strategy.LongestIdleTime = 1
                .WebChat_Strategy.TotalNumberHandled = 0
                .WebChat_Strategy.TotalHandlingTime = 0
                .WebChat_Strategy.RegisterAgentsAsLast = False
                .AgentActivityStrategyComposition = 0

                ' The default composition holds four entries: 1 to 1, 6 to 8, 8 to 4 and 13 to 32.
                ' Save_ACD writes them to the StrategyComposition column when the default is
                ' saved.
                .StrategyComposition = New Dictionary(Of Integer, Integer)
                .StrategyComposition.Add(1, 1)
                .StrategyComposition.Add(6, 8)
                .StrategyComposition.Add(8, 4)
                .StrategyComposition.Add(13, 32)

                .ManualOpen = False
                .MaxConversationsWaiting = 0
                .MaxConversationsWaitingIsPercentage = False
                .MaxWaitTime = 0
                .Name = Skill.Name
                ' Both the calendar flag and the manual-open flag start False for a new ACD.
                .CalendarOpen = False
                .ID = Skill.ID
                .TotalActivityTimeWeight = 0
                .TotalWrapupTimeWeight = 0
                .Call_ManualWrapup = False
                .UseHolidays = False
                .WaitTimeThreshold = 0

                ' Holiday links already stored for the skill ID are kept rather than cleared. Both
                ' calendars start as Nothing, so the business-hours export functions raise an
                ' exception for this ACD until hours are set.
                .Holidays = Get_ACDHolidays(Skill.ID)
                .Business_Hours = Nothing
                .Constraint_Hours = Nothing

                .Email_ManualWrapup = False
                .EMail_WrapupTime = TimeSpan.Zero
                .EMail_Priority = 0
                .Fax_ManualWrapup = False
                .Fax_WrapupTime = TimeSpan.Zero
                .WebChat_WrapupTime = TimeSpan.Zero
                .Fax_Priority = 0
                .WebChat_Priority = 0
                .WebChat_ManualWrapup = False

                If .EMail_Configuration.SMTPServer Is Nothing Then .EMail_Configuration.SMTPServer = New SMTPServerSettings()
                .EMail_Configuration.SMTPServer.Host = String.Empty
                .EMail_Configuration.SMTPServer.User = String.Empty
                .EMail_Configuration.SMTPServer.Password = String.Empty
                .EMail_Configuration.SMTPServer.Port = 25
                .EMail_Configuration.SMTPServer.EnableSSL = False
                .EMail_Configuration.SMTPServer.SenderDisplayName = String.Empty
                .EMail_Configuration.SMTPServer.SenderEmail = String.Empty
                .EMail_Configuration.SMTPServer.TrustAllCertificates = False

                If .EMail_Configuration.POPServer Is Nothing Then .EMail_Configuration.POPServer = New VellaTo.EMail.MailServerSettings()
                .EMail_Configuration.POPServer.Host = String.Empty
                .EMail_Configuration.POPServer.User = String.Empty
                .EMail_Configuration.POPServer.Password = String.Empty
                .EMail_Configuration.POPServer.Port = 110
                .EMail_Configuration.POPServer.EnableSSL = False
                .EMail_Configuration.POPServer.TrustAllCertificates = False
                ' Skill filters registered in MCCServerData under this ID are reused exactly as
                ' for a loaded configuration. The fax lookup below keeps its own Try around the
                ' indexer.
                If (MCCServerData Is Nothing = False) AndAlso (MCCServerData.EMailConfiguration.SkillFilter Is Nothing = False) Then
                    If MCCServerData.EMailConfiguration.SkillFilter.ContainsKey(.ID) Then
                        .EMail_SkillFilters = MCCServerData.EMailConfiguration.SkillFilter(.ID)
                    End If
                End If

                .EMail_Configuration.LanguageFilter = New RegExpFilter()

                .EMail_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()

                If .Fax_Configuration.SMTPServer Is Nothing Then .Fax_Configuration.SMTPServer = New SMTPServerSettings()
                .Fax_Configuration.SMTPServer.Host = String.Empty
                .Fax_Configuration.SMTPServer.User = String.Empty
                .Fax_Configuration.SMTPServer.Password = String.Empty
                .Fax_Configuration.SMTPServer.Port = 25
                .Fax_Configuration.SMTPServer.EnableSSL = False
                .Fax_Configuration.SMTPServer.Receivers = String.Empty
                .Fax_Configuration.SMTPServer.UseSpecificSettings = False
                .Fax_Configuration.SMTPServer.SenderDisplayName = String.Empty
                .Fax_Configuration.SMTPServer.SenderEmail = String.Empty
                .Fax_Configuration.SMTPServer.TrustAllCertificates = False

                If .Fax_Configuration.POPServer Is Nothing Then .Fax_Configuration.POPServer = New VellaTo.EMail.MailServerSettings()
                .Fax_Configuration.POPServer.Host = String.Empty
                .Fax_Configuration.POPServer.User = String.Empty
                .Fax_Configuration.POPServer.Password = String.Empty
                .Fax_Configuration.POPServer.Port = 110
                .Fax_Configuration.POPServer.EnableSSL = False
                .Fax_Configuration.POPServer.UseSpecificSettings = False
                .Fax_Configuration.POPServer.TrustAllCertificates = False
                If (MCCServerData Is Nothing = False) AndAlso (MCCServerData.FaxConfiguration.SkillFilter Is Nothing = False) Then
                    If MCCServerData.FaxConfiguration.SkillFilter.ContainsKey(.ID) Then
                        Try
                            .Fax_SkillFilters = MCCServerData.FaxConfiguration.SkillFilter(.ID)
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End If
                End If

                .Fax_Configuration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter()

                .Fax_Configuration.LanguageFilter = New RegExpFilter()

            End With
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        ' ACDEntry is returned even after an exception, holding the fields set before the failure.
        Return ACDEntry
    End Function

End Module
