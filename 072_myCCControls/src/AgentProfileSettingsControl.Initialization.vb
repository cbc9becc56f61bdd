' Builds and fills an agent-profile settings editor made of tab pages, grids and controls
' generated at run time. Both constructors set word wrap on every tab header, dock the filter
' control on the browser pages tab, and run Init. Init prepares the skill visibility grid, the UI
' and the colour schemes. Each "allow change" checkbox disables its matching mandatory control
' while checked, and the VisibleChanged handler re-applies those states and rebuilds the skill
' rows. The Build methods clear a tab page and stack one editor per enum value, reading initial
' states from AgentProfile.
Imports System.Data
Imports System.Linq
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTab
Imports wellevex.Client
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.ControlExtensions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions

Partial Public Class AgentProfileSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public HasChanges As Boolean = False
    Public CancelClicked As Boolean = False

    ''' <summary>
    ''' Backing store for the profile being edited; the builders and the skill table read its
    ''' dictionaries through AgentProfile.
    ''' </summary>
    Private _AgentProfile As New Struct_AgentProfile
    Private _Permission As New Permission
    ''' <summary>
    ''' Its Filters are the patterns the start page field is validated against, so it is created
    ''' before either constructor runs.
    ''' </summary>
    Private URLFilter As New BannedNumbersControl

    Private QualifiedContactMatrixTable As New DataTable
    ''' <summary>
    ''' Two columns, Skill and Visibility, bound to SkillVisibilityGridControl; the columns are
    ''' created once and the rows are rebuilt whenever the control becomes visible.
    ''' </summary>
    Private SkillVisibilityTable As New DataTable

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Wraps the tab caption in the normal, active, hot-tracked and page-client appearances, so
        ' long captions stay readable in every state.
        For Each TAB As XtraTabPage In TabControl.TabPages
            TAB.Appearance.Header.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.HeaderActive.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.HeaderHotTracked.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.PageClient.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Next
        ' The default constructor starts with read-only permission and no profile, then runs Init.
        Permission = New Permission With {.Permission = VellaTo.Permissions.Base.Permission.Read}
        AgentProfile = Nothing
        BrowserPagesTAB.Controls.Add(URLFilter)
        URLFilter.Dock = DockStyle.Fill

        Init()
    End Sub

    ''' <summary>
    ''' Unlike the default constructor, this one runs Init before Permission and AgentProfile are
    ''' assigned, so Init sees their values from before these assignments.
    ''' </summary>
    Public Sub New(ByVal AgentProfile As Struct_AgentProfile, Permissions As Permission, ByVal API As ClientAPI)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        For Each TAB As XtraTabPage In TabControl.TabPages
            TAB.Appearance.Header.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.HeaderActive.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.HeaderHotTracked.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            TAB.Appearance.PageClient.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Next
        BrowserPagesTAB.Controls.Add(URLFilter)
        URLFilter.Dock = DockStyle.Fill
        ' API is stored before Init; CreateSkillVisibilityTableEntries later enumerates
        ' API.Skills.
        Me.API = API
        Init()
        Permission = Permissions
        Me.AgentProfile = AgentProfile
    End Sub

    ''' <summary>
    ''' Any exception from the setup steps is caught and dropped without tracing, so a failing step
    ''' silently skips the steps after it.
    ''' </summary>
    Private Sub Init()
        Try
            InitSkillVisibilityTable()
            SetUI()
            FillColorScheme()
            Text = "LanguageGroupsCalendar"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for saving; all the work is done in SaveAgentProfile.
    ''' </summary>
    Public Sub SaveSettings()
        SaveAgentProfile()
    End Sub

    Private Sub MandatoryColorSchemeList_SelectedValueChanged(sender As Object, e As EventArgs) Handles MandatoryColorSchemeList.SelectedValueChanged
        ' Applies the chosen scheme name as this control's skin at once, converting the selected
        ' item with CStr.
        LookAndFeel.SetSkinStyle(CStr(MandatoryColorSchemeList.SelectedItem))
    End Sub

    Private Sub AllowCultureChangeCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowCultureChangeCB.CheckedChanged
        Try
            ' While agents may change the culture, the mandatory culture label and list are
            ' disabled; unchecking enables them again.
            CultureLBL.Enabled = Not AllowCultureChangeCB.Checked
            MandatoryCultureList.Enabled = Not AllowCultureChangeCB.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StartPageValue_EditValueChanged(sender As Object, e As EventArgs) Handles StartPageValue.EditValueChanged
        ' With an empty Filters list the loop never runs, so the field keeps whatever back colour
        ' and error text it had before. Example: with filters A and B and text matching only B,
        ' the A pass marks the error and the B pass clears it and exits.
        Try
            ' The start page text is matched against each pattern from the filter list on the
            ' browser pages tab. The first match clears the error; matching none colors the field and
            ' sets the error text.
            For Each f In URLFilter.Filters
                If Not RegExParser.RegExpressionMatches(StartPageValue.Text, f) Then
                    StartPageValue.BackColor = Color.Coral
                    StartPageValue.ErrorIconAlignment = ErrorIconAlignment.TopRight
                    StartPageValue.ErrorText = "URLNotInAllowedFilters"
                Else
                    StartPageValue.ResetBackColor()
                    StartPageValue.ErrorText = ""
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BuildConversationPermissionCheckBoxes()
        ' The whole body is passed to InvokeIfRequired, as in the other Build methods and the
        ' skill table rebuild.
        Me.InvokeIfRequired(Sub()
            Try
                ' Clearing first keeps repeated calls from stacking editors, and makes the row
                ' positions below start from an empty page.
                QualificationChangePermissionsTAB.Controls.Clear()
                For Each T As GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(GeneralEnums.SkillQualificationType))
                    If T = GeneralEnums.SkillQualificationType.Undefined Then Continue For
                    ' Row y is 15 plus 20 per control already on the page. Undefined is skipped
                    ' before anything is added, so no gap appears: the first editor sits at 15,
                    ' the second at 35, the third at 55.
                    Dim CB As New PermissionEdit(T) With {.Location = New Point(0, (15 + QualificationChangePermissionsTAB.Controls.Count * 20)), .Height = 20, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = QualificationChangePermissionsTAB.ClientSize.Width}
                    ' Types with no entry in the profile keep the PermissionEdit's default
                    ' permission.
                    If AgentProfile.SkillQualificationChangePermissions.ContainsKey(T) Then
                        CB.Permission = AgentProfile.SkillQualificationChangePermissions(T)
                    End If
                    QualificationChangePermissionsTAB.Controls.Add(CB)
                Next
                ' The Language row follows directly below the last skill-type row and takes its
                ' value from LanguageChangePermission.
                Dim LanguageP As New PermissionEdit With {.Permission = AgentProfile.LanguageChangePermission, .Name = "Language", .Text = Localizer.Localize("Language"), .Location = New Point(0, (15 + QualificationChangePermissionsTAB.Controls.Count * 20)), .Height = 20, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = QualificationChangePermissionsTAB.ClientSize.Width}
                QualificationChangePermissionsTAB.Controls.Add(LanguageP)

                ' The N, R and F column headers sit at y 0, above the first row at 15. They are
                ' added last, so Controls.Count counted only editor rows while positions were
                ' being computed.
                Dim N As New LabelControl With {.LineOrientation = LabelLineOrientation.Vertical, .Text = "N", .Location = New Point(7, 0), .Height = 20, .Width = 19}
                QualificationChangePermissionsTAB.Controls.Add(N)
                Dim R As New LabelControl With {.LineOrientation = LabelLineOrientation.Vertical, .Text = "R", .Location = New Point(24, 0), .Height = 20, .Width = 19}
                QualificationChangePermissionsTAB.Controls.Add(R)
                Dim F As New LabelControl With {.LineOrientation = LabelLineOrientation.Vertical, .Text = "F", .Location = New Point(41, 0), .Height = 20, .Width = 19}
                QualificationChangePermissionsTAB.Controls.Add(F)

            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Private Sub BuildStatisticsVisibilityPermissionCheckBoxes()
        Me.InvokeIfRequired(Sub()
            Try
                StatisticsPermissionTAB.Controls.Clear()

                ' No SeriesType value is skipped here. Each box carries its series type in Tag,
                ' and its caption combines the localized type with "Statistics".
                For Each T As SeriesType In [Enum].GetValues(GetType(SeriesType))
                    Dim CB As New CheckEdit With {.Location = New Point(0, (15 + StatisticsPermissionTAB.Controls.Count * 20)), .Height = 20, .Tag = T, .Text = String.Format("{0} {1}", Localizer.Localize(T), Localizer.Localize("Statistics")), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = StatisticsPermissionTAB.ClientSize.Width}

                    ' A series type missing from ConversationStatisticsVisibility leaves its box
                    ' unchecked.
                    If AgentProfile.ConversationStatisticsVisibility.ContainsKey(T) Then
                        CB.Checked = AgentProfile.ConversationStatisticsVisibility(T)
                    End If
                    StatisticsPermissionTAB.Controls.Add(CB)
                Next
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Private Sub BuildConversationVisibilityCheckBoxes()
        Me.InvokeIfRequired(Sub()
            Try
                ConversationVisibilityTAB.Controls.Clear()
                For Each T As GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(GeneralEnums.SkillQualificationType))
                    If T = GeneralEnums.SkillQualificationType.Undefined Then Continue For
                    Dim CB As New ConversationVisibilityEdit With {.Tag = T, .Text = Localizer.Localize(T), .Location = New Point(0, (15 + ConversationVisibilityTAB.Controls.Count * 20)), .Height = 20, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = ConversationVisibilityTAB.ClientSize.Width}
                    ' The private option exists only for Connected, Held and Waiting. Every other
                    ' type is forced to not private, and the option is marked impossible.
                    Select Case T
                        Case GeneralEnums.SkillQualificationType.Connected, GeneralEnums.SkillQualificationType.Held, GeneralEnums.SkillQualificationType.Waiting
                            ' For the three private-capable types, a missing key leaves IsPrivate
                            ' at the control's default.
                            If AgentProfile.PrivateConversationsVisibility.ContainsKey(T) Then CB.IsPrivate = AgentProfile.PrivateConversationsVisibility(T)
                        Case Else
                            CB.IsPrivate = False
                            CB.IsPrivatePossible = False
                    End Select

                    ' IsQualified is taken from the profile for any type that has an entry,
                    ' whether or not it can be private.
                    If AgentProfile.QualifiedConversationsVisibility.ContainsKey(T) Then CB.IsQualified = AgentProfile.QualifiedConversationsVisibility(T)

                    ConversationVisibilityTAB.Controls.Add(CB)
                Next
                ' Presence and ContactAttachedData are named so they can be found by Name. They
                ' stack below the conversation rows using the same 15 plus 20 per control rule.
                Dim Presence As New CheckEdit With {.Name = "Presence", .Text = Localizer.Localize("ShowPresence"), .Location = New Point(0, (15 + ConversationVisibilityTAB.Controls.Count * 20)), .Height = 20, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = ConversationVisibilityTAB.ClientSize.Width}
                Presence.Checked = AgentProfile.ShowPresenceInformation
                ConversationVisibilityTAB.Controls.Add(Presence)

                Dim ContactAttachedData As New CheckEdit With {.Name = "ContactAttachedData", .Text = Localizer.Localize("ShowContactAttachedData"), .Location = New Point(0, (15 + ConversationVisibilityTAB.Controls.Count * 20)), .Height = 20, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, .Width = ConversationVisibilityTAB.ClientSize.Width}
                ContactAttachedData.Checked = AgentProfile.ShowConversationAttachedData
                ConversationVisibilityTAB.Controls.Add(ContactAttachedData)

                ' The Q and P headers are added after every row, for the same reason as the N, R
                ' and F labels.
                Dim Q As New LabelControl With {.LineOrientation = LabelLineOrientation.Vertical, .Text = "Q", .Location = New Point(7, 0), .Height = 20, .Width = 19}
                ConversationVisibilityTAB.Controls.Add(Q)
                Dim P As New LabelControl With {.LineOrientation = LabelLineOrientation.Vertical, .Text = "P", .Location = New Point(24, 0), .Height = 20, .Width = 19}
                ConversationVisibilityTAB.Controls.Add(P)

            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Private Sub AllowChangeOutgoingNumberSuppressStateCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowChangeOutgoingNumberSuppressStateCB.CheckedChanged
        Try
            ' Follows the same pattern as the other "allow change" handlers: the mandatory control
            ' is enabled only while agents may not change the setting.
            MandatorySuppressNumberStateCB.Enabled = Not AllowChangeOutgoingNumberSuppressStateCB.Checked
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub AllowChangeAudioSignalingConversationsCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowChangeAudioSignalingConversationsCB.CheckedChanged
        Try
            MandatoryAudioSignalingConversationsCB.Enabled = Not AllowChangeAudioSignalingConversationsCB.Checked
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub AllowChangeHighlightAndDialImmediatelyCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllowChangeHighlightAndDialImmediatelyCB.CheckedChanged
        Try
            MandatoryHighlightAndDialImmediatelyCB.Enabled = Not AllowChangeHighlightAndDialImmediatelyCB.Checked
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the display text of Struct_Skill cells in the qualified contact matrix for the
    ''' localized skill name; other cell values are drawn unchanged.
    ''' </summary>
    Private Sub QualifiedContactMatrix_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles QualifiedContactMatrixView.CustomDrawCell
        Try
            If TypeOf (e.CellValue) Is Struct_Skill Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, Struct_Skill))
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub PermitChangeSignallingPOPCB_CheckedChanged(sender As Object, e As EventArgs) Handles PermitChangeSignallingPOPUPCheckEdit.CheckedChanged
        Try
            ShowSignallingPOPUPCheckEdit.Enabled = Not PermitChangeSignallingPOPUPCheckEdit.Checked
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub AgentProfileSettingsControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Each time the control is shown, the enabled states are worked out again from the current
        ' checkbox values, and the skill rows are rebuilt from API.Skills.
        If Visible Then
            ShowSignallingPOPUPCheckEdit.Enabled = Not PermitChangeSignallingPOPUPCheckEdit.Checked
            ColorSchemeLBL.Enabled = Not AllowColorschemeChangeCB.Checked
            MandatoryColorSchemeList.Enabled = Not AllowColorschemeChangeCB.Checked
            CultureLBL.Enabled = Not AllowCultureChangeCB.Checked
            MandatoryCultureList.Enabled = Not AllowCultureChangeCB.Checked
            CreateSkillVisibilityTableEntries()
        End If
    End Sub

    ''' <summary>
    ''' Columns are added, not replaced, so this must run only once per instance; adding "Skill" a
    ''' second time throws a DuplicateNameException, which is then traced.
    ''' </summary>
    Private Sub InitSkillVisibilityTable()
        Try
            SkillVisibilityTable.Clear()
            With SkillVisibilityTable.Columns
                .Add("Skill", GetType(Struct_Skill))
                .Add("Visibility", GetType(Boolean))
            End With
            SkillVisibilityGridControl.DataSource = SkillVisibilityTable
            ' Column 0 shows the skill through a read-only text editor, so only the Boolean
            ' Visibility column stays editable. This relies on the view having a column at index 0
            ' once DataSource is set.
            CType(SkillVisibilityGridView.Columns(0), GridColumn).ColumnEdit = New RepositoryItemTextEdit()
            CType(SkillVisibilityGridView.Columns(0), GridColumn).ColumnEdit.ReadOnly = True
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only skills that are neither private nor deleted. Visibility is looked up by skill ID
    ''' in the profile's SkillVisibility, and a skill with no entry defaults to False.
    ''' </summary>
    Private Sub CreateSkillVisibilityTableEntries()
        Me.InvokeIfRequired(Sub()
            Try
                ' Only the rows are cleared; the columns from InitSkillVisibilityTable stay in
                ' place.
                SkillVisibilityTable.Rows.Clear()
                For Each SKL In API.Skills.Values
                    If Not SKL.IsPrivate And Not SKL.Deleted Then
                        Dim NewR As DataRow = SkillVisibilityTable.NewRow
                        NewR("Skill") = SKL
                        ' Example: for a skill with ID 7 and an entry (7, True), the row shows
                        ' True. If several entries share a key, the first one found wins.
                        If AgentProfile.SkillVisibility.Any(Function(SKV) SKV.Key = SKL.ID) Then
                            NewR("Visibility") = AgentProfile.SkillVisibility.Where(Function(SKV) SKV.Key = SKL.ID).FirstOrDefault.Value
                        Else
                            NewR("Visibility") = False
                        End If
                        SkillVisibilityTable.Rows.Add(NewR)
                    End If
                Next
                ' Marks every freshly built row as unchanged, so any edit made in the grid
                ' afterwards is the only pending change in the table.
                SkillVisibilityTable.AcceptChanges()
                SkillVisibilityGridView.RefreshData()
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
        End Sub)
    End Sub
End Class
