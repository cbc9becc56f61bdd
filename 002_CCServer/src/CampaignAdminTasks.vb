' Keeps the server's live campaigns in step with the CampaignConfiguration table. A module-level
' DataTable, filled and written back through one SqlDataAdapter, mirrors the table, and
' AllCampaigns holds one Campaign per skill ID. Load_Campaigns rebuilds both from the skill
' dictionary. Save_Campaign and Delete_Campaign change one row, then start, update or halt the
' matching Campaign and replicate to a standby peer. The Get_ functions turn rows or live
' campaigns back into structs. A separate path reads stored predictive-dialer tracking rows,
' merges them per call and replays them into the dialer statistics on background tasks.
Imports System.Data.SqlClient
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.CampaignMessaging
Imports VellaTo.Campaign_Definitions
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports DevExpress.XtraScheduler
Imports wellevex.Serializer

Public Module CampaignAdminTasks
    ''' <summary>
    ''' Sum of CallGenerationRate over the campaigns in AllCampaigns. It changes only when
    ''' UpdateCallGenerationRateAllCampaigns runs, so it can lag behind the campaigns' own rates.
    ''' </summary>
    Public CallGenerationRateAllCampaigns As Double
    ''' <summary>
    ''' In-memory copy of CampaignConfiguration. Save_Campaign uses it to decide between insert and
    ''' update, and GetCampaignStruct reads from it instead of the database. Until Load_Campaigns
    ''' has filled it, every ID looks new to those lookups.
    ''' </summary>
    Private Campaign_Table As New DataTable
    ''' <summary>
    ''' Selecting every column lets the command builder below derive the INSERT, UPDATE and DELETE
    ''' commands that Update sends. Those generated commands need the selected table to have a
    ''' primary key or unique column.
    ''' </summary>
    Private Campaign_DataAdapter As New SqlDataAdapter("Select * from CampaignConfiguration", SQLConnectionString)
    ''' <summary>
    ''' Never referenced again. Constructing it attaches it to the adapter, which is what lets
    ''' Update generate its write commands from the select.
    ''' </summary>
    Private Campaign_CommandBuilder As New SqlCommandBuilder(Campaign_DataAdapter)

    ''' <summary>
    ''' Live campaigns keyed by campaign ID, which equals the skill ID. An entry is replaced by
    ''' halting the old campaign before the new one takes its slot. Other methods here enumerate
    ''' Values without a lock, which ConcurrentDictionary allows while writers run.
    ''' </summary>
    Public ReadOnly AllCampaigns As Concurrent.ConcurrentDictionary(Of Integer, Campaign) = New Concurrent.ConcurrentDictionary(Of Integer, Campaign)

    ''' <summary>
    ''' Recomputes the total over the current values. If an exception occurs it is traced and the
    ''' previous total stays in place.
    ''' </summary>
    Public Sub UpdateCallGenerationRateAllCampaigns()
        Try
            CallGenerationRateAllCampaigns = AllCampaigns.Values.Sum(Function(c) c.CallGenerationRate)
        Catch ex As Exception
            CampaignTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table and AllCampaigns from the database and the skill dictionary. Rows whose
    ''' ID is not a skill key are deleted from the database first. Then each skill not flagged
    ''' Deleted gets a fresh, started Campaign built from its row, while a deleted skill gets an
    ''' unstarted one only when it is private. A failure on one skill is traced and the loop moves
    ''' on; a failure before the loop aborts the load.
    ''' </summary>
    Public Sub Load_Campaigns()
        Try
            ' Clear comes before Fill, so that calling this a second time does not keep rows from
            ' an earlier load.
            Campaign_Table.Clear()
            Campaign_DataAdapter.Fill(Campaign_Table)

            ' Orphaned rows are gathered during the scan and marked afterwards, so the scan over
            ' Rows is kept apart from the changes made to them.
            Dim rowsToDelete As List(Of DataRow) = New List(Of DataRow) From {}

            For Each SkillRow As DataRow In Campaign_Table.Rows
                ' A row is orphaned when its ID is missing from the skill dictionary, e.g. a row
                ' with ID 7 after skill 7 left the dictionary. A skill that is still present but
                ' flagged Deleted keeps its row.
                If Not GetSkillDict.ContainsKey(SkillRow("ID")) Then
                    rowsToDelete.Add(SkillRow)
                End If
            Next

            For Each row As DataRow In rowsToDelete
                row.Delete()
            Next

            ' Sends the DELETE commands for the marked rows. AcceptChanges then drops those rows
            ' from the table, so later Selects no longer find them.
            Campaign_DataAdapter.Update(Campaign_Table)
            Campaign_Table.AcceptChanges()

            For Each skillstruct As Struct_Skill In GetSkillDict.Values
                Try
                    If Not skillstruct.Deleted Then
                        ' When the skill has no row yet, GetCampaignStruct saves a minimal struct
                        ' through Save_Campaign, so this load can re-enter Save_Campaign.
                        Dim campaignstruct As Struct_Campaign = GetCampaignStruct(skillstruct.ID)
                        Dim newCampaign As Campaign = New Campaign(campaignstruct)
                        newCampaign.IsDummy = skillstruct.IsPrivate
                        ' GetCampaignStruct leaves CallClassifications empty, so the
                        ' classifications are loaded onto the campaign here before it is stored
                        ' and started.
                        newCampaign.LoadCallClassifications()

                        ' On a reload the existing campaign for the ID is halted before the new
                        ' instance is stored and started in its place.
                        If AllCampaigns.ContainsKey(newCampaign.ID) Then
                            AllCampaigns(newCampaign.ID).Halt()
                            AllCampaigns(newCampaign.ID) = newCampaign
                        Else
                            AllCampaigns.TryAdd(newCampaign.ID, newCampaign)
                        End If

                        ' Every reminder in the stored business-hours schedule is dismissed before
                        ' Start. Business_Hours is Nothing when its column was NULL, and the check
                        ' skips such campaigns.
                        If Not newCampaign.Business_Hours Is Nothing Then
                            For Each appointment As Appointment In newCampaign.Business_Hours.AllAppointments
                                For Each [rem] As Reminder In appointment.Reminders
                                    [rem].Dismiss()
                                Next
                            Next
                        End If

                        ' The same dismissal is done for the constraint schedule, which is
                        ' likewise Nothing when its column was NULL.
                        If Not newCampaign.Constraint_Hours Is Nothing Then
                            For Each appointment As Appointment In newCampaign.Constraint_Hours.AllAppointments
                                For Each [rem] As Reminder In appointment.Reminders
                                    [rem].Dismiss()
                                Next
                            Next
                        End If

                        ' Start runs only in this branch. The private-deleted branch below stores
                        ' a campaign without loading its classifications and without starting it.
                        newCampaign.Start()
                    Else
                        ' A deleted skill still gets an entry in AllCampaigns when it is private,
                        ' so it shows up in Get_Campaign_List. A deleted public skill gets no
                        ' entry.
                        If skillstruct.IsPrivate Then
                            Dim campaignstruct As Struct_Campaign = GetCampaignStruct(skillstruct.ID)
                            Dim newCampaign As Campaign = New Campaign(campaignstruct)
                            newCampaign.IsDummy = skillstruct.IsPrivate
                            If AllCampaigns.ContainsKey(newCampaign.ID) Then
                                AllCampaigns(newCampaign.ID).Halt()
                                AllCampaigns(newCampaign.ID) = newCampaign
                            Else
                                AllCampaigns.TryAdd(newCampaign.ID, newCampaign)
                            End If
                        End If

                    End If
                Catch ex As Exception
                    ' Traced per skill, so one bad skill does not stop the remaining skills from
                    ' loading.
                    ServerTrace.Error(ex)
                End Try
            Next

            ' The row count is taken after AcceptChanges. Orphans deleted above are not counted,
            ' while rows added by GetCampaignStruct's fallback save during the loop are.
            CampaignTrace.Info("Campaign Table has ", Campaign_Table.Rows.Count, " entries")

        Catch ex As Exception
            ' Errors outside the per-skill loop, such as Fill or the orphan delete failing, end
            ' the load here. When this happens before the loop, AllCampaigns is left untouched.
            CampaignTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Writes one campaign struct into its table row, pushes the row to the database, then brings
    ''' AllCampaigns in line. A new row gets a newly started Campaign; an existing row updates the
    ''' running campaign in place. Afterwards it writes any audio payloads to disk, replicates to
    ''' the standby peer unless localOnly, notifies administration clients and books broadcast
    ''' channel licences. localOnly is also passed to the holiday and classifier saves.
    ''' </summary>
    Public Sub Save_Campaign(ByVal campaign As Struct_Campaign, localOnly As Boolean)
        Try
            Dim AddNew As Boolean = False
            Dim campaign_Row As DataRow = Nothing
            Dim modeChange = True

            ' ID 0 always counts as new, even if a row with ID 0 exists. Or evaluates both
            ' operands, so the Select runs in every case.
            If Campaign_Table.Select("ID = " & campaign.ID).Length = 0 Or campaign.ID = 0 Then
                AddNew = True
                ' NewRow takes the table's schema, but the row is not part of the table until
                ' Rows.Add below, after all its columns are set.
                campaign_Row = Campaign_Table.NewRow
            Else
                AddNew = False
                campaign_Row = Campaign_Table.Select("ID = " & campaign.ID)(0) 'renew row (actually not necessary)
            End If

            ' Holidays are saved before the row itself, so they are written even if the row update
            ' later fails.
            CampaignHolidayAdminTasks.Save_CampaignHolidays(campaign, localOnly)


            With campaign

                ' Every DTMF code gets a column value, so a key missing from DTMFActions clears
                ' its column to an empty string instead of keeping an older value. The * key is
                ' stored under DTMFAction_asterisk and the # key under DTMFAction_hash. Any other
                ' key, e.g. 5, goes to DTMFAction_5.
                For Each _key As Char In GeneralEnums.DTMF.DTMFCodes
                    If .DTMFActions.ContainsKey(_key) Then
                        If _key = "*"c Then
                            campaign_Row("DTMFAction_asterisk") = .DTMFActions.Item(_key)
                        ElseIf _key = "#"c Then
                            campaign_Row("DTMFAction_hash") = .DTMFActions.Item(_key)
                        Else
                            campaign_Row("DTMFAction_" & _key) = .DTMFActions.Item(_key)
                        End If
                    Else
                        If _key = "*"c Then
                            campaign_Row("DTMFAction_asterisk") = String.Empty
                        ElseIf _key = "#"c Then
                            campaign_Row("DTMFAction_hash") = String.Empty
                        Else
                            campaign_Row("DTMFAction_" & _key) = String.Empty

                        End If
                    End If
                Next
                campaign_Row("FixedActionTarget") = .FixedActionTarget

                campaign_Row("ExternalCampaignName") = .ExternalCampaignName
                campaign_Row("CacheSize") = .CacheSize
                campaign_Row("CacheSizeIsAbsoluteValue") = .CacheSizeIsAbsoluteValue
                ' Stored as whole seconds. CInt rounds, so a span of 90.6 s is stored as 91, and
                ' GetCampaignStruct reads it back as 91 s.
                campaign_Row("CacheRefreshTimeSpan") = CInt(.CacheRefreshTimeSpan.TotalSeconds)
                campaign_Row("CloseOnPBXError") = .CloseOnPBXError

                campaign_Row("ContactDatasourceType") = .ContactDatasourceType
                campaign_Row("MediastreamMode") = .MediastreamMode
                ' Stored as TotalSeconds, a Double. GetCampaignStruct reads it back through CInt
                ' into a whole number of seconds.
                campaign_Row("ClassificationForceTime") = .ClassificationForceTime.TotalSeconds
                campaign_Row("UseClassification") = .Call_UseClassification
                campaign_Row("ClassificationMandatory") = .ClassificationMandatory
                campaign_Row("AnyClassificationPermitted") = .AnyClassificationPermitted
                ' Both audio settings are stored as protobuf byte arrays, which GetCampaignStruct
                ' deserializes back into AudioFile.
                campaign_Row("BroadcastAudio") = ProtoBufSerializer.Serialize(.BroadcastAudio)
                campaign_Row("ConnectWaitAudio") = ProtoBufSerializer.Serialize(.ConnectWaitAudio)

                campaign_Row("PostCallTransfer") = .PostCallTransfer
                campaign_Row("MaxAllowedCallsPercentage") = .MaxAllowedCallsPercentage
                campaign_Row("MaxCallGenerationRate") = .MaxCallGenerationRate
                ' The banned-number list passes through RegExParser.CreateRegularExpressionList.
                ' GetCampaignStruct passes the stored value through the same method when reading
                ' it back.
                campaign_Row("BannedNumbers") = RegExParser.CreateRegularExpressionList(.BannedNumbers)

                campaign_Row("UseEscalationBySkill") = .EscalationConfiguration.UseEscalationBySkill
                ' MinSkillQualification is kept in the MaxSkillLevel column, and
                ' MinLanguageQualification in MaxLanguageLevel. GetCampaignStruct reads both back
                ' into the Min properties and uses Integer.MaxValue when the column is NULL.
                campaign_Row("MaxSkillLevel") = .EscalationConfiguration.MinSkillQualification

                campaign_Row("UseEscalationByLanguage") = .EscalationConfiguration.UseEscalationByLanguage
                campaign_Row("MaxLanguageLevel") = .EscalationConfiguration.MinLanguageQualification

                campaign_Row("EscalateSeparatly") = .EscalationConfiguration.EscalateSeparatly
                campaign_Row("EscalateLanguageFirst") = .EscalationConfiguration.EscalateLanguageFirst

                ' Each routing strategy is optional. When it is Nothing, its four columns get
                ' fixed values instead of keeping old ones. Inbound falls back to all zeros here,
                ' whereas GetCampaignStruct supplies 1 for a NULL inbound idle-time weight.
                If (Not .InboundCallStrategy Is Nothing) Then
                    campaign_Row("LongestInboundIdleTimeWeight") = .InboundCallStrategy.LongestIdleTime
                    campaign_Row("TotalInboundCallTimeWeight") = .InboundCallStrategy.TotalHandlingTime
                    campaign_Row("InboundCallCountWeight") = .InboundCallStrategy.TotalNumberHandled
                    campaign_Row("InboundCallRegisterAgentsAsLast") = .InboundCallStrategy.RegisterAgentsAsLast
                Else
                    campaign_Row("LongestInboundIdleTimeWeight") = 0
                    campaign_Row("TotalInboundCallTimeWeight") = 0
                    campaign_Row("InboundCallCountWeight") = 0
                    campaign_Row("InboundCallRegisterAgentsAsLast") = False
                End If

                ' When there is no outbound strategy, the idle-time weight is stored as 1,
                ' matching CreateDefaultCampaignConfiguration. GetCampaignStruct uses 0 for a NULL
                ' value in this column.
                If (Not .OutboundCallStrategy Is Nothing) Then
                    campaign_Row("LongestOutboundIdleTimeWeight") = .OutboundCallStrategy.LongestIdleTime
                    campaign_Row("TotalOutboundCallTimeWeight") = .OutboundCallStrategy.TotalHandlingTime
                    campaign_Row("OutboundCallCountWeight") = .OutboundCallStrategy.TotalNumberHandled
                    campaign_Row("OutboundCallRegisterAgentsAsLast") = .OutboundCallStrategy.RegisterAgentsAsLast
                Else
                    campaign_Row("LongestOutboundIdleTimeWeight") = 1
                    campaign_Row("TotalOutboundCallTimeWeight") = 0
                    campaign_Row("OutboundCallCountWeight") = 0
                    campaign_Row("OutboundCallRegisterAgentsAsLast") = False
                End If

                ' The fax and e-mail strategies fall back to zero weights and False when they are
                ' Nothing.
                If (Not .FaxStrategy Is Nothing) Then
                    campaign_Row("LongestFaxIdleTimeWeight") = .FaxStrategy.LongestIdleTime
                    campaign_Row("FaxCallCountWeight") = .FaxStrategy.TotalNumberHandled
                    campaign_Row("TotalFaxCallTimeWeight") = .FaxStrategy.TotalHandlingTime
                    campaign_Row("FaxRegisterAgentsAsLast") = .FaxStrategy.RegisterAgentsAsLast
                Else
                    campaign_Row("LongestFaxIdleTimeWeight") = 0
                    campaign_Row("FaxCallCountWeight") = 0
                    campaign_Row("TotalFaxCallTimeWeight") = 0
                    campaign_Row("FaxRegisterAgentsAsLast") = False

                End If

                If (Not .EMailStrategy Is Nothing) Then
                    campaign_Row("LongestEMailIdleTimeWeight") = .EMailStrategy.LongestIdleTime
                    campaign_Row("EMailCallCountWeight") = .EMailStrategy.TotalNumberHandled
                    campaign_Row("TotalEMailCallTimeWeight") = .EMailStrategy.TotalHandlingTime
                    campaign_Row("EMailRegisterAgentsAsLast") = .EMailStrategy.RegisterAgentsAsLast
                Else
                    campaign_Row("LongestEMailIdleTimeWeight") = 0
                    campaign_Row("EMailCallCountWeight") = 0
                    campaign_Row("TotalEMailCallTimeWeight") = 0
                    campaign_Row("EMailRegisterAgentsAsLast") = False

                End If

                ' Unlike the strategies, a Nothing composition leaves this column untouched. On an
                ' existing row the previously stored composition survives. On a new row the column
                ' stays NULL, and GetCampaignStruct then supplies Inbound 2 and Outbound 2.
                If (Not .StrategyComposition Is Nothing) Then
                    campaign_Row("StrategyComposition") = ProtoBufSerializer.Serialize(.StrategyComposition)
                End If
                campaign_Row("AgentActivityStrategyComposition") = .AgentActivityStrategyComposition

                campaign_Row("TotalWrapupTimeWeight") = .TotalWrapupTimeWeight
                campaign_Row("TotalActivityTimeWeight") = .TotalActivityTimeWeight

                ' ID is written here, and written again after the first Update on the new-row path
                ' below.
                campaign_Row("ID") = .ID
                campaign_Row("AllowManualRecordings") = .AllowManualRecordings
                campaign_Row("UseRecording") = .AutomaticRecording
                campaign_Row("StoreRecordingInFile") = .StoreRecordingInFile
                ' An empty Name is stored as No Name. GetCampaignStruct's NN fallback applies only
                ' to NULL, which this method never writes to CampaignName.
                If .Name <> "" Then
                    campaign_Row("CampaignName") = .Name
                Else
                    campaign_Row("CampaignName") = "No Name"
                End If
                ' VB compares a Nothing string as equal to "", so a Nothing Description takes the
                ' Else branch and the column gets an empty string instead of a null reference.
                If .Description <> "" Then
                    campaign_Row("Description") = .Description
                Else
                    campaign_Row("Description") = ""
                End If

                ' Only the language name is stored. GetCampaignStruct resolves it back through
                ' GetLanguage, so "-" comes back as a language only if one has exactly that name.
                If .Language IsNot Nothing Then
                    campaign_Row("Language") = .Language.Name
                Else
                    campaign_Row("Language") = "-"
                End If

                ' Non-positive values are replaced before storage. For example, an OverdialFactor
                ' of 0 or -5 is saved as 100, and a MaxLinesAllowed of 0 is saved as 50. These
                ' replacements equal the NULL defaults in GetCampaignStruct.
                If .OverdialFactor > 0 Then
                    campaign_Row("OverdialFactor") = .OverdialFactor
                Else
                    campaign_Row("OverdialFactor") = 100
                End If

                If .LowEfficencyWarning > 0 Then
                    campaign_Row("LowEfficencyWarning") = .LowEfficencyWarning
                Else
                    campaign_Row("LowEfficencyWarning") = 0
                End If
                campaign_Row("UseLowEfficencyWarning") = .UseLowEfficencyWarning

                If .MaxLinesAllowed > 0 Then
                    campaign_Row("MaxLinesAllowed") = .MaxLinesAllowed
                Else
                    campaign_Row("MaxLinesAllowed") = 50
                End If

                ' SwitchToPreview values of 0 or below become -1, so this method never stores 0 or
                ' any other non-positive value except -1.
                If .SwitchToPreview > 0 Then
                    campaign_Row("SwitchToPreview") = .SwitchToPreview
                Else
                    campaign_Row("SwitchToPreview") = -1
                End If

                ' AbandonThreshold follows the same rule, with 3 as the replacement value.
                If .AbandonThreshold > 0 Then
                    campaign_Row("AbandonThreshold") = .AbandonThreshold
                Else
                    campaign_Row("AbandonThreshold") = 3
                End If

                If .NumberToPresent <> "" Then
                    campaign_Row("NumberToPresent") = .NumberToPresent
                Else
                    campaign_Row("NumberToPresent") = ""
                End If

                campaign_Row("ManualOpen") = .ManualOpen
                If (Not .Business_Hours Is Nothing) Then
                    campaign_Row("Business_Hours") = ProtoBufSerializer.Serialize(.Business_Hours)
                End If
                If (Not .Constraint_Hours Is Nothing) Then
                    campaign_Row("Constraint_Hours") = ProtoBufSerializer.Serialize(.Constraint_Hours)
                End If

                ' Compares the stored Mode with the new ConversationType before Mode is
                ' overwritten. A new row still holds DBNull here and counts as a change.
                If IsDBNull(campaign_Row("Mode")) Then
                    modeChange = True
                Else
                    modeChange = (CType(campaign_Row("Mode"), Integer) <> .ConversationType)
                End If
                campaign_Row("Mode") = .ConversationType
                campaign_Row("UseKNownAgent") = .UseKnownAgent
                campaign_Row("UsePinKNownAgent") = .UsePinKnownAgent
                campaign_Row("DropCallOnNoAgent") = .DropCallOnNoAgent
                ' A negative search span or wrap-up time is clamped to 0, e.g. -30 is stored as 0,
                ' while 0 itself is kept.
                If (.KnownAgentSearchTimespan >= 0) Then
                    campaign_Row("KNownAgentSearchTimespan") = .KnownAgentSearchTimespan
                Else
                    campaign_Row("KNownAgentSearchTimespan") = 0
                End If

                If .WrapupTime >= 0 Then
                    campaign_Row("AfterworkTime") = .WrapupTime
                Else
                    campaign_Row("AfterworkTime") = 0
                End If

                campaign_Row("UseAfterwork") = .UseWrapup
                campaign_Row("UseAfterworkTime") = .UseWrapupTime
                ' The contact-source field names below all follow the Description pattern. Because
                ' Nothing equals "" in the comparison, a Nothing name is stored as an empty
                ' string.
                If .DataSource <> "" Then
                    campaign_Row("DataSource") = .DataSource
                Else
                    campaign_Row("DataSource") = ""
                End If
                If .TableName <> "" Then
                    campaign_Row("TableName") = .TableName
                Else
                    campaign_Row("TableName") = ""
                End If
                If .CampaignNameField <> "" Then
                    campaign_Row("CampaignNameField") = .CampaignNameField
                Else
                    campaign_Row("CampaignNameField") = ""
                End If
                If .PrimaryKeyField <> "" Then
                    campaign_Row("PrimaryKeyField") = .PrimaryKeyField
                Else
                    campaign_Row("PrimaryKeyField") = ""
                End If
                If .TitleField <> "" Then
                    campaign_Row("TitleField") = .TitleField
                Else
                    campaign_Row("TitleField") = ""
                End If
                If .FirstNameField <> "" Then
                    campaign_Row("FirstNameField") = .FirstNameField
                Else
                    campaign_Row("FirstNameField") = ""
                End If
                If .SureNameField <> "" Then
                    campaign_Row("SureNameField") = .SureNameField
                Else
                    campaign_Row("SureNameField") = ""
                End If
                If .BirthdayField <> "" Then
                    campaign_Row("BirthdayField") = .BirthdayField
                Else
                    campaign_Row("BirthdayField") = ""
                End If
                If .BirthCityField <> "" Then
                    campaign_Row("BirthCityField") = .BirthCityField
                Else
                    campaign_Row("BirthCityField") = ""
                End If
                If .CompanyField <> "" Then
                    campaign_Row("CompanyField") = .CompanyField
                Else
                    campaign_Row("CompanyField") = ""
                End If
                If .StreetField <> "" Then
                    campaign_Row("StreetField") = .StreetField
                Else
                    campaign_Row("StreetField") = ""
                End If
                If .CityField <> "" Then
                    campaign_Row("CityField") = .CityField
                Else
                    campaign_Row("CityField") = ""
                End If
                If .ZIPField <> "" Then
                    campaign_Row("ZIPField") = .ZIPField
                Else
                    campaign_Row("ZIPField") = ""
                End If
                If .AlternativeNumberToPresentField <> "" Then
                    campaign_Row("AlternativeNumberToPresentField") = .AlternativeNumberToPresentField
                Else
                    campaign_Row("AlternativeNumberToPresentField") = ""
                End If
                If .CountryField <> "" Then
                    campaign_Row("CountryField") = .CountryField
                Else
                    campaign_Row("CountryField") = ""
                End If
                If .PhoneField <> "" Then
                    campaign_Row("PhoneField") = .PhoneField
                Else
                    campaign_Row("PhoneField") = ""
                End If
                If .Phone2Field <> "" Then
                    campaign_Row("Phone2Field") = .Phone2Field
                Else
                    campaign_Row("Phone2Field") = ""
                End If
                If .MobilePhoneField <> "" Then
                    campaign_Row("MobilePhoneField") = .MobilePhoneField
                Else
                    campaign_Row("MobilePhoneField") = ""
                End If
                If .EMailField <> "" Then
                    campaign_Row("EMailField") = .EMailField
                Else
                    campaign_Row("EMailField") = ""
                End If
                If .LastAgentField <> "" Then
                    campaign_Row("LastAgentField") = .LastAgentField
                Else
                    campaign_Row("LastAgentField") = ""
                End If
                If .LastDialTimeField <> "" Then
                    campaign_Row("LastDialTimeField") = .LastDialTimeField
                Else
                    campaign_Row("LastDialTimeField") = ""
                End If
                If .RedialTimeField <> "" Then
                    campaign_Row("RedialTimeField") = .RedialTimeField
                Else
                    campaign_Row("RedialTimeField") = ""
                End If
                If .LastStateField <> "" Then
                    campaign_Row("LastStateField") = .LastStateField
                Else
                    campaign_Row("LastStateField") = ""
                End If
                If .NumberOfContactsField <> "" Then
                    campaign_Row("NumberOfContactsField") = .NumberOfContactsField
                Else
                    campaign_Row("NumberOfContactsField") = ""
                End If
                If .ContactSuccessfulField <> "" Then
                    ' The column is spelled ContactSuccessfullField while the struct member is
                    ' ContactSuccessfulField. GetCampaignStruct reads from the same column
                    ' spelling.
                    campaign_Row("ContactSuccessfullField") = .ContactSuccessfulField
                Else
                    campaign_Row("ContactSuccessfullField") = ""
                End If
                If .InfoBlockField <> "" Then
                    campaign_Row("InfoBlockField") = .InfoBlockField
                Else
                    campaign_Row("InfoBlockField") = ""
                End If

                If .CommentField <> "" Then
                    campaign_Row("CommentField") = .CommentField
                Else
                    campaign_Row("CommentField") = ""
                End If
                ' The redial, alerting and conversation settings below are stored as given, with
                ' none of the range replacement applied above.
                campaign_Row("RedialTimeAtBusy") = .RedialTimeAtBusy
                campaign_Row("RedialTimeAtSecondaryCall") = .RedialTimeAtSecondaryCall
                campaign_Row("RedialTimeAtUnreachable") = .RedialTimeAtUnreachable
                campaign_Row("RedialTimeAtAbandon") = .RedialTimeAtAbandon
                campaign_Row("RedialOccurencesAtBusy") = .RedialOccurencesAtBusy
                campaign_Row("RedialOccurencesAtSecondaryCall") = .RedialOccurencesAtSecondaryCall
                campaign_Row("RedialOccurencesAtUnreachable") = .RedialOccurencesAtUnreachable
                campaign_Row("RedialOccurencesAtAbandon") = .RedialOccurencesAtAbandon
                campaign_Row("AbandonThresholdPercent") = .AbandonThresholdPercent
                campaign_Row("MaxAlertingTime") = .MaxAlertingTime
                campaign_Row("MaxTransferTimeToAgent") = .MaxTransferTimeToAgent
                campaign_Row("MaxConversationTime") = .MaxConversationTime
                campaign_Row("WarnConversationTime") = .WarnConversationTime
                campaign_Row("NumberPrefix") = .NumberPrefix
                campaign_Row("DialOnHoliday") = .DialOnHoliday
                campaign_Row("RedialTimeAtNoAgent") = .RedialTimeAtNoAgent
                campaign_Row("RedialOccurencesAtNoAgent") = .RedialOccurencesAtNoAgent
                campaign_Row("DropCallOnNoAgent") = .DropCallOnNoAgent

            End With

            ' The row joins the table only after every column is set, so an exception while
            ' filling it leaves the table unchanged.
            If AddNew Then
                Campaign_Table.Rows.Add(campaign_Row)
            End If
            ' Sends an INSERT or an UPDATE depending on the row state. With the adapter's default
            ' behaviour, a successful update also marks the row Unchanged.
            Campaign_DataAdapter.Update(Campaign_Table)

            ' Classifications are saved once the row is in the database, under the campaign's ID,
            ' with the caller's localOnly flag.
            CallClassificationAdminTasks.Save_Classifier(campaign.CallClassifications, campaign.ID, False, localOnly)

            ' On the new-row path, ID is written again and a second Update is sent. Then a
            ' Campaign is built from the struct and started. If the ID already has an entry in
            ' AllCampaigns, that entry is halted and replaced.
            If AddNew Then
                campaign_Row("ID") = campaign.ID
                Campaign_DataAdapter.Update(Campaign_Table)
                Dim newCampaign As New Campaign(campaign)
                newCampaign.Start()
                If AllCampaigns.ContainsKey(campaign.ID) Then
                    AllCampaigns(campaign.ID).Halt()
                    AllCampaigns(campaign.ID) = newCampaign
                Else
                    AllCampaigns.TryAdd(campaign.ID, newCampaign)
                End If

            Else
                'make new status for skill
                If AllCampaigns.ContainsKey(campaign.ID) Then
                    ' An existing campaign is updated in place, without a halt or restart. Its
                    ' classifications are reloaded first, after Save_Classifier above has written
                    ' them.
                    Dim oldCampaign As Campaign = AllCampaigns(campaign.ID)
                    oldCampaign.LoadCallClassifications()
                    oldCampaign.Update(campaign)
                Else
                    ' The row exists but the ID is missing from AllCampaigns. The campaign is
                    ' created, started and added as on the new-row path, with nothing to halt.
                    campaign_Row("ID") = campaign.ID
                    Campaign_DataAdapter.Update(Campaign_Table)
                    Dim newCampaign As New Campaign(campaign)
                    newCampaign.Start()
                    AllCampaigns.TryAdd(campaign.ID, newCampaign)
                End If
            End If
            ' AcceptChanges marks every row of the table Unchanged, including any left pending by
            ' an earlier failed Update.
            Campaign_Table.AcceptChanges()

            ' Audio data is written to a file named after the campaign ID, e.g. ID 12 gives
            ' BROADCAST_12.wav under Server\Audio in the common application data folder.
            ' FileMode.Create overwrites an existing file. The folder must already exist, or
            ' FileStream throws and the catch below reports the failure.
            If Not campaign.BroadcastAudio Is Nothing AndAlso Not campaign.BroadcastAudio.AudioData Is Nothing Then
                Dim fs As New IO.FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Audio\" & "BROADCAST_" & campaign.ID & ".wav", IO.FileMode.Create, IO.FileAccess.Write)
                fs.Write(campaign.BroadcastAudio.AudioData, 0, campaign.BroadcastAudio.AudioData.Length)
                fs.Flush()
                fs.Close()
                fs = Nothing

            End If

            ' The connect-wait audio is written the same way, to CONNECTWAIT_ followed by the
            ' campaign ID and .wav.
            If Not campaign.ConnectWaitAudio Is Nothing AndAlso Not campaign.ConnectWaitAudio.AudioData Is Nothing Then
                Dim fs As New IO.FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Server\Audio\" & "CONNECTWAIT_" & campaign.ID & ".wav", IO.FileMode.Create, IO.FileAccess.Write)
                fs.Write(campaign.ConnectWaitAudio.AudioData, 0, campaign.ConnectWaitAudio.AudioData.Length)
                fs.Flush()
                fs.Close()
                fs = Nothing

            End If

            ' A replication message goes out only when a standby peer exists and localOnly is
            ' False. The message carries the whole struct.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As MSG_Save_Campaign = New MSG_Save_Campaign
                msg.Campaign = campaign
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

            ' Clients are notified last, after the database, the live campaign and the audio files
            ' are updated. Broadcast channel licences are then booked again after every save.
            Administration.Response_Campaign_ALL(campaign)
            tryBookBroadcastChannelLicenses()
        Catch ex As Exception
            ' Any failure is reported to administration clients as an SQL failure and traced.
            ' Steps already done, such as the holiday save or the database update, are not undone.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remaps each campaign's MinSkillQualification through mapSkillQualification against the
    ''' removed level, then saves the campaign.
    ''' </summary>
    Public Sub CorrectCampaignSkillQualification(RemovedSkillQualification As Integer, RemovedLanguageQualification As Integer, localOnly As Boolean)
        ' Values are copied into a list first, so the loop works on a fixed set of campaigns while
        ' Save_Campaign may add or replace entries in AllCampaigns.
        Dim Campaigns As List(Of Campaign) = New List(Of Campaign)

        For Each campaign As Campaign In AllCampaigns.Values
            Campaigns.Add(campaign)
        Next


        For Each campaign As Campaign In Campaigns
            campaign.EscalationConfiguration.MinSkillQualification = mapSkillQualification(campaign.EscalationConfiguration.MinSkillQualification, RemovedSkillQualification)
            ' Each campaign is saved with the caller's localOnly flag. When that flag is False,
            ' one removal sends one replication message per campaign.
            Save_Campaign(campaign, localOnly)
        Next

    End Sub

    ''' <summary>
    ''' Same as the skill variant, but remaps MinLanguageQualification through
    ''' mapLanguageQualification before each save.
    ''' </summary>
    Public Sub CorrectCampaignLanguageQualification(RemovedLanguageQualification As Integer, localOnly As Boolean)

        Dim Campaigns As List(Of Campaign) = New List(Of Campaign)

        For Each campaign As Campaign In AllCampaigns.Values
            Campaigns.Add(campaign)
        Next

        For Each campaign As Campaign In Campaigns
            campaign.EscalationConfiguration.MinLanguageQualification = mapLanguageQualification(campaign.EscalationConfiguration.MinLanguageQualification, RemovedLanguageQualification)
            Save_Campaign(campaign, localOnly)
        Next
    End Sub

    ''' <summary>
    ''' Removes the deleted holiday calendar from every campaign that holds it, saves that
    ''' campaign's holiday list and reloads its holidays. Campaigns without that holiday are left
    ''' alone, and no campaign row is rewritten.
    ''' </summary>
    Public Sub correctCampaignHolidays(RemovedHoliday As Struct_HolidayCalendar, localOnly As Boolean)

        Dim Campaigns As List(Of Campaign) = New List(Of Campaign)

        For Each campaign As Campaign In AllCampaigns.Values
            Campaigns.Add(campaign)
        Next


        For Each campaign As Campaign In Campaigns
            ' A campaign whose Holidays is Nothing is skipped.
            If Not campaign.Holidays Is Nothing Then
                If campaign.Holidays.ContainsKey(RemovedHoliday.ID) Then
                    campaign.Holidays.Remove(RemovedHoliday.ID)
                    CampaignHolidayAdminTasks.Save_CampaignHolidays(campaign, localOnly)

                    campaign.ReloadHolidays()
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Saves each struct in turn. Save_Campaign catches its own exceptions, so one failing entry
    ''' does not stop the rest.
    ''' </summary>
    Public Sub Save_CampaignList(ByVal CampaignList As Dictionary(Of Integer, Struct_Campaign), localOnly As Boolean)
        Try
            For Each campaignStr As Struct_Campaign In CampaignList.Values
                Save_Campaign(campaignStr, localOnly)
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a campaign by ID. A live campaign is halted, its classifications are deleted and its
    ''' entry is removed. Then the table row is deleted in the database, the deletion is replicated
    ''' unless localOnly, and the campaign's key is dropped from the indicator evaluators. An ID
    ''' without a live campaign still has its row deleted.
    ''' </summary>
    Public Sub Delete_Campaign(ByVal Campaign As Struct_Campaign, localOnly As Boolean)
        Try
            Dim oldCampaign As Campaign = Nothing

            If AllCampaigns.ContainsKey(Campaign.ID) Then
                oldCampaign = AllCampaigns.Item(Campaign.ID)
                oldCampaign.Halt()
                CallClassificationAdminTasks.Delete_Classifications(oldCampaign.CallClassifications, False)
                Dim dlt As Campaign = Nothing
                AllCampaigns.TryRemove(Campaign.ID, dlt)
            End If

            ' Select returns every row with this ID. Each one is marked Deleted, and Update then
            ' sends the DELETE commands.
            For Each Campaignrow As DataRow In Campaign_Table.Select("ID = " & Campaign.ID)
                Campaignrow.Delete()
            Next
            Campaign_DataAdapter.Update(Campaign_Table)
            Campaign_Table.AcceptChanges()

            If (MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly) Then
                Dim msg As MSG_Delete_Campaign = New MSG_Delete_Campaign
                msg.Campaign = Campaign
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)

            End If

            ' The evaluator source is removed only when a live campaign existed, because its Key
            ' is needed for that.
            If (oldCampaign IsNot Nothing) Then

                IndicatorEvaluatorAdminTasks.CampaignEvaluators.RemoveSource(oldCampaign.Key)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Overload keyed by skill, which matches live campaigns by Name rather than ID. Every campaign
    ''' with that name is halted and loses its classifications. Only the last match is removed from
    ''' AllCampaigns and from the table. No replication message is sent on this path.
    ''' </summary>
    Public Sub Delete_Campaign(ByVal Skill As Struct_Skill)
        Try
            Dim oldCampaign As Campaign = Nothing

            For Each campaign As Campaign In AllCampaigns.Values
                If campaign.Name = Skill.Name Then
                    campaign.Halt()
                    CallClassificationAdminTasks.Delete_Classifications(campaign.CallClassifications, False)
                    oldCampaign = campaign
                End If
            Next

            Dim dltCampaign As Campaign
            dltCampaign = Nothing
            ' Removal and row deletion happen only if the campaign is still in AllCampaigns.
            ' Otherwise dltCampaign stays Nothing, which also skips the evaluator cleanup below.
            If oldCampaign IsNot Nothing Then
                If AllCampaigns.ContainsKey(oldCampaign.ID) Then
                    AllCampaigns.TryRemove(oldCampaign.ID, dltCampaign)
                    For Each Campaignrow As DataRow In Campaign_Table.Select("ID = " & oldCampaign.ID)
                        Campaignrow.Delete()
                    Next
                    Campaign_DataAdapter.Update(Campaign_Table)
                    Campaign_Table.AcceptChanges()
                End If
            End If


            If (dltCampaign IsNot Nothing) Then
                IndicatorEvaluatorAdminTasks.CampaignEvaluators.RemoveSource(dltCampaign.Key)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list sent to clients from the skill dictionary rather than from AllCampaigns.
    ''' Deleted skills are skipped, and live campaigns are returned. A skill with a positive ID but
    ''' no live campaign is read from the table through GetCampaignStruct, which may create and save
    ''' a default row. Returns Nothing if anything throws.
    ''' </summary>
    Public Function Get_Campaign_Dict(Optional ByVal WithAudioStream As Boolean = False) As Dictionary(Of Integer, Struct_Campaign)
        Try
            Dim ReturnList As Dictionary(Of Integer, Struct_Campaign) = New Dictionary(Of Integer, Struct_Campaign)
            Dim skillList As Dictionary(Of Integer, Struct_Skill).ValueCollection = GetSkillDict.Values
            For Each skill As Struct_Skill In skillList
                If skill.Deleted Then Continue For

                If AllCampaigns.ContainsKey(skill.ID) Then
                    Dim campaign As Campaign = AllCampaigns(skill.ID)
                    Dim listed As Struct_Campaign = campaign
                    ' Without audio the list gets a copy whose audio files carry no AudioData; the
                    ' campaign held in AllCampaigns keeps its own. ManualOpen is set first, as
                    ' Update cannot write Campaign's override onto a Struct_Campaign.
                    If WithAudioStream = False Then
                        listed = New Struct_Campaign With {.ManualOpen = campaign.ManualOpen}
                        listed.Update(campaign)
                        If Not listed.BroadcastAudio Is Nothing Then
                            listed.BroadcastAudio = listed.BroadcastAudio.CloneWithoutAudioData
                        End If

                        If Not listed.ConnectWaitAudio Is Nothing Then
                            listed.ConnectWaitAudio = listed.ConnectWaitAudio.CloneWithoutAudioData
                        End If
                    End If

                    ReturnList.Add(campaign.ID, listed)
                Else
                    ' Skill IDs of 0 or below never reach GetCampaignStruct, so no row is created
                    ' for them and they are left out of the result.
                    If skill.ID > 0 Then
                        Dim campaignstruct As Struct_Campaign = GetCampaignStruct(skill.ID)
                        ReturnList.Add(skill.ID, campaignstruct)
                    End If

                End If
            Next
            Return ReturnList
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        ' Reached only after an exception, so callers get Nothing rather than an empty dictionary.
        Return Nothing
    End Function


    ''' <summary>
    ''' Rebuilds a campaign struct from its table row, using defaults for NULL columns. When no row
    ''' has this ID, it fills only Name, Description and ID from the skill dictionary and saves the
    ''' struct with localOnly True. That save creates the row and a started live campaign as a side
    ''' effect. Exceptions are traced, and whatever was filled in so far is returned.
    ''' </summary>
    Private Function GetCampaignStruct(ByVal id As Integer) As Struct_Campaign
        Dim campaignStruct As New Struct_Campaign
        Try
            ' Both lookups run the same Select filter: the first decides which branch runs, the
            ' second fetches the row.
            If Campaign_Table.Select("ID = " & id).Length > 0 Then
                Dim Campaign_Row As DataRow = Campaign_Table.Select("ID = " & id)(0)
                With campaignStruct
                    .DTMFActions = New Dictionary(Of Char, String)
                    ' This loop adds one entry per DTMF code, with an empty string for each NULL
                    ' column.
                    For Each _key As Char In GeneralEnums.DTMF.DTMFCodes
                        If _key = "*"c Then
                            .DTMFActions.Add(_key, If(IsDBNull(Campaign_Row("DTMFAction_asterisk")), String.Empty, Campaign_Row("DTMFAction_asterisk")))
                        ElseIf _key = "#"c Then
                            .DTMFActions.Add(_key, If(IsDBNull(Campaign_Row("DTMFAction_hash")), String.Empty, Campaign_Row("DTMFAction_hash")))
                        Else
                            .DTMFActions.Add(_key, If(IsDBNull(Campaign_Row("DTMFAction_" & _key)), String.Empty, Campaign_Row("DTMFAction_" & _key)))
                        End If
                    Next
                    .FixedActionTarget = If(IsDBNull(Campaign_Row("FixedActionTarget")), String.Empty, Campaign_Row("FixedActionTarget"))

                    ' Enum columns are cast from their stored integer value. A NULL
                    ' MediastreamMode falls back to Mediastream.
                    .MediastreamMode = If(IsDBNull(Campaign_Row("MediastreamMode")), MediastreamMode.Mediastream, CType(Campaign_Row("MediastreamMode"), MediastreamMode))
                    ' Converts the seconds column back to a TimeSpan: 45 gives 00:00:45, and NULL
                    ' gives zero.
                    .ClassificationForceTime = If(IsDBNull(Campaign_Row("ClassificationForceTime")), TimeSpan.Zero, New TimeSpan(0, 0, CInt(Campaign_Row("ClassificationForceTime"))))
                    .Call_UseClassification = If(IsDBNull(Campaign_Row("UseClassification")), False, CBool(Campaign_Row("UseClassification")))
                    .ClassificationMandatory = If(IsDBNull(Campaign_Row("ClassificationMandatory")), False, CBool(Campaign_Row("ClassificationMandatory")))
                    .AnyClassificationPermitted = If(IsDBNull(Campaign_Row("AnyClassificationPermitted")), True, CBool(Campaign_Row("AnyClassificationPermitted")))

                    ' Classifications stay empty here; Load_Campaigns loads them afterwards
                    ' through LoadCallClassifications on the Campaign.
                    .CallClassifications = New Dictionary(Of Integer, Struct_Classifier)

                    ' Stored audio is deserialized back to AudioFile. A NULL column yields
                    ' Nothing, which Save_Campaign's file-writing step skips.
                    If Not IsDBNull(Campaign_Row("BroadcastAudio")) Then .BroadcastAudio = ProtoBufSerializer.Deserialize(Of AudioFile)(CType(Campaign_Row("BroadcastAudio"), Byte())) Else .BroadcastAudio = Nothing
                    If Not IsDBNull(Campaign_Row("ConnectWaitAudio")) Then .ConnectWaitAudio = ProtoBufSerializer.Deserialize(Of AudioFile)(CType(Campaign_Row("ConnectWaitAudio"), Byte())) Else .ConnectWaitAudio = Nothing

                    .PostCallTransfer = If(IsDBNull(Campaign_Row("PostCallTransfer")), "", Campaign_Row("PostCallTransfer"))
                    .MaxCallGenerationRate = If(IsDBNull(Campaign_Row("MaxCallGenerationRate")), 0, CInt(Campaign_Row("MaxCallGenerationRate")))

                    .MaxAllowedCallsPercentage = If(IsDBNull(Campaign_Row("MaxAllowedCallsPercentage")), 0, CInt(Campaign_Row("MaxAllowedCallsPercentage")))

                    ' A NULL column gives an empty list rather than Nothing.
                    .BannedNumbers = If(IsDBNull(Campaign_Row("BannedNumbers")), New System.Collections.Generic.List(Of String), RegExParser.CreateRegularExpressionList(Campaign_Row("BannedNumbers")))

                    ' EscalationConfiguration is written to without being created here, so the new
                    ' Struct_Campaign must already supply one. Otherwise the assignment throws and
                    ' the catch returns the partly filled struct.
                    .EscalationConfiguration.UseEscalationBySkill = If(IsDBNull(Campaign_Row("UseEscalationBySkill")), True, CBool(Campaign_Row("UseEscalationBySkill")))
                    ' A NULL MaxSkillLevel gives Integer.MaxValue. The language level below uses
                    ' the same default.
                    .EscalationConfiguration.MinSkillQualification = If(IsDBNull(Campaign_Row("MaxSkillLevel")), Integer.MaxValue, CInt(Campaign_Row("MaxSkillLevel")))

                    .EscalationConfiguration.UseEscalationByLanguage = If(IsDBNull(Campaign_Row("UseEscalationByLanguage")), False, CBool(Campaign_Row("UseEscalationByLanguage")))
                    .EscalationConfiguration.MinLanguageQualification = If(IsDBNull(Campaign_Row("MaxLanguageLevel")), Integer.MaxValue, CInt(Campaign_Row("MaxLanguageLevel")))

                    .EscalationConfiguration.EscalateSeparatly = If(IsDBNull(Campaign_Row("EscalateSeparatly")), False, CBool(Campaign_Row("EscalateSeparatly")))
                    .EscalationConfiguration.EscalateLanguageFirst = If(IsDBNull(Campaign_Row("EscalateLanguageFirst")), False, CBool(Campaign_Row("EscalateLanguageFirst")))

                    .TotalActivityTimeWeight = If(IsDBNull(Campaign_Row("TotalActivityTimeWeight")), 0, CInt(Campaign_Row("TotalActivityTimeWeight")))
                    .TotalWrapupTimeWeight = If(IsDBNull(Campaign_Row("TotalWrapupTimeWeight")), 0, CInt(Campaign_Row("TotalWrapupTimeWeight")))

                    ' A strategy is created when the new struct has none. The inbound idle-time
                    ' weight defaults to 1 when NULL; the other weights default to 0.
                    If (.InboundCallStrategy Is Nothing) Then
                        .InboundCallStrategy = New Struct_StrategyComposition
                    End If
                    .InboundCallStrategy.LongestIdleTime = If(IsDBNull(Campaign_Row("LongestInboundIdleTimeWeight")), 1, CInt(Campaign_Row("LongestInboundIdleTimeWeight")))
                    .InboundCallStrategy.TotalHandlingTime = If(IsDBNull(Campaign_Row("TotalInboundCallTimeWeight")), 0, CInt(Campaign_Row("TotalInboundCallTimeWeight")))
                    .InboundCallStrategy.TotalNumberHandled = If(IsDBNull(Campaign_Row("InboundCallCountWeight")), 0, CInt(Campaign_Row("InboundCallCountWeight")))
                    .InboundCallStrategy.RegisterAgentsAsLast = If(IsDBNull(Campaign_Row("InboundCallRegisterAgentsAsLast")), False, CBool(Campaign_Row("InboundCallRegisterAgentsAsLast")))

                    If (.OutboundCallStrategy Is Nothing) Then
                        .OutboundCallStrategy = New Struct_StrategyComposition
                    End If

                    .OutboundCallStrategy.LongestIdleTime = If(IsDBNull(Campaign_Row("LongestOutboundIdleTimeWeight")), 0, CInt(Campaign_Row("LongestOutboundIdleTimeWeight")))
                    .OutboundCallStrategy.TotalHandlingTime = If(IsDBNull(Campaign_Row("TotalOutboundCallTimeWeight")), 0, CInt(Campaign_Row("TotalOutboundCallTimeWeight")))
                    .OutboundCallStrategy.TotalNumberHandled = If(IsDBNull(Campaign_Row("OutboundCallCountWeight")), 0, CInt(Campaign_Row("OutboundCallCountWeight")))
                    .OutboundCallStrategy.RegisterAgentsAsLast = If(IsDBNull(Campaign_Row("OutboundCallRegisterAgentsAsLast")), False, CBool(Campaign_Row("OutboundCallRegisterAgentsAsLast")))

                    If (.EMailStrategy Is Nothing) Then
                        .EMailStrategy = New Struct_StrategyComposition
                    End If

                    .EMailStrategy.LongestIdleTime = If(IsDBNull(Campaign_Row("LongestEMailIdleTimeWeight")), 0, CInt(Campaign_Row("LongestEMailIdleTimeWeight")))
                    .EMailStrategy.TotalNumberHandled = If(IsDBNull(Campaign_Row("EMailCallCountWeight")), 0, CInt(Campaign_Row("EMailCallCountWeight")))
                    .EMailStrategy.TotalHandlingTime = If(IsDBNull(Campaign_Row("TotalEMailCallTimeWeight")), 0, CInt(Campaign_Row("TotalEMailCallTimeWeight")))
                    .EMailStrategy.RegisterAgentsAsLast = If(IsDBNull(Campaign_Row("EMailRegisterAgentsAsLast")), False, CBool(Campaign_Row("EMailRegisterAgentsAsLast")))

                    If (.FaxStrategy Is Nothing) Then
                        .FaxStrategy = New Struct_StrategyComposition
                    End If

                    .FaxStrategy.LongestIdleTime = If(IsDBNull(Campaign_Row("LongestFaxIdleTimeWeight")), 0, CInt(Campaign_Row("LongestFaxIdleTimeWeight")))
                    .FaxStrategy.TotalNumberHandled = If(IsDBNull(Campaign_Row("FaxCallCountWeight")), 0, CInt(Campaign_Row("FaxCallCountWeight")))
                    .FaxStrategy.TotalHandlingTime = If(IsDBNull(Campaign_Row("TotalFaxCallTimeWeight")), 0, CInt(Campaign_Row("TotalFaxCallTimeWeight")))
                    .FaxStrategy.RegisterAgentsAsLast = If(IsDBNull(Campaign_Row("faxRegisterAgentsAsLast")), False, CBool(Campaign_Row("FaxRegisterAgentsAsLast")))

                    .AgentActivityStrategyComposition = If(IsDBNull(Campaign_Row("AgentActivityStrategyComposition")), 0, CInt(Campaign_Row("AgentActivityStrategyComposition")))
                    ' A stored composition is a protobuf map from strategy type to value. NULL
                    ' gives the two-entry default Inbound 2, Outbound 2, and traces that the
                    ' default was applied.
                    If Not IsDBNull(Campaign_Row("StrategyComposition")) Then
                        .StrategyComposition = ProtoBufSerializer.Deserialize(Of Dictionary(Of Integer, Integer))(CType(Campaign_Row("StrategyComposition"), Byte()))
                    Else
                        .StrategyComposition = New Dictionary(Of Integer, Integer)
                        .StrategyComposition.Add(StrategyType.Inbound, 2)
                        .StrategyComposition.Add(StrategyType.Outbound, 2)

                        ServerTrace.Info("Set default strategy for Outbound")
                    End If

                    .AutomaticRecording = If(IsDBNull(Campaign_Row("UseRecording")), False, CBool(Campaign_Row("UseRecording")))
                    .AllowManualRecordings = If(IsDBNull(Campaign_Row("AllowManualRecordings")), False, CBool(Campaign_Row("AllowManualRecordings")))
                    .StoreRecordingInFile = If(IsDBNull(Campaign_Row("StoreRecordingInFile")), False, CBool(Campaign_Row("StoreRecordingInFile")))
                    .DropCallOnNoAgent = If(IsDBNull(Campaign_Row("DropCallOnNoAgent")), False, CBool(Campaign_Row("DropCallOnNoAgent")))
                    .RedialOccurencesAtNoAgent = If(IsDBNull(Campaign_Row("RedialOccurencesAtNoAgent")), 0, CInt(Campaign_Row("RedialOccurencesAtNoAgent")))
                    .RedialTimeAtNoAgent = If(IsDBNull(Campaign_Row("RedialTimeAtNoAgent")), 0, CInt(Campaign_Row("RedialTimeAtNoAgent")))
                    .DialOnHoliday = If(IsDBNull(Campaign_Row("DialOnHoliday")), False, CBool(Campaign_Row("DialOnHoliday")))
                    .MaxTransferTimeToAgent = If(IsDBNull(Campaign_Row("MaxTransferTimeToAgent")), 30, CInt(Campaign_Row("MaxTransferTimeToAgent")))
                    .NumberPrefix = If(IsDBNull(Campaign_Row("NumberPrefix")), "", Campaign_Row("NumberPrefix"))

                    .MaxConversationTime = If(IsDBNull(Campaign_Row("MaxConversationTime")), 100000, CInt(Campaign_Row("MaxConversationTime")))
                    .WarnConversationTime = If(IsDBNull(Campaign_Row("WarnConversationTime")), 100000, CInt(Campaign_Row("WarnConversationTime")))
                    .KnownAgentSearchTimespan = If(IsDBNull(Campaign_Row("KNownAgentSearchTimespan")), 0, CInt(Campaign_Row("KNownAgentSearchTimespan")))

                    .ID = If(IsDBNull(Campaign_Row("ID")), 9999, CInt(Campaign_Row("ID")))

                    .Name = If(IsDBNull(Campaign_Row("CampaignName")), "NN", Campaign_Row("CampaignName"))
                    .Description = If(IsDBNull(Campaign_Row("Description")), "", Campaign_Row("Description"))

                    ' Resolved by name among the non-deleted languages. A NULL column looks up the
                    ' literal name language. A name with no match leaves Language as Nothing,
                    ' which Save_Campaign then stores as -.
                    .Language = GetLanguage(If(IsDBNull(Campaign_Row("Language")), "language", Campaign_Row("Language")))

                    ' These columns are assigned without CInt, so VB's implicit conversion from
                    ' the stored object applies. The defaults 100, 0, 50, -1 and 3 match the
                    ' values Save_Campaign writes in place of non-positive input.
                    .OverdialFactor = If(IsDBNull(Campaign_Row("OverdialFactor")), 100, Campaign_Row("OverdialFactor"))
                    .LowEfficencyWarning = If(IsDBNull(Campaign_Row("LowEfficencyWarning")), 0, Campaign_Row("LowEfficencyWarning"))
                    .UseLowEfficencyWarning = If(IsDBNull(Campaign_Row("UseLowEfficencyWarning")), False, CBool(Campaign_Row("UseLowEfficencyWarning")))
                    .MaxLinesAllowed = If(IsDBNull(Campaign_Row("MaxLinesAllowed")), 50, Campaign_Row("MaxLinesAllowed"))
                    .SwitchToPreview = If(IsDBNull(Campaign_Row("SwitchToPreview")), -1, Campaign_Row("SwitchToPreview"))
                    .AbandonThreshold = If(IsDBNull(Campaign_Row("AbandonThreshold")), 3, Campaign_Row("AbandonThreshold"))
                    .ManualOpen = If(IsDBNull(Campaign_Row("ManualOpen")), False, CBool(Campaign_Row("ManualOpen")))
                    ' A NULL Mode defaults to PredictiveDialer.
                    .ConversationType = If(IsDBNull(Campaign_Row("Mode")), VellaTo.ConversationType.PredictiveDialer, CType(Campaign_Row("Mode"), VellaTo.ConversationType))

                    .NumberToPresent = If(IsDBNull(Campaign_Row("NumberToPresent")), "", Campaign_Row("NumberToPresent"))
                    .UseKnownAgent = If(IsDBNull(Campaign_Row("UseKNownAgent")), False, CBool(Campaign_Row("UseKNownAgent")))
                    .UsePinKnownAgent = If(IsDBNull(Campaign_Row("UsePinKNownAgent")), False, CBool(Campaign_Row("UsePinKNownAgent")))

                    .KnownAgentSearchTimespan = If(IsDBNull(Campaign_Row("KNownAgentSearchTimespan")), 0, CInt(Campaign_Row("KNownAgentSearchTimespan")))
                    .WrapupTime = If(IsDBNull(Campaign_Row("AfterworkTime")), 0, CInt(Campaign_Row("AfterworkTime")))
                    .UseWrapup = If(IsDBNull(Campaign_Row("UseAfterwork")), False, CBool(Campaign_Row("UseAfterwork")))
                    .UseWrapupTime = If(IsDBNull(Campaign_Row("UseAfterworkTime")), False, CBool(Campaign_Row("UseAfterworkTime")))

                    .DataSource = If(IsDBNull(Campaign_Row("DataSource")), "", Campaign_Row("DataSource"))
                    .TableName = If(IsDBNull(Campaign_Row("TableName")), "", Campaign_Row("TableName"))
                    .CampaignNameField = If(IsDBNull(Campaign_Row("CampaignNameField")), "", Campaign_Row("CampaignNameField"))
                    .PrimaryKeyField = If(IsDBNull(Campaign_Row("PrimaryKeyField")), "", Campaign_Row("PrimaryKeyField"))
                    .TitleField = If(IsDBNull(Campaign_Row("TitleField")), "", Campaign_Row("TitleField"))
                    .FirstNameField = If(IsDBNull(Campaign_Row("FirstNameField")), "", Campaign_Row("FirstNameField"))
                    .SureNameField = If(IsDBNull(Campaign_Row("SureNameField")), "", Campaign_Row("SureNameField"))
                    .BirthdayField = If(IsDBNull(Campaign_Row("BirthdayField")), "", Campaign_Row("BirthdayField"))
                    .BirthCityField = If(IsDBNull(Campaign_Row("BirthCityField")), "", Campaign_Row("BirthCityField"))
                    .CompanyField = If(IsDBNull(Campaign_Row("CompanyField")), "", Campaign_Row("CompanyField"))
                    .StreetField = If(IsDBNull(Campaign_Row("StreetField")), "", Campaign_Row("StreetField"))
                    .CityField = If(IsDBNull(Campaign_Row("CityField")), "", Campaign_Row("CityField"))
                    .ZIPField = If(IsDBNull(Campaign_Row("ZIPField")), "", Campaign_Row("ZIPField"))
                    .AlternativeNumberToPresentField = If(IsDBNull(Campaign_Row("AlternativeNumberToPresentField")), "", Campaign_Row("AlternativeNumberToPresentField"))
                    .ExternalCampaignName = If(IsDBNull(Campaign_Row("ExternalCampaignName")), "", Campaign_Row("ExternalCampaignName"))
                    ' When NULL, the cache settings default to a size of 1000, a refresh every 10
                    ' minutes and an absolute size. A stored refresh value of 600 gives the same
                    ' 10 minutes.
                    .CacheSize = If(IsDBNull(Campaign_Row("CacheSize")), 1000.0F, Campaign_Row("CacheSize"))
                    .CacheRefreshTimeSpan = If(IsDBNull(Campaign_Row("CacheRefreshTimeSpan")), New TimeSpan(0, 10, 0), New TimeSpan(0, 0, Campaign_Row("CacheRefreshTimeSpan")))
                    .CacheSizeIsAbsoluteValue = If(IsDBNull(Campaign_Row("CacheSizeIsAbsoluteValue")), True, CBool(Campaign_Row("CacheSizeIsAbsoluteValue")))
                    .CloseOnPBXError = If(IsDBNull(Campaign_Row("CloseOnPBXError")), True, CBool(Campaign_Row("CloseOnPBXError")))
                    .ContactDatasourceType = If(IsDBNull(Campaign_Row("ContactDatasourceType")), ContactDatasourceType.ODBC, CType(Campaign_Row("ContactDatasourceType"), ContactDatasourceType))
                    .CountryField = If(IsDBNull(Campaign_Row("CountryField")), "", Campaign_Row("CountryField"))
                    .PhoneField = If(IsDBNull(Campaign_Row("PhoneField")), "", Campaign_Row("PhoneField"))
                    .Phone2Field = If(IsDBNull(Campaign_Row("Phone2Field")), "", Campaign_Row("Phone2Field"))
                    .MobilePhoneField = If(IsDBNull(Campaign_Row("MobilePhoneField")), "", Campaign_Row("MobilePhoneField"))
                    .EMailField = If(IsDBNull(Campaign_Row("EMailField")), "", Campaign_Row("EMailField"))
                    .LastAgentField = If(IsDBNull(Campaign_Row("LastAgentField")), "", Campaign_Row("LastAgentField"))
                    .LastDialTimeField = If(IsDBNull(Campaign_Row("LastDialTimeField")), "", Campaign_Row("LastDialTimeField"))
                    .RedialTimeField = If(IsDBNull(Campaign_Row("RedialTimeField")), "", Campaign_Row("RedialTimeField"))
                    .LastStateField = If(IsDBNull(Campaign_Row("LastStateField")), "", Campaign_Row("LastStateField"))
                    .NumberOfContactsField = If(IsDBNull(Campaign_Row("NumberOfContactsField")), "", Campaign_Row("NumberOfContactsField"))
                    .ContactSuccessfulField = If(IsDBNull(Campaign_Row("ContactSuccessfullField")), "", Campaign_Row("ContactSuccessfullField"))
                    ' Unlike the other field names, a NULL InfoBlockField yields Nothing instead
                    ' of an empty string. Save_Campaign turns Nothing back into an empty string on
                    ' the next save.
                    .InfoBlockField = If(IsDBNull(Campaign_Row("InfoBlockField")), Nothing, Campaign_Row("InfoBlockField"))
                    .CommentField = If(IsDBNull(Campaign_Row("CommentField")), "", Campaign_Row("CommentField"))

                    ' NULL redial settings default to 600 for each time and 10 occurrences, except
                    ' 1 occurrence for abandon. CreateDefaultCampaignConfiguration uses 1
                    ' occurrence for every case.
                    .RedialTimeAtBusy = If(IsDBNull(Campaign_Row("RedialTimeAtBusy")), 600, Campaign_Row("RedialTimeAtBusy"))
                    .RedialTimeAtSecondaryCall = If(IsDBNull(Campaign_Row("RedialTimeAtSecondaryCall")), 600, Campaign_Row("RedialTimeAtSecondaryCall"))
                    .RedialTimeAtUnreachable = If(IsDBNull(Campaign_Row("RedialTimeAtUnreachable")), 600, Campaign_Row("RedialTimeAtUnreachable"))
                    .RedialTimeAtAbandon = If(IsDBNull(Campaign_Row("RedialTimeAtAbandon")), 600, Campaign_Row("RedialTimeAtAbandon"))

                    .RedialOccurencesAtBusy = If(IsDBNull(Campaign_Row("RedialOccurencesAtBusy")), 10, Campaign_Row("RedialOccurencesAtBusy"))
                    .RedialOccurencesAtSecondaryCall = If(IsDBNull(Campaign_Row("RedialOccurencesAtSecondaryCall")), 10, Campaign_Row("RedialOccurencesAtSecondaryCall"))
                    .RedialOccurencesAtUnreachable = If(IsDBNull(Campaign_Row("RedialOccurencesAtUnreachable")), 10, Campaign_Row("RedialOccurencesAtUnreachable"))
                    .RedialOccurencesAtAbandon = If(IsDBNull(Campaign_Row("RedialOccurencesAtAbandon")), 1, Campaign_Row("RedialOccurencesAtAbandon"))

                    .AbandonThresholdPercent = If(IsDBNull(Campaign_Row("AbandonThresholdPercent")), 0, CInt(Campaign_Row("AbandonThresholdPercent")))
                    .MaxAlertingTime = If(IsDBNull(Campaign_Row("MaxAlertingTime")), 60, CInt(Campaign_Row("MaxAlertingTime")))

                    ' Schedules are deserialized from protobuf: business hours as string entries,
                    ' constraints as skill constraint entries. NULL gives Nothing, which
                    ' Load_Campaigns and Save_Campaign both check for.
                    If (IsDBNull(Campaign_Row("Business_Hours"))) Then
                        .Business_Hours = Nothing
                    Else
                        .Business_Hours = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of String))(CType(Campaign_Row("Business_Hours"), Byte()))
                    End If

                    If (IsDBNull(Campaign_Row("Constraint_Hours"))) Then
                        .Constraint_Hours = Nothing
                    Else
                        .Constraint_Hours = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of Struct_SkillConstraints))(CType(Campaign_Row("Constraint_Hours"), Byte()))
                    End If
                End With
            Else
                With campaignStruct
                    ' Dictionary.Item throws KeyNotFoundException for an unknown skill. The catch
                    ' then returns the empty struct without saving anything.
                    .Name = SkillAdminTasks.GetSkillDict.Item(id).Name
                    .Description = SkillAdminTasks.GetSkillDict.Item(id).Description
                    .ID = id
                End With

                ' The save creates the row, with Save_Campaign's replacements for non-positive
                ' values, and starts a live campaign. Inside Load_Campaigns, that campaign is then
                ' halted and replaced by the one built from the returned struct.
                Save_Campaign(campaignStruct, True)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return campaignStruct
    End Function

    ''' <summary>
    ''' Unlike Get_Campaign_Dict, this returns every entry of AllCampaigns, including dummies of
    ''' deleted skills, and never reads the table. Without audio it lists copies in the same way.
    ''' </summary>
    Public Function Get_Campaign_List(Optional ByVal WithAudioStream As Boolean = False) As List(Of Struct_Campaign)
        Try
            Dim ReturnList As New List(Of Struct_Campaign)
            For Each campaign As Campaign In AllCampaigns.Values
                Dim listed As Struct_Campaign = campaign
                If WithAudioStream = False Then
                    listed = New Struct_Campaign With {.ManualOpen = campaign.ManualOpen}
                    listed.Update(campaign)
                    If Not listed.BroadcastAudio Is Nothing Then
                        listed.BroadcastAudio = listed.BroadcastAudio.CloneWithoutAudioData
                    End If

                    If Not listed.ConnectWaitAudio Is Nothing Then
                        listed.ConnectWaitAudio = listed.ConnectWaitAudio.CloneWithoutAudioData
                    End If

                End If
                ReturnList.Add(listed)
            Next
            Return ReturnList
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Linear search over the non-deleted languages. The first name that matches is returned, and
    ''' no match returns Nothing.
    ''' </summary>
    Private Function GetLanguage(ByVal Language As String) As Struct_Language
        Try
            For Each language_Rkey As Struct_Language In LanguageAdminTasks.getLanguageDict.Values
                If language_Rkey.Deleted Then Continue For
                If language_Rkey.Name = Language Then
                    Return language_Rkey
                End If
            Next

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies a new name and description to a campaign under a lock on the table. Both the
    ''' database row and the live campaign are updated. When no row exists, a full default
    ''' configuration is built from the skill and saved locally, which also starts a campaign.
    ''' </summary>
    Public Sub Update_Campaign(ByVal ID As Integer, ByVal Name As String, ByVal Description As String)
        Try
            SyncLock (Campaign_Table)
                If Campaign_Table.Select("ID = " & ID).Length <> 0 Then
                    Dim Campaign_Row As DataRow = Campaign_Table.Select("ID = " & ID)(0)
                    Campaign_Row("Description") = Description
                    Campaign_Row("CampaignName") = Name
                    Campaign_DataAdapter.Update(Campaign_Table)
                    Campaign_Table.AcceptChanges()

                    If AllCampaigns.ContainsKey(ID) Then
                        Dim campaign As Campaign = AllCampaigns(ID)
                        If campaign IsNot Nothing Then
                            campaign.Name = Name
                            campaign.Description = Description
                        End If
                    End If
                Else
                    ' On this path the row takes Name and Description from the skill dictionary
                    ' entry. An unknown ID makes Item throw, and the exception is traced with
                    ' nothing saved.
                    Save_Campaign(CreateDefaultCampaignConfiguration(GetSkillDict.Item(ID)), True)
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds predictive-dialer statistics from stored tracking rows. For each non-deleted skill,
    ''' the rows are loaded and merged on the calling thread. The replay into statistics then runs
    ''' on one background task per skill, so this method returns before the restore is done. A
    ''' failure for one skill is traced and the next skill is tried.
    ''' </summary>
    Public Sub LoadPredictiveDialerStatistics()
        Try
            ServerTrace.Info("Load predictive dialer statistics")
            For Each skill As Struct_Skill In GetSkillDict.Values
                If skill.Deleted Then Continue For
                ' Declared inside the loop body, so each task's lambda captures its own campaign
                ' ID.
                Dim CampaignID As Integer = skill.ID
                Try
                    Dim DialerTrackingList As List(Of DialerTrackingEntry) = GetDialerTrackingData(CampaignID)

                    ' No task starts for a skill without tracking data. That includes failed
                    ' loads, because GetDialerTrackingData returns an empty list in that case.
                    If (DialerTrackingList.Count > 0) Then
                        ' The lambda has its own Try, so a failed restore is traced instead of
                        ' being left as an unobserved task exception.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      RestoreDialerStatistics(DialerTrackingList, CampaignID)
                                                  Catch ex As Exception
                                                      ServerTrace.Error(ex)
                                                  End Try
                                              End Sub)
                    End If
                Catch ex As Exception
                    ServerTrace.Error("Load predictive dialer statistics for CampaignID ", CampaignID, " failed", ex)
                    Continue For
                End Try
            Next
        Catch ex As Exception
            ServerTrace.Error("Load predictive dialer statistics failed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the tracking rows for one campaign and merges consecutive rows with the same call GUID
    ''' and action into one entry. Only the 5000 highest predictive-dialer GUIDs for this skill are
    ''' used. Returns an empty list on error, or when ServerStopped is set by the end of the read.
    ''' </summary>
    Private Function GetDialerTrackingData(CampaignID As Integer) As List(Of DialerTrackingEntry)
        Try
            ServerTrace.Info("Load predictive dialer tracking data for skillid ", CampaignID)
            Dim sw As New Stopwatch
            sw.Start()
            ' A new DataContext is created on each call. CommandTimeout is in seconds, so each
            ' query may run for up to 40 minutes.
            Dim dc As New DataContext(SQLConnectionString) With {.CommandTimeout = 2400}
            Dim DialerTable As Table(Of DialerTrackingEntry) = dc.GetTable(Of DialerTrackingEntry)()

            ' Get last entries
            Dim FilteredDistinctGUIDs = (From r In DialerTable Where r.SkillID = CampaignID And r.ConversationType = "PredictiveDialer" Select r.GUID).Distinct.OrderByDescending(Function(f) f).Take(5000)
            ' The inner query picks the distinct predictive-dialer GUIDs of this skill, sorts them
            ' descending and keeps 5000. LINQ to SQL turns Contains into a subquery, so both parts
            ' run as one statement. Every row of those GUIDs is fetched whatever its SkillID or
            ' type, ordered by GUID, then Action, then start time. The merge loop depends on that
            ' order.
            Dim query = (From r In DialerTable Where FilteredDistinctGUIDs.Contains(r.GUID)).OrderBy(Function(f1) f1.GUID).ThenBy(Function(f2) f2.Action).ThenBy(Function(f3) f3.ConversationStart)
            Dim DialerTrackingList As List(Of DialerTrackingEntry) = New List(Of DialerTrackingEntry)

            ' lastGUID and lastEntry hold the call and the entry being built. The entry goes into
            ' the list when the action or the GUID changes.
            Dim lastGUID As String = String.Empty
            Dim lastEntry As DialerTrackingEntry = Nothing

            For Each Entry As DialerTrackingEntry In query
                ' The And also checks ServerStopped. Once the server stops, every row takes the
                ' Else branch and becomes its own entry, so merging ends.
                If (lastGUID = Entry.GUID) And Not ServerStopped Then
                    If (Not lastEntry Is Nothing) Then
                        ' Same GUID and same action: the later row's Duration replaces the stored
                        ' one instead of adding to it. Rows A(5) then A(8) for one call therefore
                        ' give a merged Duration of 8.
                        If (lastEntry.Action = Entry.Action) Then
                            lastEntry.Duration = Entry.Duration
                        Else
                            ' The action changed within the call. The finished entry is stored as
                            ' a clone, and a new entry starts from this row.
                            If (Not lastEntry Is Nothing) Then
                                DialerTrackingList.Add(lastEntry.Clone)
                                lastEntry = Nothing
                            End If
                            If (lastEntry Is Nothing) Then
                                lastEntry = New DialerTrackingEntry
                            End If

                            With lastEntry
                                ' Adds to the fresh entry's initial Duration, then copies the
                                ' row's other fields.
                                .Duration += Entry.Duration
                                .Action = Entry.Action
                                .GUID = Entry.GUID
                                .AgentID = Entry.AgentID
                                .isConnected = Entry.isConnected
                                .ID = Entry.ID
                                .ConversationType = Entry.ConversationType
                                .PhoneClass = Entry.PhoneClass
                                .SkillID = Entry.SkillID
                                .ConversationStart = Entry.ConversationStart

                            End With
                        End If
                    Else
                        ' Reached when the GUID matches but no entry is open, e.g. a first row
                        ' whose GUID is empty and so equals the initial lastGUID.
                        lastEntry = New DialerTrackingEntry
                        With lastEntry
                            .Duration += Entry.Duration
                            .Action = Entry.Action
                            .GUID = Entry.GUID
                            .AgentID = Entry.AgentID
                            .isConnected = Entry.isConnected
                            .ID = Entry.ID
                            .ConversationType = Entry.ConversationType
                            .PhoneClass = Entry.PhoneClass
                            .SkillID = Entry.SkillID
                            .ConversationStart = Entry.ConversationStart

                        End With
                    End If
                Else
                    ' A new GUID begins: the previous call's open entry is stored and a new entry
                    ' starts from this row.
                    If (Not lastEntry Is Nothing) Then
                        DialerTrackingList.Add(lastEntry.Clone)
                        lastEntry = Nothing
                    End If

                    If (lastEntry Is Nothing) Then
                        lastEntry = New DialerTrackingEntry
                    End If

                    lastGUID = Entry.GUID

                    With lastEntry
                        .Duration += Entry.Duration
                        .Action = Entry.Action
                        .GUID = Entry.GUID
                        .AgentID = Entry.AgentID
                        .isConnected = Entry.isConnected
                        .ID = Entry.ID
                        .ConversationType = Entry.ConversationType
                        .PhoneClass = Entry.PhoneClass
                        .SkillID = Entry.SkillID
                        .ConversationStart = Entry.ConversationStart
                    End With
                End If
            Next

            sw.Stop()
            ' query.Count runs a second SQL statement. The logged number counts rows read, not
            ' merged entries.
            ServerTrace.Info(query.Count, " predictive dialer tracking entries for CampaignID ", CampaignID, " loaded in ", sw.ElapsedMilliseconds, " ms")

            ' If the server stopped during the load, the partial list is discarded and an empty
            ' one is returned.
            If (Not ServerStopped) Then
                Return DialerTrackingList
            End If
        Catch ex As Exception
            ServerTrace.Error("Load predictive dialer statistics for CampaignID ", CampaignID, " failed", ex)
        End Try

        Return New List(Of DialerTrackingEntry)

    End Function

    ''' <summary>
    ''' Groups the merged entries into one statistics object per consecutive run of the same GUID.
    ''' Campaign and phone class come from the run's first entry. Durations are summed by action
    ''' name, and unlisted actions are ignored. For example, Dialing 10 s, Alerting 5 s and
    ''' Connected 60 s give 10 s dial, 5 s alerting and 60 s conversation time.
    ''' </summary>
    Private Function GetDialerCallStatistics(DialerTrackingList As List(Of DialerTrackingEntry)) As List(Of PredictiveDialerCallStatistics)
        Dim CallStatisticsList As List(Of PredictiveDialerCallStatistics) = New List(Of PredictiveDialerCallStatistics)
        Try

            Dim lastID As String = ""
            Dim lastStatistics As PredictiveDialerCallStatistics = Nothing

            For Each Entry As DialerTrackingEntry In DialerTrackingList
                ' Relies on the input being grouped by GUID, as GetDialerTrackingData returns it.
                ' A GUID that reappeared later in the list would start a second object for the
                ' same call.
                If (Entry.GUID <> lastID) Then
                    If (lastStatistics IsNot Nothing) Then
                        CallStatisticsList.Add(lastStatistics)
                    End If
                    lastStatistics = New PredictiveDialerCallStatistics With {
                                            .GUID = Entry.GUID,
                                            .CampaignID = Entry.SkillID,
                                            .PhoneClassID = Entry.PhoneClass
                                            }

                    lastID = Entry.GUID
                End If

                With lastStatistics
                    Select Case Entry.Action
                        ' Agent searching, agent dialing and plain dialing all count as
                        ' customer-line dial time. Agent alerting counts as alerting time.
                        Case "AgentSearching", "AgentDialing", "Dialing"
                            .CustomerLine_DialTime += Entry.DurationTimeSpan
                        Case "Alerting", "AgentAlerting"
                            .CustomerLine_AlertingTime += Entry.DurationTimeSpan
                        Case "CustomerConnected"
                            .CustomerLine_ConversationTime += Entry.DurationTimeSpan
                        ' Connected and OnHold add to customer-line conversation time. They add to
                        ' agent-line time only when the entry's AgentID equals the object's
                        ' AgentID, which this method does not assign.
                        Case "Connected"
                            .CustomerLine_ConversationTime += Entry.DurationTimeSpan
                            If (.AgentID = Entry.AgentID) Then
                                .AgentLine_ConversationTime += Entry.DurationTimeSpan
                            End If
                        Case "OnHold"
                            .CustomerLine_ConversationTime += Entry.DurationTimeSpan
                            If (.AgentID = Entry.AgentID) Then
                                .AgentLine_ConversationTime += Entry.DurationTimeSpan
                            End If
                    End Select

                End With
            Next
            ' The last call is added after the loop, because inside the loop a call is added only
            ' when the next GUID begins.
            If (lastStatistics IsNot Nothing) Then
                CallStatisticsList.Add(lastStatistics)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return CallStatisticsList
    End Function

    ''' <summary>
    ''' Runs on a background task. It converts the tracking list into per-call statistics and
    ''' replays each call into the statistics stores, then traces the event counts of the global,
    ''' phone-class and agent statistics.
    ''' </summary>
    Private Sub RestoreDialerStatistics(DialerTrackingList As List(Of DialerTrackingEntry), CampaignID As Integer)
        Try
            Dim sw As New Stopwatch
            sw.Start()
            ServerTrace.Info("Start restoring dialer histogramms for CampaignID ", CampaignID)
            Dim CallStatisticsList As List(Of PredictiveDialerCallStatistics) = GetDialerCallStatistics(DialerTrackingList)
            ServerTrace.Info("Restoring dialer histogramms for ", CallStatisticsList.Count, " calls with CampaignID ", CampaignID)

            For Each Entry As PredictiveDialerCallStatistics In CallStatisticsList
                ' Not PhoneClassID < 0 lets phone class 0 through. A call with -1 is skipped
                ' entirely, including the agent and global statistics. Replay also stops once
                ' ServerStopped is set.
                If Not ServerStopped AndAlso Not Entry.PhoneClassID < 0 Then
                    RestoreDialerCallStatistics(Entry)
                End If
            Next

            sw.Stop()
            ServerTrace.Info("Dialer histogramms for CampaignID ", CampaignID, " restored in ", sw.ElapsedMilliseconds, " ms")
            ' The event counts are traced only after every call of this campaign has been
            ' replayed.
            GlobalDistributions.TraceEventcount(CampaignID)
            PhoneClassAdminTasks.TraceEventCount(CampaignID)
            AgentAdminTasks.PredictiveDialerStatistics.TraceEventCount(CampaignID)
        Catch ex As Exception
            ServerTrace.Error("Restore predictive dialer statistics for CampaignID ", CampaignID, " failed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Feeds one call into the agent statistics, the global distributions and, when its phone class
    ''' is known, that phone class. An exception in one store skips the later stores, but only for
    ''' this call.
    ''' </summary>
    Private Sub RestoreDialerCallStatistics(CallStatistics As PredictiveDialerCallStatistics)
        Try
            AgentAdminTasks.PredictiveDialerStatistics.Create(CallStatistics)
            GlobalDistributions.CreatePredictiveDialerStatistics(CallStatistics)
            ' A call whose PhoneClassID has no entry in PhoneClasses still reaches the agent and
            ' global statistics above.
            If (PhoneClasses.ContainsKey(CallStatistics.PhoneClassID)) Then
                PhoneClasses(CallStatistics.PhoneClassID).CreatePredictiveDialerStatistics(CallStatistics)
            End If
        Catch ex As Exception
            ServerTrace.Error("Predictive dialer statistics can't be restored", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a full configuration for a skill that has no row yet; Update_Campaign saves it.
    ''' Unlike GetCampaignStruct's fallback, every setting is given explicitly. Examples: an
    ''' outbound idle-time weight of 1, a composition of Inbound 2 and Outbound 2, the first
    ''' language if there is one, and redial times of 600 with one occurrence each.
    ''' </summary>
    Private Function CreateDefaultCampaignConfiguration(ByVal skill As Struct_Skill) As Struct_Campaign
        Dim campaignStruct As New Struct_Campaign
        Try
            With campaignStruct

                .ClassificationForceTime = TimeSpan.Zero
                .Call_UseClassification = False
                .ClassificationMandatory = False
                .AnyClassificationPermitted = True
                .CallClassifications = New Dictionary(Of Integer, Struct_Classifier)

                .BroadcastAudio = Nothing
                .ConnectWaitAudio = Nothing
                .PostCallTransfer = String.Empty

                .MaxCallGenerationRate = 0
                .MaxAllowedCallsPercentage = 0

                .BannedNumbers = New System.Collections.Generic.List(Of String)
                ' A new EscalationConfiguration keeps its own property defaults.
                ' GetCampaignStruct's Integer.MaxValue qualification defaults do not apply here.
                .EscalationConfiguration = New EscalationConfiguration

                .TotalActivityTimeWeight = 0
                .TotalWrapupTimeWeight = 0

                If (.InboundCallStrategy Is Nothing) Then
                    .InboundCallStrategy = New Struct_StrategyComposition
                End If
                .InboundCallStrategy.LongestIdleTime = 0
                .InboundCallStrategy.TotalHandlingTime = 0
                .InboundCallStrategy.TotalNumberHandled = 0

                If (.OutboundCallStrategy Is Nothing) Then
                    .OutboundCallStrategy = New Struct_StrategyComposition
                End If

                .OutboundCallStrategy.LongestIdleTime = 1
                .OutboundCallStrategy.TotalHandlingTime = 0
                .OutboundCallStrategy.TotalNumberHandled = 0

                If (.EMailStrategy Is Nothing) Then
                    .EMailStrategy = New Struct_StrategyComposition
                End If

                .EMailStrategy.LongestIdleTime = 0
                .EMailStrategy.TotalNumberHandled = 0
                .EMailStrategy.TotalHandlingTime = 0

                If (.FaxStrategy Is Nothing) Then
                    .FaxStrategy = New Struct_StrategyComposition
                End If

                .FaxStrategy.LongestIdleTime = 0
                .FaxStrategy.TotalNumberHandled = 0
                .FaxStrategy.TotalHandlingTime = 0
                .AgentActivityStrategyComposition = 0

                .StrategyComposition = New Dictionary(Of Integer, Integer)
                .StrategyComposition.Add(StrategyType.Inbound, 2)
                .StrategyComposition.Add(StrategyType.Outbound, 2)

                .AutomaticRecording = False
                .AllowManualRecordings = False
                .StoreRecordingInFile = False
                .DropCallOnNoAgent = False

                .DialOnHoliday = False
                .MaxTransferTimeToAgent = 30
                .NumberPrefix = String.Empty

                .MaxConversationTime = 0
                .WarnConversationTime = 0
                .KnownAgentSearchTimespan = 0

                .ID = skill.ID

                .Name = skill.Name
                .Description = skill.Description
                ' When the language list is empty, Language stays Nothing and Save_Campaign stores
                ' it as -.
                If Not LanguageAdminTasks.Get_Language_List.Count = 0 Then
                    .Language = LanguageAdminTasks.Get_Language_List.First
                End If

                .OverdialFactor = 100
                .LowEfficencyWarning = 0
                .UseLowEfficencyWarning = False
                .MaxLinesAllowed = 50
                .SwitchToPreview = -1
                .AbandonThreshold = 3
                .ManualOpen = False
                .ConversationType = 2
                .NumberToPresent = String.Empty

                .UseKnownAgent = False
                .UsePinKnownAgent = False

                ' Overwrites the 0 set above with 3600, the number of seconds in one hour.
                .KnownAgentSearchTimespan = CInt(New TimeSpan(1, 0, 0).TotalSeconds)

                .WrapupTime = 0

                .UseWrapup = False
                .UseWrapupTime = False


                .DataSource = String.Empty
                .TableName = String.Empty
                .CampaignNameField = String.Empty
                .PrimaryKeyField = String.Empty
                .TitleField = String.Empty
                .FirstNameField = String.Empty
                .SureNameField = String.Empty
                .BirthdayField = String.Empty
                .BirthCityField = String.Empty
                .CompanyField = String.Empty
                .StreetField = String.Empty
                .CityField = String.Empty
                .ZIPField = String.Empty
                .AlternativeNumberToPresentField = String.Empty
                .CountryField = String.Empty
                .PhoneField = String.Empty
                .Phone2Field = String.Empty
                .MobilePhoneField = String.Empty
                .EMailField = String.Empty
                .LastAgentField = String.Empty
                .LastDialTimeField = String.Empty
                .RedialTimeField = String.Empty
                .LastStateField = String.Empty
                .NumberOfContactsField = String.Empty
                .ContactSuccessfulField = String.Empty
                .InfoBlockField = String.Empty
                .CommentField = String.Empty
                .RedialTimeAtBusy = 600
                .RedialTimeAtSecondaryCall = 600
                .RedialTimeAtUnreachable = 600
                .RedialTimeAtAbandon = 600
                .RedialTimeAtNoAgent = 600

                .RedialOccurencesAtBusy = 1
                .RedialOccurencesAtSecondaryCall = 1
                .RedialOccurencesAtUnreachable = 1
                .RedialOccurencesAtAbandon = 1
                .RedialOccurencesAtNoAgent = 1
                .AbandonThresholdPercent = 0
                .MaxAlertingTime = 30

                .Business_Hours = Nothing
                .Constraint_Hours = Nothing
            End With
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return campaignStruct
    End Function

    ''' <summary>
    ''' True when any campaign of type PredictiveDialer or PredictiveBroadcast is both manually open
    ''' and open by its calendar. Or and And evaluate every operand, so ManualOpen and CalendarOpen
    ''' are read for each campaign. An exception ends the scan and returns False.
    ''' </summary>
    Public Function HasActivePredictiveCampaign() As Boolean
        Try
            For Each campaign As Campaign In AllCampaigns.Values
                If (campaign.ConversationType = VellaTo.ConversationType.PredictiveDialer Or campaign.ConversationType = VellaTo.ConversationType.PredictiveBroadcast) And campaign.ManualOpen And campaign.CalendarOpen Then Return True
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Searches the power-dialer sessions of PredictiveDialer campaigns for the one whose PhoneCall
    ''' is this exact conversation object. Is compares references, so an equal but separate copy
    ''' does not match. Returns Nothing when there is no match or on error.
    ''' </summary>
    Public Function GetPowerDialerSessionFromConversation(Conversation As Struct_Conversation) As PowerDialerSession
        Try
            For Each campaign As Campaign In AllCampaigns.Values
                If (campaign.ConversationType = VellaTo.ConversationType.PredictiveDialer) Then
                    For Each sess As PowerDialerSession In campaign.PowerDialerSessions.Values
                        If (sess.PhoneCall Is Conversation) Then
                            Return sess
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function
End Module
