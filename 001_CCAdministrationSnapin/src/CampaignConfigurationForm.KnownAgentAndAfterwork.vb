' Builds the campaign configuration dialog, tracks whether the user has edited it, and limits its
' controls to the logged-in administrator's permissions for the current campaign. The constructor
' stores the admin API and sets up the designer controls. It then makes tab headers word-wrap,
' passes culture and API to both calendars, and fills the DTMF action grid. Edits set HasChanges
' through TextChanger and the individual CheckedChanged/TextChanged handlers. Save and Cancel both
' set CancelClicked and close the form, and the calling form reads both flags afterwards.
' Known-agent and wrap-up visibility is recomputed on the UI thread through wrapper methods, and
' _ApplyProfile sets control states for each permission element of CampaignConfiguration.ID.
Option Strict On  'Do not change


Imports AdminAPI
Imports CCAdministrationShared
Imports wellevex.Localization

Imports myCCReport
Imports VellaTo
Imports DevExpress.XtraBars
Imports myCCControls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.UI
Imports RuleManagement
Imports System.IO.Compression
Imports DevExpress.XtraScheduler
Imports ClientAPI


Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Properties"
    ''' <summary>
    ''' Have any changes been made to this form. Used by the calling form to receive information about changes
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HasChanges As Boolean = False

    ''' <summary>
    ''' Has the context been canceled. Used by the calling form to receive information if the user canceled the getDetails form
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CancelClicked As Boolean = False



    ''' <summary>
    ''' Holds 27 names: "DataSource" and "TableName" first, then 25 contact field names ending in
    ''' "Field". The spellings, including SureNameField, are kept as they stand.
    ''' </summary>
    Private MyFields() As String = New String() {"DataSource", "TableName", "PrimaryKeyField", "CampaignNameField", "TitleField", "FirstNameField", "SureNameField", "BirthdayField", "BirthCityField", "CompanyField", "StreetField", "CityField", "ZIPField", "CountryField", "PhoneField", "Phone2Field", "MobilePhoneField", "EMailField", "LastAgentField", "LastDialTimeField", "RedialTimeField", "LastStateField", "NumberOfContactsField", "ContactSuccessfulField", "InfoBlockField", "CommentField", "AlternativeNumberToPresentField"}
#End Region

#Region "Form Management"


    Private ODBCSourcesReceived As Boolean = False

