' Extends the DevExpress scheduler appointment editor so that an appointment carrying a typed
' object in its "DataTag" custom field gets an extra settings tab, and applies a permission level
' to the form. The constructor records the form's top-level non-button controls and hides several
' stock editors. When the form is shown, CreateControlsForData picks a settings control by the
' payload's exact runtime type, and CreateTab moves the recorded controls onto an "Appointment"
' tab beside it. Permission decides which controls are enabled at show time and whether the
' recurrence button is visible. OnOkButton sets a flag that FormClosing reads to write the
' settings control's result back into "DataTag".
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Commands
Imports DevExpress.XtraScheduler.UI
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports wellevex.Client
Imports VellaTo.ControlExtensions

Public Class AppointmentForm : Inherits DevExpress.XtraScheduler.UI.AppointmentForm

    ''' <summary>
    ''' Backing field for Permission, exposed publicly; assigning it directly bypasses the setter,
    ''' so the recurrence button visibility is not refreshed.
    ''' </summary>
    Public _Permission As New VellaTo.Permissions.Permission
    ''' <summary>
    ''' Filled once in the constructor and later reparented by AddControlsToContainer; buttons are
    ''' excluded, so OK, Cancel and Delete stay on the form itself below the tab control.
    ''' </summary>
    Private DefaultControls As New List(Of Control)
    Private API As ClientAPI
    Private _Appointment As Appointment

    ''' <summary>
    ''' Holds the single settings control built for the payload; it stays Nothing when DataTag is
    ''' absent or of an unhandled type, and FormClosing then saves nothing.
    ''' </summary>
    Private Settings As DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' True only between an OK press and the save in FormClosing, so closing through Cancel or the
    ''' window frame never writes DataTag.
    ''' </summary>
    Private OKBtnClicked As Boolean = False


    Public Property Permission As VellaTo.Permissions.Permission
        Get
            Return _Permission
        End Get
        Set(ByVal Value As VellaTo.Permissions.Permission)
            _Permission = Value

            ' Full and Read behave the same here: the recurrence button is shown only when the
            ' appointment already has RecurrenceInfo. None always hides it, and any other value
            ' leaves visibility as it was.
            Me.InvokeIfRequired(Sub()
                                    If Permission = VellaTo.Permissions.Base.Permission.Full Then
                                        If Appointment.RecurrenceInfo Is Nothing Then
                                            btnRecurrence.Visible = False
                                        Else
                                            btnRecurrence.Visible = True
                                        End If
                                    ElseIf Permission = VellaTo.Permissions.Base.Permission.Read Then
                                        If Appointment.RecurrenceInfo Is Nothing Then
                                            btnRecurrence.Visible = False
                                        Else
                                            btnRecurrence.Visible = True
                                        End If
                                    ElseIf Permission = VellaTo.Permissions.Base.Permission.None Then
                                        btnRecurrence.Visible = False
                                    End If
                                End Sub)
        End Set
    End Property
    Public ReadOnly Property Appointment As Appointment
        Get
            Return _Appointment
        End Get
    End Property

    Public Sub New(ByVal SchedulerControl As SchedulerControl, ByVal Appointment As Appointment, ByVal API As ClientAPI)
        ' InitializeComponent runs before LoadDefaultControls so the designer-created children are
        ' already in Me.Controls when they are captured.
        MyBase.New(SchedulerControl, Appointment)
        Me.API = API
        Me.InitializeComponent()
        Me._Appointment = Appointment

        LoadDefaultControls(Me)
        chkReminder.CheckState = CheckState.Unchecked
        chkReminder.Visible = False
        cbReminder.Visible = False
        tbDescription.Visible = False
        lblLocation.Visible = False
        tbLocation.Visible = False
        lblShowTimeAs.Visible = False
        edtShowTimeAs.Visible = False
        Me.panel1.BackColor = System.Drawing.Color.Transparent
        Me.panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        tbSubject.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        panel1.Anchor = AnchorStyles.Top Or AnchorStyles.Left

    End Sub

    ''' <summary>
    ''' Looks only at direct children, not nested ones, and compares exact types, so a control
    ''' derived from SimpleButton is still captured and moved.
    ''' </summary>
    Private Sub LoadDefaultControls(ByVal Control As Control)
        Try
            For Each c As Control In Control.Controls
                If Not c.GetType Is GetType(SimpleButton) Then
                    DefaultControls.Add(c)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first; only the exact WinForms TabControl type keeps its own
    ''' visibility, but its children are still visited and changed.
    ''' </summary>
    Private Sub SetControlsVisibleState(ByVal Control As Control, ByVal Visible As Boolean)
        Try
            For Each c As Control In Control.Controls
                If Not c.GetType Is GetType(TabControl) Then
                    c.Visible = Visible
                End If
                If Not c.Controls Is Nothing Then
                    If c.Controls.Count > 0 Then SetControlsVisibleState(c, Visible)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' XtraTabControl and XtraTabPage stay enabled so tabs can still be switched while their
    ''' contents are disabled; a failure on one control is swallowed so the rest of the walk
    ''' continues.
    ''' </summary>
    Private Sub SetControlsEnabledState(ByVal Control As Control, ByVal Enabled As Boolean)
        Try
            For Each c As Control In Control.Controls
                If Not c.GetType Is GetType(DevExpress.XtraTab.XtraTabControl) And Not c.GetType Is GetType(DevExpress.XtraTab.XtraTabPage) Then
                    Try
                        c.Enabled = Enabled
                    Catch ex As Exception

                    End Try
                End If
                If Not c.Controls Is Nothing Then
                    If c.Controls.Count > 0 Then SetControlsEnabledState(c, Enabled)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub CreateControlsForData()
        Try
            ' Branches compare exact types with Is, so a subclass of any listed type matches
            ' nothing and no settings tab is created. Each branch builds a page named "Settings"
            ' with a localized caption, docks the control and hands the page to CreateTab.
            If Appointment.CustomFields("DataTag") IsNot Nothing Then
                Dim DataType As Type = Appointment.CustomFields("DataTag").GetType()
                If DataType Is GetType(Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("Skills")}
                    Settings = New SkillSettingsControl(Me.API, CType(Appointment.CustomFields("DataTag"), Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)), Me.Permission) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_LanguageQualificationEntry)) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("Languages")}
                    Settings = New LanguageSettingsControl(Me.API, CType(Appointment.CustomFields("DataTag"), Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_LanguageQualificationEntry)), Me.Permission) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(VellaTo.GeneralDefinitions.Struct_SkillConstraints) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("ConstraintConstraintBand")}
                    ' This control and the holiday control below get no Permission argument, so
                    ' their editability is not tied to the form's permission through their
                    ' constructors; only SetControlsEnabledState affects them.
                    Settings = New ConstraintSettingsControl(True, CType(Appointment.CustomFields("DataTag"), VellaTo.GeneralDefinitions.Struct_SkillConstraints)) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(VellaTo.GeneralDefinitions.Struct_AgentProfile) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("AgentProfiles")}
                    Settings = New AgentProfileSettingsControl(CType(Appointment.CustomFields("DataTag"), VellaTo.GeneralDefinitions.Struct_AgentProfile), Me.Permission, Me.API)
                    Settings.Dock = DockStyle.Fill
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(VellaTo.GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("AutomaticReportCreation")}
                    Settings = New CrystalReportRenderingSettings(Me.Permission, CType(Appointment.CustomFields("DataTag"), VellaTo.GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig)) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(VellaTo.GeneralDefinitions.Struct_Report_AutoRenderConfig) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("AutomaticReportCreation")}
                    Settings = New ReportRenderingSettings(Me.Permission, CType(Appointment.CustomFields("DataTag"), VellaTo.GeneralDefinitions.Struct_Report_AutoRenderConfig)) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                ElseIf DataType Is GetType(VellaTo.GeneralDefinitions.Struct_HolidayCalendarSettings) Then

                    Dim SettingsTabPage As New DevExpress.XtraTab.XtraTabPage With {.Name = "Settings", .Text = wellevex.Localization.Localizer.Localize("HolidayCalendar")}
                    Settings = New HolidaySettingsControl(Me.API, CType(Appointment.CustomFields("DataTag"), VellaTo.GeneralDefinitions.Struct_HolidayCalendarSettings)) With {.Dock = DockStyle.Fill}
                    SettingsTabPage.Controls.Add(Settings)
                    CreateTab(SettingsTabPage)

                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#Region "Callbacks"
    Private Sub Handle_OnDataError()
        ' Lets a settings control's data validation block OK; Handle_OnDataOK below re-enables it.
        Me.btnOk.Enabled = False
    End Sub
    Private Sub Handle_OnDataOK()
        Me.btnOk.Enabled = True
    End Sub
#End Region
    ''' <summary>
    ''' In WinForms, adding a control to a new container removes it from its old parent, so this
    ''' moves the captured controls off the form onto the tab page.
    ''' </summary>
    Private Sub AddControlsToContainer(ByVal Container As Control)
        Try
            For Each Control As Control In DefaultControls
                Container.Controls.Add(Control)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a two-page tab control (the moved appointment controls, then the given page) and adds
    ''' it to the form; it is meant to run once per form, since a second call would move the
    ''' controls again.
    ''' </summary>
    Private Sub CreateTab(ByVal TabPage As DevExpress.XtraTab.XtraTabPage)
        Try
            Dim TabControl As New DevExpress.XtraTab.XtraTabControl
            Dim skin As DevExpress.Skins.Skin = DevExpress.Skins.FormSkins.GetSkin(Me.LookAndFeel)
            Dim frameSize As DevExpress.Skins.SkinSize = skin(DevExpress.Skins.FormSkins.SkinFormFrameRight).Size
            ' Width is the client width minus the skin's right frame minimum width, and height
            ' leaves a 60-pixel strip at the bottom; e.g. a 500x400 client area with a 4-pixel
            ' frame gives a 496x340 tab control.
            TabControl.Width = Me.ClientSize.Width - frameSize.MinSize.Width
            TabControl.Top = 0
            TabControl.Left = 0
            TabControl.Height = Me.ClientSize.Height - 60
            TabControl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            With TabControl
                Dim AppointmentTabPage As New DevExpress.XtraTab.XtraTabPage
                AppointmentTabPage.Name = "MCC_Appointment"
                AppointmentTabPage.Text = wellevex.Localization.Localizer.Localize("Appointment")
                AddControlsToContainer(AppointmentTabPage)

                .TabPages.Add(AppointmentTabPage)
                .TabPages.Add(TabPage)
                ' Shrinks the description box by twice the frame width and 50 pixels in height so
                ' it fits inside the tab page; repeated calls would shrink it further.
                tbDescription.SetBounds(tbDescription.Location.X, tbDescription.Location.Y, tbDescription.Size.Width - (frameSize.MinSize.Width * 2), tbDescription.Size.Height - 50)
            End With

            Me.Controls.Add(TabControl)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves only when a settings control exists and OK was pressed: each known type calls
    ''' SaveSettings and writes its result back into DataTag, and any other type clears DataTag.
    ''' </summary>
    Private Sub AppointmentForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.Settings IsNot Nothing Then
                If Me.OKBtnClicked = True Then
                    ' Select Case on a Type compares for equality, so only the exact control types
                    ' created in CreateControlsForData match.
                    Select Case Settings.GetType
                        Case GetType(HolidaySettingsControl)
                            With DirectCast(Me.Settings, HolidaySettingsControl)
                                .SaveSettings()
                                _Appointment.CustomFields("DataTag") = .HolidaySettings
                            End With
                        Case GetType(ConstraintSettingsControl)
                            With DirectCast(Me.Settings, ConstraintSettingsControl)
                                .SaveSettings()
                                _Appointment.CustomFields("DataTag") = .Constraints
                            End With
                        Case GetType(LanguageSettingsControl)
                            With DirectCast(Me.Settings, LanguageSettingsControl)
                                .SaveSettings()
                                _Appointment.CustomFields("DataTag") = .LanguageQualificationEntries
                            End With
                        Case GetType(SkillSettingsControl)
                            With DirectCast(Me.Settings, SkillSettingsControl)
                                .SaveSettings()
                                _Appointment.CustomFields("DataTag") = .SkillQualificationEntries
                            End With
                        Case GetType(AgentProfileSettingsControl)
                            With DirectCast(Me.Settings, AgentProfileSettingsControl)
                                .SaveSettings()
                                _Appointment.CustomFields("DataTag") = .AgentProfile
                            End With
                        Case GetType(CrystalReportRenderingSettings)
                            With DirectCast(Me.Settings, CrystalReportRenderingSettings)
                                .SaveSettings()
                                ' A rejected report configuration cancels the close so the user
                                ' can correct it; because the flag is cleared afterwards, the user
                                ' has to press OK again for another save attempt.
                                If .ConfigurationOK = True Then
                                    _Appointment.CustomFields("DataTag") = .RenderingSettings
                                Else
                                    If OKBtnClicked Then e.Cancel = True
                                End If
                            End With
                        Case GetType(ReportRenderingSettings)
                            With DirectCast(Me.Settings, ReportRenderingSettings)
                                .SaveSettings()
                                If .ConfigurationOK = True Then
                                    _Appointment.CustomFields("DataTag") = .RenderingSettings
                                Else
                                    If OKBtnClicked Then e.Cancel = True
                                End If
                            End With
                        Case Else

                            _Appointment.CustomFields("DataTag") = Nothing
                    End Select
                    Me.OKBtnClicked = False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The flag is set before the base handler runs, so a FormClosing raised from that handling
    ''' already sees it; exceptions from the base are logged and swallowed.
    ''' </summary>
    Protected Overrides Sub OnOkButton()
        OKBtnClicked = True
        Try
            MyBase.OnOkButton()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every repaint, so the label and resource editors end up hidden whenever the form
    ''' paints, whatever made them visible.
    ''' </summary>
    Private Sub AppointmentForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try

            edtLabel.Visible = False
            edtResource.Visible = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub AppointmentForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try

            ' Tabs are built at Shown, where CreateTab reads the form's ClientSize and skin frame
            ' size for its layout.
            CreateControlsForData()

            ' Toggling twice leaves the value unchanged but runs the check edit's change handling
            ' twice, refreshing whatever state depends on the all-day setting.
            chkAllDay.Checked = Not chkAllDay.Checked
            chkAllDay.Checked = Not chkAllDay.Checked
            ' The recursive pass sets every control, including buttons, first; the explicit button
            ' lines then override it. Read and None are identical, and Cancel stays enabled in
            ' every case.
            If Me.Permission = VellaTo.Permissions.Base.Permission.Full Then
                SetControlsEnabledState(Me, True)
                btnDelete.Enabled = True
                btnCancel.Enabled = True
                btnOk.Enabled = True
            ElseIf Me.Permission = VellaTo.Permissions.Base.Permission.Read Then
                SetControlsEnabledState(Me, False)
                btnDelete.Enabled = False
                btnCancel.Enabled = True
                btnOk.Enabled = False
            ElseIf Me.Permission = VellaTo.Permissions.Base.Permission.None Then
                SetControlsEnabledState(Me, False)
                btnDelete.Enabled = False
                btnCancel.Enabled = True
                btnOk.Enabled = False
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Declared WithEvents so RecurrenceForm_FormClosed is attached to whichever form
    ''' CreateAppointmentRecurrenceForm last assigned.
    ''' </summary>
    Private WithEvents RecurrenceForm As XtraForm
    ''' <summary>
    ''' The recurrence form receives an editability flag that is True only for Full permission; if
    ''' construction throws, the error is logged and Nothing is returned.
    ''' </summary>
    Protected Overrides Function CreateAppointmentRecurrenceForm(ByVal patternCopy As Appointment,
        ByVal firstDayOfWeek As FirstDayOfWeek) As Form
        Try
            RecurrenceForm = New myCCControls.MyAppointmentRecurrenceForm(patternCopy,
                firstDayOfWeek, Me.Controller, Me.Permission = VellaTo.Permissions.Base.Permission.Full) ' create a specific form.
            Return RecurrenceForm
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' After the recurrence dialog closes, the panel and all-day box are re-enabled, the label and
    ''' resource editors are hidden again, and the date editors follow the all-day check, e.g.
    ''' checked leaves start and end dates disabled.
    ''' </summary>
    Private Sub RecurrenceForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles RecurrenceForm.FormClosed
        Try
            panel1.Enabled = True
            edtLabel.Visible = False
            edtResource.Visible = False
            chkAllDay.Enabled = True
            edtStartDate.Enabled = Not chkAllDay.Checked
            edtEndDate.Enabled = Not chkAllDay.Checked
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
