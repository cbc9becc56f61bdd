' Moves agent profile settings between this control's editors and the profile object, and limits
' the editors by permission. ReadTag copies each value from _AgentProfile into its editor and
' builds the per-skill qualification matrix table, and SaveAgentProfile reads the same editors
' back into AgentProfile. The generated permission and visibility tabs and the matrix table are
' shared state: ReadTag must fill them before SaveAgentProfile reads their controls and rows.
' ApplyProfile walks the control tree through SetControlState to enable, disable or hide editors
' by the Permission value. The CheckedChanged handlers keep each mandatory editor enabled only
' while its allow-change box is cleared.
Imports System.Threading
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions
Imports OEMSettings.ProjectSpecifics

Partial Public Class AgentProfileSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' This fills the controls from _AgentProfile, or sets fixed defaults when there is none. An
    ''' exception stops the load where it occurs and reaches the caller; the remaining controls keep
    ''' whatever they held before.
    ''' </summary>
    Private Sub ReadTag()
        Try
            If _AgentProfile IsNot Nothing Then
                ' The four builders run only when a profile exists and before any value is copied.
                ' With no profile the generated permission, visibility and skill tabs are not
                ' rebuilt, so SaveAgentProfile later reads whatever controls those tabs already
                ' hold.
                BuildConversationPermissionCheckBoxes()
                BuildStatisticsVisibilityPermissionCheckBoxes()
                BuildConversationVisibilityCheckBoxes()
                CreateSkillVisibilityTableEntries()

                With _AgentProfile
                    AudioSignalingConversationsCB.Checked = .AudioSignalingConversations
                    FindConversationsOfAllAgentsCB.Checked = .FindConversationsOfAllAgents
                    PermitAttachedDataChangeCheckEdit.Checked = .PermitAttachedDataChange
                    PermitLayoutModuleCheckEdit.Checked = .PermitLayoutModule
                    PermitChangeSignallingPOPUPCheckEdit.Checked = .PermitChangeSignallingPOPUp
                    ShowSignallingPOPUPCheckEdit.Checked = .ShowSignallingPOPUP
                    PermitUnqualifiedTransferToAgentCB.Checked = .PermitUnqualifiedTransferToAgent
                    PermitUnqualifiedTransferToQueueCB.Checked = .PermitUnqualifiedTransferToQueue
                    SizeAndMoveLayoutElementsCheckEdit.Checked = .PermitSizeAndMoveLayoutElements

                    ShowClassifierTopMostCheckEdit.Checked = .ShowClassifierTopMost
                    TableAddRemoveColumnsCheckEdit.Checked = .PermitTableAddRemoveColumns
                    TableFilterCheckEdit.Checked = .PermitTableFilters
                    TableGroupingCheckEdit.Checked = .PermitTableGrouping
                    TableMoveColumnsCheckEdit.Checked = .PermitTableMoveColumns
                    TableSortingCheckEdit.Checked = .PermitTableSorting
                    StatisticsChartLayoutCheckEdit.Checked = .PermitStatisticsChartConfiguration

                    AllowChangeAudioSignalingConversationsCB.Checked = .AllowChangeAudioSignalingConversations
                    MandatoryAudioSignalingConversationsCB.Checked = .MandatoryAudioSignalingConversations

                    AllowChangeOutgoingNumberSuppressStateCB.Checked = .AllowChangeOutgoingNumberSuppressState
                    MandatorySuppressNumberStateCB.Checked = .MandatoryOutgoingNumberSuppressState
                    GraphicalUserInterfaceCB.Checked = .PermitGraphicalInterface
                    SearchModuleCB.Checked = .PermitSearchModule
                    AgentScriptingCB.Checked = .PermitAgentScripting
                    ReportExecutionCB.Checked = .PermitReportExecution
                    ReportDesignerCB.Checked = .PermitReportDesigner
                    UseIntegratedSoftphoneCB.Checked = .UseIntegratedSofphone
                    PermitClassifiersCB.Checked = .PermitClassification
                    PermitQualifiedConversationsCB.Checked = .PermitManualConversations
                    IsSupervisorCheckEdit.Checked = .IsSupervisor
                    PermitResetLayoutCheckEdit.Checked = .PermitResetLayout
                    IsEMailSupervisedCB.Checked = .IsEMailSupervised
                    AllowChangeHighlightAndDialImmediatelyCB.Checked = .AllowChangeHighlightAndDialImmediately
                    MandatoryHighlightAndDialImmediatelyCB.Checked = .MandatoryHighlightAndDialImmediately
                    ' These whole configuration objects go to composite editors through their
                    ' properties, and SaveAgentProfile reads them back through the same
                    ' properties.
                    ChannelAvailibility.ChannelAvailabilityConfiguration = .ChannelAvailability
                    HotKeyManagerControl.HotkeyDefinition = .HotKeys
                    WarnOnRichPresenceChangeCB.Checked = .WarnOnRichPresenceState
                    BreakOnScreensaveCB.Checked = .BreakOnScreenSave
                    BreakOnSessionLockCB.Checked = .BreakOnSessionLock
                    AllowCallRecordingCB.Checked = .AllowCallRecording
                    AllowQuickAgentTransferCB.Checked = .AllowQuickAgentTransfer
                    AllowQuickACDTransferCB.Checked = .AllowQuickACDTransfer
                    UsePBXRichPresenceOnActivityCB.Checked = .UsePBXRichPresenceOnActivity
                    UsePBXRichPresenceOnWrapupCB.Checked = .UsePBXRichPresenceOnWrapup
                    StartPageValue.EditValue = .StartPage
                    AllowHotKeyChangesCB.Checked = .AllowHotKeyChange
                    AllowCultureChangeCB.Checked = .AllowCultureChange
                    URLFilter.Filters = .URLFilters
                    MandatoryAutoCallPickCB.Checked = .ForceFeed
                    AllowInternalChatCB.Checked = .AllowInternalChat
                    AllowBrowsingCB.Checked = .AllowWebBrowsing
                    OverrulePauseCB.Checked = .IgnoreActivityConstraints
                    OverruleAfterworkCB.Checked = .IgnoreWrapupConstraints
                    ' ChangeAutoCallPickCB is set after MandatoryAutoCallPickCB. If the value
                    ' changes, its CheckedChanged handler sets the mandatory box's enabled state:
                    ' for example AllowChangeForceFeed True disables MandatoryAutoCallPickCB, and
                    ' False enables it.
                    ChangeAutoCallPickCB.Checked = .AllowChangeForceFeed
                    AllowQuickPickCB.Checked = .AllowQuickPick
                    AllowChangeTrayNotifyCB.Checked = .AllowChangeTrayNotify
                    MandatoryTrayNotifyCB.Checked = .TrayNotifyOn
                    AllowColorschemeChangeCB.Checked = .AllowChangeColorscheme
                    ' CultureFinder clears and refills the culture list and preselects its first
                    ' entry, so it must run before the loop below. That loop then moves the
                    ' selection to the first entry whose Name equals the profile's Culture. If no
                    ' entry matches, for example a culture not in SupportedLanguages, the first
                    ' entry stays selected.
                    CultureFinder()
                    UseAwayCB.Checked = .UseAway
                    UseDoNotDisturbCB.Checked = .UseDoNotDisturb
                    UseForwardDefaultCB.Checked = .UseForwardDefault
                    UseForwardOnBusyCB.Checked = .UseForwardOnBusy
                    UseForwardOnNoAnswerCB.Checked = .UseForwardOnNoAnswer
                    For Each CultureInfoItem As CultureInfoItem In MandatoryCultureList.Properties.Items
                        If CultureInfoItem.Name = .Culture Then
                            MandatoryCultureList.SelectedItem = CultureInfoItem
                            Exit For
                        End If
                    Next
                    ' Qualification Matrix
                    QualifiedContactMatrixTable.Rows.Clear()
                    QualifiedContactMatrixTable.Columns.Clear()
                    QualifiedContactMatrixTable.Clear()
                    ' The column types matter later: SaveAgentProfile casts the SKILL cell back to
                    ' Struct_Skill and assigns the flag cells to Boolean properties.
                    QualifiedContactMatrixTable.Columns.Add("SKILL", GetType(GeneralDefinitions.Struct_Skill))
                    QualifiedContactMatrixTable.Columns("SKILL").Caption = wellevex.Localization.Localizer.Localize("Skill")
                    QualifiedContactMatrixTable.Columns("SKILL").ReadOnly = True
                    QualifiedContactMatrixTable.Columns.Add("PHONECALL", GetType(Boolean))
                    QualifiedContactMatrixTable.Columns("PHONECALL").Caption = wellevex.Localization.Localizer.Localize("PhoneCall")
                    QualifiedContactMatrixTable.Columns.Add("FAX", GetType(Boolean))
                    QualifiedContactMatrixTable.Columns("FAX").Caption = wellevex.Localization.Localizer.Localize("Fax")
                    QualifiedContactMatrixTable.Columns.Add("EMAIL", GetType(Boolean))
                    QualifiedContactMatrixTable.Columns("EMAIL").Caption = wellevex.Localization.Localizer.Localize("EMail")
                    ' One row is added per skill in API.Skills, skipping deleted ones. A skill
                    ' whose ID has no matrix entry gets all three flags False and shows as an
                    ' unticked row. SaveAgentProfile then writes an explicit all-False entry for
                    ' it.
                    For Each EnumSkill As GeneralDefinitions.Struct_Skill In API.Skills.Values
                        If EnumSkill.Deleted Then
                            Continue For
                        End If
                        Dim newRow As DataRow
                        newRow = QualifiedContactMatrixTable.NewRow
                        newRow("SKILL") = EnumSkill
                        newRow("PHONECALL") = If(.QualifiedContactMatrix.ContainsKey(EnumSkill.ID), .QualifiedContactMatrix(EnumSkill.ID).Phonecall, False)
                        newRow("FAX") = If(.QualifiedContactMatrix.ContainsKey(EnumSkill.ID), .QualifiedContactMatrix(EnumSkill.ID).Fax, False)
                        newRow("EMAIL") = If(.QualifiedContactMatrix.ContainsKey(EnumSkill.ID), .QualifiedContactMatrix(EnumSkill.ID).EMail, False)
                        QualifiedContactMatrixTable.Rows.Add(newRow)
                    Next
                    ' AcceptChanges marks the freshly built rows as unchanged, so any
                    ' RowState-based change tracking afterwards sees only the user's edits.
                    QualifiedContactMatrixTable.AcceptChanges()
                    QualifiedContactMatrixGrid.DataSource = QualifiedContactMatrixTable
                End With
            Else
                ' With no profile only a subset of editors gets fixed defaults. The rest keep
                ' their current values, such as the audio signalling, table, layout and
                ' highlight-and-dial boxes and the culture list, and the qualification matrix is
                ' not rebuilt.
                AllowChangeOutgoingNumberSuppressStateCB.Checked = False
                MandatorySuppressNumberStateCB.Checked = False
                IsSupervisorCheckEdit.Checked = False
                AllowQuickPickCB.Checked = True
                AllowBrowsingCB.Checked = True
                GraphicalUserInterfaceCB.Checked = True
                SearchModuleCB.Checked = True
                AgentScriptingCB.Checked = True
                ReportDesignerCB.Checked = True
                ReportExecutionCB.Checked = True
                UseIntegratedSoftphoneCB.Checked = True
                PermitResetLayoutCheckEdit.Checked = False
                IsEMailSupervisedCB.Checked = False
                AllowCallRecordingCB.Checked = False
                UsePBXRichPresenceOnActivityCB.Checked = False
                UsePBXRichPresenceOnWrapupCB.Checked = False
                MandatoryAutoCallPickCB.Checked = False
                AllowInternalChatCB.Checked = True
                OverrulePauseCB.Checked = False
                OverruleAfterworkCB.Checked = False
                ChangeAutoCallPickCB.Checked = True
                AllowChangeTrayNotifyCB.Checked = True
                MandatoryTrayNotifyCB.Checked = False
                AllowColorschemeChangeCB.Checked = True
                MandatoryColorSchemeList.SelectedIndex = 28
                UseAwayCB.Checked = True
                UseDoNotDisturbCB.Checked = True
                UseForwardDefaultCB.Checked = False
                UseForwardOnBusyCB.Checked = False
                UseForwardOnNoAnswerCB.Checked = False
            End If
            Me.FillColorScheme()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds the culture list with one CultureInfoItem per entry in
    ''' ProjectConstants.SupportedLanguages, adds them in a single AddRange and preselects the
    ''' first. An empty language list leaves the combo empty with no selection. Items are added only
    ''' after the whole temporary list is built, so an exception while constructing an item is
    ''' swallowed and leaves the list cleared and empty.
    ''' </summary>
    Private Sub CultureFinder()
        Try
            MandatoryCultureList.Properties.Items.Clear()
            Dim CultureTempList As New List(Of CultureInfoItem)

            For Each SupportedLanguage As String In ProjectConstants.SupportedLanguages
                CultureTempList.Add(New CultureInfoItem(SupportedLanguage))
            Next

            MandatoryCultureList.Properties.Items.AddRange(CultureTempList)
            If CultureTempList.Count > 0 Then
                MandatoryCultureList.SelectedItem = CultureTempList(0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads back every editor ReadTag fills, plus the generated tab controls. Dictionaries fed
    ''' from the tabs are upserted, so keys whose controls are gone keep their old values.
    ''' QualifiedContactMatrix and SkillVisibility are instead rebuilt wholesale from their tables.
    ''' </summary>
    Private Sub SaveAgentProfile()
        ' Settings are written straight into AgentProfile one after another. An exception anywhere
        ' stops the save there and reaches the caller, leaving the profile partly updated with no rollback.
        Try
            With AgentProfile
                ' Conversation Permission Settings
                .AudioSignalingConversations = AudioSignalingConversationsCB.Checked
                ' Each PermissionEdit on the qualification tab updates or adds the entry keyed by
                ' its Skillqualification. If two editors share a key, the later one in control
                ' order wins.
                For Each MXControl As Control In QualificationChangePermissionsTAB.Controls
                    If TypeOf MXControl Is PermissionEdit Then
                        Dim PermissionEdit As PermissionEdit = CType(MXControl, PermissionEdit)
                        If .SkillQualificationChangePermissions.ContainsKey(PermissionEdit.Skillqualification) Then
                            .SkillQualificationChangePermissions(PermissionEdit.Skillqualification) = PermissionEdit.Permission
                        Else
                            .SkillQualificationChangePermissions.Add(PermissionEdit.Skillqualification, PermissionEdit.Permission)
                        End If
                    End If
                Next

                ' A second pass picks the editors whose Name contains "Language" using
                ' case-sensitive String.Contains. If several match, the last in control order sets
                ' LanguageChangePermission. The first pass has already stored these editors in the
                ' dictionary as well.
                For Each MXControl As Control In QualificationChangePermissionsTAB.Controls
                    If TypeOf MXControl Is PermissionEdit Then
                        Dim PermissionEdit As PermissionEdit = CType(MXControl, PermissionEdit)
                        If PermissionEdit.Name.Contains("Language") Then
                            .LanguageChangePermission = PermissionEdit.Permission
                        End If
                    End If
                Next
                ' Statistics Permission Settings
                For Each PermissionControl As Control In StatisticsPermissionTAB.Controls
                    ' Only CheckEdits on the statistics tab are read. Each is keyed by its Tag
                    ' object, so the saved key is whatever that control's Tag holds.
                    If TypeOf PermissionControl Is DevExpress.XtraEditors.CheckEdit Then
                        Dim PermissionEdit As DevExpress.XtraEditors.CheckEdit = CType(PermissionControl, DevExpress.XtraEditors.CheckEdit)
                        If .ConversationStatisticsVisibility.ContainsKey(PermissionEdit.Tag) Then
                            .ConversationStatisticsVisibility(PermissionEdit.Tag) = PermissionEdit.Checked
                        Else
                            .ConversationStatisticsVisibility.Add(PermissionEdit.Tag, PermissionEdit.Checked)
                        End If
                    End If
                Next

                ' Conversation Visibility Settings
                For Each VisibilityControl As Control In ConversationVisibilityTAB.Controls
                    ' The ConversationVisibilityEdit test comes first and the CheckEdit test is an
                    ' ElseIf, so each control is handled by one branch only. Each visibility edit
                    ' writes its Tag key into both the qualified and the private dictionary.
                    If TypeOf VisibilityControl Is ConversationVisibilityEdit Then
                        Dim ConversationVisibilityEdit As ConversationVisibilityEdit = CType(VisibilityControl, ConversationVisibilityEdit)

                        If .QualifiedConversationsVisibility.ContainsKey(ConversationVisibilityEdit.Tag) Then
                            .QualifiedConversationsVisibility(ConversationVisibilityEdit.Tag) = ConversationVisibilityEdit.IsQualified
                        Else
                            .QualifiedConversationsVisibility.Add(ConversationVisibilityEdit.Tag, ConversationVisibilityEdit.IsQualified)
                        End If

                        If .PrivateConversationsVisibility.ContainsKey(ConversationVisibilityEdit.Tag) Then
                            .PrivateConversationsVisibility(ConversationVisibilityEdit.Tag) = ConversationVisibilityEdit.IsPrivate
                        Else
                            .PrivateConversationsVisibility.Add(ConversationVisibilityEdit.Tag, ConversationVisibilityEdit.IsPrivate)
                        End If
                    ElseIf TypeOf VisibilityControl Is DevExpress.XtraEditors.CheckEdit Then
                        Dim CheckEdit As DevExpress.XtraEditors.CheckEdit = CType(VisibilityControl, DevExpress.XtraEditors.CheckEdit)
                        ' Plain CheckEdits on this tab are matched by lower-cased name. The two
                        ' tests are independent: a name containing both "presence" and
                        ' "contactattacheddata" sets both flags, and a CheckEdit matching neither
                        ' is ignored.
                        If CheckEdit.Name.ToLower.Contains("presence") Then
                            .ShowPresenceInformation = CheckEdit.Checked
                        End If
                        If CheckEdit.Name.ToLower.Contains("contactattacheddata") Then
                            .ShowConversationAttachedData = CheckEdit.Checked
                        End If
                    End If
                Next
                .FindConversationsOfAllAgents = FindConversationsOfAllAgentsCB.Checked

                .AllowChangeAudioSignalingConversations = AllowChangeAudioSignalingConversationsCB.Checked
                ' The mandatory value is stored only while changing is not allowed. With
                ' AllowChange True the profile keeps its previous
                ' MandatoryAudioSignalingConversations, whatever the box shows. The force feed,
                ' tray notify, culture and theme settings below follow the same rule. The suppress
                ' number and highlight-and-dial mandatory values are stored unconditionally.
                If Not .AllowChangeAudioSignalingConversations Then
                    .MandatoryAudioSignalingConversations = MandatoryAudioSignalingConversationsCB.Checked
                End If

                .PermitUnqualifiedTransferToAgent = PermitUnqualifiedTransferToAgentCB.Checked
                .PermitUnqualifiedTransferToQueue = PermitUnqualifiedTransferToQueueCB.Checked

                .AllowChangeOutgoingNumberSuppressState = AllowChangeOutgoingNumberSuppressStateCB.Checked
                .MandatoryOutgoingNumberSuppressState = MandatorySuppressNumberStateCB.Checked
                .PermitGraphicalInterface = GraphicalUserInterfaceCB.Checked
                .PermitSearchModule = SearchModuleCB.Checked
                .PermitAgentScripting = AgentScriptingCB.Checked
                .PermitReportExecution = ReportExecutionCB.Checked
                .PermitReportDesigner = ReportDesignerCB.Checked
                .UseIntegratedSofphone = UseIntegratedSoftphoneCB.Checked
                .PermitClassification = PermitClassifiersCB.Checked
                .PermitManualConversations = PermitQualifiedConversationsCB.Checked
                .IsSupervisor = IsSupervisorCheckEdit.Checked
                .PermitResetLayout = PermitResetLayoutCheckEdit.Checked
                .PermitLayoutModule = PermitLayoutModuleCheckEdit.Checked
                .IsEMailSupervised = IsEMailSupervisedCB.Checked
                .AllowChangeHighlightAndDialImmediately = AllowChangeHighlightAndDialImmediatelyCB.Checked
                .MandatoryHighlightAndDialImmediately = MandatoryHighlightAndDialImmediatelyCB.Checked
                .ChannelAvailability = ChannelAvailibility.ChannelAvailabilityConfiguration
                .WarnOnRichPresenceState = WarnOnRichPresenceChangeCB.Checked
                .BreakOnScreenSave = BreakOnScreensaveCB.Checked
                .BreakOnSessionLock = BreakOnSessionLockCB.Checked
                .AllowCallRecording = AllowCallRecordingCB.Checked
                .AllowQuickAgentTransfer = AllowQuickAgentTransferCB.Checked
                .AllowQuickACDTransfer = AllowQuickACDTransferCB.Checked
                .UsePBXRichPresenceOnActivity = UsePBXRichPresenceOnActivityCB.Checked
                .UsePBXRichPresenceOnWrapup = UsePBXRichPresenceOnWrapupCB.Checked
                .StartPage = StartPageValue.EditValue
                .AllowCultureChange = AllowCultureChangeCB.Checked
                ' When culture changes are forbidden, the culture comes from the selected list
                ' item. If nothing is selected, for example because SupportedLanguages was empty,
                ' it comes from the current thread's UI culture. When changes are allowed, Culture
                ' is left as it was.
                If Not .AllowCultureChange Then
                    If MandatoryCultureList.SelectedItem IsNot Nothing Then
                        .Culture = CType(MandatoryCultureList.SelectedItem, CultureInfoItem).Name()
                    Else
                        .Culture = Thread.CurrentThread.CurrentUICulture.Name
                    End If
                End If

                .URLFilters = URLFilter.Filters

                .AllowHotKeyChange = AllowHotKeyChangesCB.Checked
                .HotKeys = HotKeyManagerControl.HotkeyDefinition
                .AllowInternalChat = AllowInternalChatCB.Checked
                .IgnoreActivityConstraints = OverrulePauseCB.Checked
                .IgnoreWrapupConstraints = OverruleAfterworkCB.Checked
                .AllowChangeForceFeed = ChangeAutoCallPickCB.Checked
                If Not .AllowChangeForceFeed Then
                    .ForceFeed = MandatoryAutoCallPickCB.Checked
                End If
                .AllowQuickPick = AllowQuickPickCB.Checked
                .AllowWebBrowsing = AllowBrowsingCB.Checked
                .AllowChangeTrayNotify = AllowChangeTrayNotifyCB.Checked
                If Not .AllowChangeTrayNotify Then
                    .TrayNotifyOn = MandatoryTrayNotifyCB.Checked
                End If
                .AllowChangeColorscheme = AllowColorschemeChangeCB.Checked
                .UseAway = UseAwayCB.Checked
                .UseDoNotDisturb = UseDoNotDisturbCB.Checked
                .UseForwardDefault = UseForwardDefaultCB.Checked
                .UseForwardOnBusy = UseForwardOnBusyCB.Checked
                .UseForwardOnNoAnswer = UseForwardOnNoAnswerCB.Checked
                ' Active View Properties
                .PermitTableAddRemoveColumns = TableAddRemoveColumnsCheckEdit.Checked
                .PermitTableFilters = TableFilterCheckEdit.Checked
                .PermitTableGrouping = TableGroupingCheckEdit.Checked
                .PermitTableMoveColumns = TableMoveColumnsCheckEdit.Checked
                .PermitTableSorting = TableSortingCheckEdit.Checked
                .PermitStatisticsChartConfiguration = StatisticsChartLayoutCheckEdit.Checked
                .PermitSizeAndMoveLayoutElements = SizeAndMoveLayoutElementsCheckEdit.Checked
                ' Qualification Matrix Settings
                .QualifiedContactMatrix = New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)
                For Each QualificationRow As DataRow In QualifiedContactMatrixTable.Rows
                    .QualifiedContactMatrix.Add(CType(QualificationRow("Skill"), Struct_Skill).ID, New Struct_QualifiedContactMatrixEntry With {
                                                .Phonecall = QualificationRow("PhoneCall"),
                                                .Fax = QualificationRow("Fax"),
                                                .EMail = QualificationRow("EMail")
                                                })
                Next
                ' The theme is stored only when changing is not allowed, and an empty selection
                ' falls back to the fixed name Whiteprint.
                If Not .AllowChangeColorscheme Then
                    If MandatoryColorSchemeList.SelectedItem IsNot Nothing Then
                        .Theme = MandatoryColorSchemeList.SelectedItem
                    Else
                        .Theme = "Whiteprint"
                    End If
                End If
                .ShowClassifierTopMost = ShowClassifierTopMostCheckEdit.Checked
                .PermitChangeSignallingPOPUp = PermitChangeSignallingPOPUPCheckEdit.Checked
                .ShowSignallingPOPUP = ShowSignallingPOPUPCheckEdit.Checked
                ' SkillVisibility is cleared and rebuilt from the table. The table is read first,
                ' so CBool on a DBNull visibility cell throws and ends the save before the clear.
                Dim SkillVisibilityEntries As New List(Of KeyValuePair(Of Integer, Boolean))
                For Each VisibilityRow As DataRow In SkillVisibilityTable.Rows
                    SkillVisibilityEntries.Add(New KeyValuePair(Of Integer, Boolean)(CType(VisibilityRow("Skill"), Struct_Skill).ID, CBool(VisibilityRow("Visibility"))))
                Next
                .SkillVisibility.Clear()
                ' A duplicate skill ID in the table makes Add throw here, after Clear.
                ' SkillVisibility then holds only the entries added before the duplicate.
                For Each SkillVisibilityEntry As KeyValuePair(Of Integer, Boolean) In SkillVisibilityEntries
                    .SkillVisibility.Add(SkillVisibilityEntry.Key, SkillVisibilityEntry.Value)
                Next
                .PermitAttachedDataChange = PermitAttachedDataChangeCheckEdit.Checked
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' This recurses through the whole control tree. Containers, forms, scrollbars and types whose
    ''' direct base is XtraUserControl or XtraForm are left unchanged, but their children are still
    ''' visited. Under Base.Permission.None, hiding a container would otherwise hide everything inside it.
    ''' </summary>
    Public Sub SetControlState(Control As Control)
        Try
            ' Exclusions compare the exact type and the direct base type only. A class derived two
            ' levels below XtraUserControl, or derived from GroupControl, is treated as an
            ' ordinary editor. This control's own direct base is XtraUserControl, so
            ' SetControlState(Me) never disables or hides the whole settings page.
            If Not Control.GetType = GetType(DevExpress.XtraTab.XtraTabPage) And Not Control.GetType = GetType(DevExpress.XtraTab.XtraTabControl) And _
                Not Control.GetType = GetType(DevExpress.XtraEditors.GroupControl) And _
                Not Control.GetType = GetType(DevExpress.XtraEditors.XtraForm) And Not Control.GetType = GetType(DevExpress.XtraEditors.HScrollBar) And _
                Not Control.GetType = GetType(DevExpress.XtraEditors.VScrollBar) And Not Control.GetType.BaseType = GetType(DevExpress.XtraEditors.XtraUserControl) And _
                Not Control.GetType.BaseType = GetType(DevExpress.XtraEditors.XtraForm) Then
                ' Permission is one value applied to the whole tree, and a value other than these
                ' three leaves the control untouched.
                Select Case Permission
                    Case Base.Permission.Full
                        Control.Enabled = True
                    Case Base.Permission.Read
                        Control.Enabled = False
                    Case Base.Permission.None
                        Control.Enabled = False
                        Control.Visible = False
                End Select
            End If

            ' A PermissionEdit gets the same treatment by exact type. This applies when the first
            ' test skipped it through its base type, and it changes nothing when both tests apply
            ' because the settings are identical.
            If Control.GetType = GetType(PermissionEdit) Then
                Select Case Permission
                    Case Base.Permission.Full
                        Control.Enabled = True
                    Case Base.Permission.Read
                        Control.Enabled = False
                    Case Base.Permission.None
                        Control.Enabled = False
                        Control.Visible = False
                End Select
            End If
            ' Children are visited even for skipped containers. Each recursive call has its own
            ' Try, so an exception in one child is swallowed there and its siblings are still
            ' processed. An exception in this control's own step skips its children.
            For Each ControlChild As Control In Control.Controls
                SetControlState(ControlChild)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ApplyProfile()
        SetControlState(Me)
        If AssemblyChecker.GetAssemblyVersion() < New VersionNumber(7, 0, 2, 0) Then
            AllowQuickACDTransferCB.Checked = False : AllowQuickACDTransferCB.Visible = False
            AllowQuickAgentTransferCB.Checked = False : AllowQuickAgentTransferCB.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the requested enabled state only under Full permission. Under Read the control is
    ''' disabled, and under None it is disabled and hidden, whatever State says. A Nothing control
    ''' is ignored and exceptions are swallowed.
    ''' </summary>
    Private Sub EnableControl(Control As Control, State As Boolean)
        Try
            If Control IsNot Nothing Then
                Select Case Permission
                    Case Base.Permission.Full
                        Control.Enabled = State
                    Case Base.Permission.Read
                        Control.Enabled = False
                    Case Base.Permission.None
                        Control.Enabled = False
                        Control.Visible = False
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each allow-change box enables its mandatory editors only while it is cleared. This matches
    ''' SaveAgentProfile, which stores the mandatory value only in that case. Unlike EnableControl,
    ''' these handlers set Enabled without consulting Permission.
    ''' </summary>
    Private Sub AllowColorschemeChangeCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowColorschemeChangeCB.CheckedChanged
        ColorSchemeLBL.Enabled = Not AllowColorschemeChangeCB.Checked
        MandatoryColorSchemeList.Enabled = Not AllowColorschemeChangeCB.Checked
    End Sub

    ''' <summary>
    ''' Checking the box disables the mandatory tray notify box, and clearing it enables the box
    ''' again. SaveAgentProfile reads TrayNotifyOn only when changes are not allowed.
    ''' </summary>
    Private Sub AllowChangeTrayNotifyCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowChangeTrayNotifyCB.CheckedChanged
        MandatoryTrayNotifyCB.Enabled = Not AllowChangeTrayNotifyCB.Checked
    End Sub

    ''' <summary>
    ''' The mandatory auto call pick box is enabled only while ChangeAutoCallPickCB is cleared.
    ''' SaveAgentProfile writes ForceFeed only in that state.
    ''' </summary>
    Private Sub ChangeAutoCallPickCB_CheckedChanged(sender As Object, e As EventArgs) Handles ChangeAutoCallPickCB.CheckedChanged
        MandatoryAutoCallPickCB.Enabled = Not ChangeAutoCallPickCB.Checked
    End Sub
End Class