#End Region

    ''' <summary>
    ''' The whole constructor runs inside one Try block, so an exception at any step skips every
    ''' later step. The error is only logged, and the form is still created in a partly initialised
    ''' state.
    ''' </summary>
    Sub New(ByVal server As wellevex.AdminAPI)

        Try
            ' The API is stored before anything else so that the calendar assignments and the
            ' permission checks in later handlers can use it.
            AdminAPI = server

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' DirectCast requires every entry in TabPages to be an XtraTabPage; any other control
            ' type throws here and ends the constructor early.
            For Each PageControl As Control In ConfigurationTABs.TabPages
                Dim page As DevExpress.XtraTab.XtraTabPage = DirectCast(PageControl, DevExpress.XtraTab.XtraTabPage)
                ' Word wrap is set for the normal, active and hot-tracked header states and for
                ' the page client, so long localised captions wrap in every state.
                page.Appearance.Header.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.HeaderActive.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.HeaderHotTracked.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.PageClient.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Next

            CreateTable()

            ' Both calendars get the same culture and API reference, so they format dates alike
            ' and query the same server.
            ConstraintCalendar.Culture = GeneralFunctions.CurrentCulture
            ConstraintCalendar.API = AdminAPI

            OpenHourCalendar.Culture = GeneralFunctions.CurrentCulture
            OpenHourCalendar.API = AdminAPI

            PopulateDTMFActionsTable()

            ' The enum values themselves are added as items, not their names as strings, so a
            ' selected item can be cast straight back to MediastreamMode.
            MediastreamModeCB.Properties.Items.AddRange(CType([Enum].GetValues(GetType(VellaTo.GeneralEnums.MediastreamMode)), System.Collections.ICollection))

            ' The embedded navigator is switched off and hidden, because rows come only from the
            ' fixed DTMF code list and must not be added or deleted by the user.
            DTMFGrid.UseEmbeddedNavigator = False
            DTMFGrid.EmbeddedNavigator.Visible = False
            ' Ascending order means classification entries are shown alphabetically, whatever
            ' order they are added in.
            ClassificationListBoxControl.SortOrder = System.Windows.Forms.SortOrder.Ascending

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a two-column table with one row per DTMF code and binds it to the grid, so users only
    ''' fill in an action for each fixed code.
    ''' </summary>
    Private Sub PopulateDTMFActionsTable()
        Try
            ' Code is unique, so a repeated character in DTMFCodes would throw on Rows.Add; the
            ' error is logged and the table is left partly filled and not bound to the grid.
            DTMFActionsTable.Columns.Add("Code", GetType(Char))
            DTMFActionsTable.Columns("Code").Unique = True
            DTMFActionsTable.Columns("Code").ReadOnly = True
            DTMFActionsTable.Columns("Code").Caption = Localizer.Localize("DTMFCode")

            ' Action stays DBNull for every row until the user or the loading code fills it in.
            DTMFActionsTable.Columns.Add("Action", GetType(String))
            DTMFActionsTable.Columns("Action").Caption = Localizer.Localize("DTMFAction")

            For Each Code As Char In GeneralEnums.DTMF.DTMFCodes
                Dim row As DataRow = DTMFActionsTable.NewRow()
                ' The code is written while the row is still detached; a read-only column only
                ' rejects changes after the row has been added to the table.
                row("Code") = Code
                DTMFActionsTable.Rows.Add(row)
            Next

            ' Binding must happen before the view's columns are touched, since the "Code" and
            ' "Action" grid columns are generated from the table's columns.
            DTMFGrid.DataSource = DTMFActionsTable

            ' Locking the Code column at the view level as well means focus and editing only ever
            ' land on Action.
            DTMFGridView.Columns("Code").OptionsColumn.AllowEdit = False
            DTMFGridView.Columns("Code").OptionsColumn.AllowFocus = False
            DTMFGridView.Columns("Code").OptionsColumn.ReadOnly = True

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first and attaches TextChanger to every descendant, but not to
    ''' the control passed in. Calling it twice on the same tree attaches the handler twice;
    ''' TextChanger only sets state, so running it twice per edit gives the same result.
    ''' </summary>
    Private Sub SetChangeHandler(ByVal Control As Control)
        Try
            For Each OneControl As Control In Control.Controls
                AddHandler OneControl.TextChanged, AddressOf TextChanger
                ' Recurses only into containers that have children, so leaf controls end the walk.
                If OneControl.Controls.Count > 0 Then
                    SetChangeHandler(OneControl)
                End If
            Next
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the form as changed and enables Save only when the best campaign permission is Full.
    ''' With Read, an edit still sets HasChanges but Save is disabled. There is no Try block here,
    ''' so an exception propagates to whatever raised TextChanged.
    ''' </summary>
    Private Sub TextChanger(ByVal sender As Object, ByVal e As EventArgs)
        HasChanges = True
        ' Without an API object, the Save button's current state is left unchanged.
        If AdminAPI IsNot Nothing Then
            BTNSave.Enabled = AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(CampaignConfiguration.ID) = Permissions.Base.Permission.Full
        End If

    End Sub

    ''' <summary>
    ''' SaveConfig runs first. If it throws, HasChanges and CancelClicked keep their values, the
    ''' form stays open, and the error is only logged.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSave.Click

        Try
            SaveConfig()
            HasChanges = False
            ' CancelClicked is set to True on the save path as well, so after either button the
            ' caller sees it as True; only HasChanges being False tells the two apart.
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' HasChanges is left as it is, so the caller can see CancelClicked True together with
    ''' HasChanges True when edits were discarded.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancel.Click
        CancelClicked = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Recomputes known-agent visibility every time the group box repaints, so the controls follow
    ''' the checkbox and permissions without an explicit refresh call.
    ''' </summary>
    Private Sub KnownAgentE_Paint(ByVal sender As Object, ByVal e As EventArgs) Handles KnownAgentGroupBox.Paint
        Try
            KnownAgentUpdate()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs _KnownAgentUpdate on the form's UI thread. The inner Try logs errors raised inside the
    ''' delegate, and the outer Try logs errors from the marshalling call itself.
    ''' </summary>
    Private Sub KnownAgentUpdate()
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        _KnownAgentUpdate()
                                    Catch ex As Exception
                                        SharedFunctions.AdminTrace.Error(ex)
                                    End Try
                                End Sub)


        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the known-agent checkbox is ticked, the search-time label, the time span editor and the
    ''' PIN checkbox are shown only if the KnownAgent permission for this campaign is Full. For
    ''' example, ticked with Read permission leaves all three hidden, and unticked hides them
    ''' whatever the permission.
    ''' </summary>
    Private Sub _KnownAgentUpdate()
        Try
            If UseKnownAgentCB.Checked Then
                SearchTimeLabel.Visible = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission = Permissions.Base.Permission.Full
                AgentSearchTimeSpan.Visible = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission = Permissions.Base.Permission.Full
                UsePinKnownAgentCB.Visible = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission = Permissions.Base.Permission.Full
            Else
                SearchTimeLabel.Visible = False
                AgentSearchTimeSpan.Visible = False
                UsePinKnownAgentCB.Visible = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Visibility is refreshed before HasChanges is set, so the dependent controls appear or
    ''' disappear as soon as the box is toggled.
    ''' </summary>
    Private Sub UseKnownAgentCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UseKnownAgentCB.CheckedChanged

        Try
            KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Toggling the PIN option triggers the same refresh, although visibility depends only on
    ''' UseKnownAgentCB and the permission.
    ''' </summary>
    Private Sub UsePinKnownAgentCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UsePinKnownAgentCB.CheckedChanged
        Try
            KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same UI-thread wrapper as KnownAgentUpdate, here running _AfterworkUpdate, with logging both
    ''' inside the delegate and around the invoke.
    ''' </summary>
    Private Sub AfterworkUpdate()
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        _AfterworkUpdate()
                                    Catch ex As Exception
                                        SharedFunctions.AdminTrace.Error(ex)
                                    End Try
                                End Sub)


        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first radio option shows the wrap-up time editor and its label, and only with Full
    ''' Wrapup permission. Any other index hides both, including -1 when nothing is selected.
    ''' </summary>
    Private Sub _AfterworkUpdate()
        Try
            If AfterworkRadioGroup.SelectedIndex = 0 Then
                WrapupTimeValue.Visible = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission = Permissions.Base.Permission.Full
                WrapupTimeLabel.Visible = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission = Permissions.Base.Permission.Full
            Else
                WrapupTimeValue.Visible = False
                WrapupTimeLabel.Visible = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite the name, this handles TextChanged, so every keystroke in the span editor marks the
    ''' form as changed.
    ''' </summary>
    Private Sub AgentSearchTimeSpan_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AgentSearchTimeSpan.TextChanged
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Applies the administrator's campaign permissions to the controls. With no campaign
    ''' permission set, the best campaign permission is used for the whole form. Otherwise each
    ''' setting group is set from its own permission element. Afterwards, four pairs of redial
    ''' controls are forced to Read whatever branch ran.
    ''' </summary>
    Private Sub _ApplyProfile()
        Try

            ' The known-agent group is visible only for inbound call campaigns; for other
            ' conversation types it is hidden whatever the permissions.
            KnownAgentGroupBox.Visible = (CampaignConfiguration.ConversationType = ConversationType.InboundCall)
            'set the permissions according to the profile

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Campaign_PermissionSet.Count = 0 Then
                'This administrator has no profile set. He can only Access, or full Access if it is the Supervisor
                If AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(CampaignConfiguration.ID) = Permissions.Base.Permission.Full Then
                    ' With Full best permission, only the calendars get an explicit permission
                    ' object; the other controls keep their current state.
                    ConstraintCalendar.Permissions = New Permissions.Permission() With {.Permission = Permissions.Base.Permission.Full}
                    OpenHourCalendar.Permissions = New Permissions.Permission() With {.Permission = Permissions.Base.Permission.Full}
                ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(CampaignConfiguration.ID) = Permissions.Base.Permission.Read Then
                    ' With Read, the whole form is set to Read first. The calendars are then
                    ' switched back to Full at control level and given Read through their own
                    ' Permissions property, so their read-only behaviour is left to the calendars
                    ' themselves.
                    SetControlState(Me, Permissions.Base.Permission.Read)

                    SetControlState(OpenHourCalendar, Permissions.Base.Permission.Full)
                    OpenHourCalendar.Permissions = New Permissions.Permission() With {.Permission = Permissions.Base.Permission.Read}

                    SetControlState(ConstraintCalendar, Permissions.Base.Permission.Full)
                    ConstraintCalendar.Permissions = New Permissions.Permission() With {.Permission = Permissions.Base.Permission.Read}

                    ' Cancel is re-enabled after the form-wide Read call so the dialog can still
                    ' be closed. Best permissions other than Full or Read change nothing in this
                    ' branch.
                    BTNCancel.Enabled = True

                End If
            Else

                ' Each group of related label and editor controls takes its state from one
                ' permission element for this campaign ID.
                With AdminAPI.LoggedinAdministrator

                    SetControlState(DialerModeLBL, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.DialMode, CampaignConfiguration.ID).Permission)
                    SetControlState(DialerModeCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.DialMode, CampaignConfiguration.ID).Permission)

                    SetControlState(AfterworkRadioGroup, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission)
                    SetControlState(WrapupTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission)
                    SetControlState(WrapupTimeValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission)

                    SetControlState(UseKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)
                    SetControlState(UsePinKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)
                    SetControlState(AgentSearchTimeSpan, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)
                    SetControlState(SearchTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)

                    SetControlState(LanguageLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(LanguageCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationComboBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)

                    SetControlState(MinSkillQualificationLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinSkillQualificationComboBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)

                    SetControlState(EscalateByLanguageCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateBySkillCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateLanguageFirstCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateSeperatlyCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)

                    ' DistributionStrategy is set from CallDistributionScheme here and again near
                    ' the end of this block from the DistributionStrategy element. The later call
                    ' is the last one applied.
                    SetControlState(DistributionStrategy, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallDistributionScheme, CampaignConfiguration.ID).Permission)

                    SetControlState(NumberToPresentLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                    SetControlState(NumberToPresentValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                    SetControlState(NumberPrefixLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                    SetControlState(NumberPrefixValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)

                    SetControlState(PerformanceParametersGB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                    SetControlState(DropCallOnNoAgentCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.AbandonedCallsHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(PreviewCampaignLB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.AbandonedCallsHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(PreviewCampaignLBL, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.AbandonedCallsHandling, CampaignConfiguration.ID).Permission)

                    SetControlState(MaxConversationTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxConversationTimeValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)

                    SetControlState(MaxAlertingTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallSignalingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxAlertingTimeValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallSignalingTime, CampaignConfiguration.ID).Permission)

                    SetControlState(WarnConversationTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(WarnConversationTimeValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)

                    SetControlState(MaxTransferTimeLabel, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.TransferTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxTransferTimeValue, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.TransferTime, CampaignConfiguration.ID).Permission)

                    ' LanguageCheckBox is set a second time from the same Language element, with
                    ' the same value as above.
                    SetControlState(LanguageCheckBox, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)

                    SetControlState(RedialTimeConfig, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.RedialSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(RedialTimeOccurence, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.RedialSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(RedialOccurencesAtBusyEB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.RedialSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(RedialOccurencesAtBusyLBL, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.RedialSettings, CampaignConfiguration.ID).Permission)

                    ' Read makes the calendar control Full and any other value makes it NONE. In
                    ' both cases the calendar's own Permissions property then receives the full
                    ' permission object for BusinessHours.
                    If .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.BusinessHours, CampaignConfiguration.ID) = Permissions.Base.Permission.Read Then
                        SetControlState(OpenHourCalendar, Permissions.Base.Permission.Full)
                    Else
                        SetControlState(OpenHourCalendar, Permissions.Base.Permission.NONE)
                    End If
                    OpenHourCalendar.Permissions = .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.BusinessHours, CampaignConfiguration.ID)


                    ' ConstraintHours follows the same pattern as the business-hours calendar
                    ' above.
                    If .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.ConstraintHours, CampaignConfiguration.ID) = Permissions.Base.Permission.Read Then
                        SetControlState(ConstraintCalendar, Permissions.Base.Permission.Full)
                    Else
                        SetControlState(ConstraintCalendar, Permissions.Base.Permission.NONE)
                    End If
                    ConstraintCalendar.Permissions = .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.ConstraintHours, CampaignConfiguration.ID)

                    SetControlState(DragDrop_HolidayList, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Holidays, CampaignConfiguration.ID).Permission)
                    SetControlState(DialOnHolidaysRG, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.Holidays, CampaignConfiguration.ID).Permission)
                    ' Whole tabs and group containers are passed as single controls here, so one
                    ' permission element governs everything inside them.
                    SetControlState(ContactsTAB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.ContactData, CampaignConfiguration.ID).Permission)

                    SetControlState(CallRecordingCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallRecordingBaseSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(ManualRecordingCB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.CallRecordingBaseSettings, CampaignConfiguration.ID).Permission)


                    SetControlState(BannedContactsTAB, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.BannedNumbers, CampaignConfiguration.ID).Permission)
                    SetControlState(PostCallE, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(AudioE, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.BroadcastAudioFiles, CampaignConfiguration.ID).Permission)
                    SetControlState(DistributionStrategy, .PermissionProfile.Permission(Permissions.Base.Campaign_PermissionElement.DistributionStrategy, CampaignConfiguration.ID).Permission)
                End With
            End If

            ' These redial counters are forced to Read after both branches have run, so they stay
            ' read-only even for an administrator with Full permission.
            SetControlState(RedialOccurencesAtAbandonEB, Permissions.Base.Permission.Read)
            SetControlState(RedialOccurencesAtAbandonLBL, Permissions.Base.Permission.Read)

            SetControlState(RedialOccurencesAtNoAgentEB, Permissions.Base.Permission.Read)
            SetControlState(RedialOccurencesAtNoAgentLBL, Permissions.Base.Permission.Read)

            SetControlState(RedialOccurencesAtSecondaryCallEB, Permissions.Base.Permission.Read)
            SetControlState(RedialOccurencesAtSecondaryCallLBL, Permissions.Base.Permission.Read)

            SetControlState(RedialOccurencesAtUnreachableEB, Permissions.Base.Permission.Read)
            SetControlState(RedialOccurencesAtUnreachableLBL, Permissions.Base.Permission.Read)


        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


End Class
