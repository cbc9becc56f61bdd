' Edits one holiday calendar in a dialog that has a name box and a schedule control holding
' all-day appointments. IsNew and Holiday, both read in Shown, decide whether the controls start
' empty with a fresh local-time-zone schedule or are filled from the stored calendar. After
' filling, the administrator's Holiday_Configuration permission is applied. Import reads a .hol
' file, lets the user pick countries, and merges their holidays into a rebuilt schedule, skipping
' dates that already have an appointment. Saving copies the name and schedule back into the held
' calendar and sends it through AdminAPI, either from the Save button or from the prompt shown on
' any other close; CancelClicked tells the two close paths apart.
Imports DevExpress.Schedule
Imports DevExpress.XtraEditors
Imports DevExpress.XtraScheduler
Imports wellevex
Imports wellevex.Localization
Imports RentaRen
Imports VellaTo

Public Class HolidayForm
    ''' <summary>
    ''' Holds the calendar being edited; SaveHoliday overwrites its name and calendar from the
    ''' controls before sending it, so after a save it holds what was sent.
    ''' </summary>
    Dim HolidayCalendar As New GeneralDefinitions.Struct_HolidayCalendar
    ''' <summary>
    ''' True makes Shown start from an empty name and a fresh schedule instead of this calendar, and
    ''' switches the close prompt to the create wording.
    ''' </summary>
    Public IsNew As Boolean = False
    ''' <summary>
    ''' Set in the constructor and cleared in FormClosed; used for permissions, saving and help, and
    ''' handed to the calendar control.
    ''' </summary>
    Private WithEvents AdminAPI As AdminAPI
    Private IsClosed As Boolean = False
    ''' <summary>
    ''' Set by Description_TextChanged and reset by Load and by Shown after the controls are filled;
    ''' Changed is the public copy of the same flag.
    ''' </summary>
    Private HasChanges As Boolean = False
    Public Changed As Boolean = False
    ''' <summary>
    ''' Save and Cancel set this before closing so FormClosing skips the save prompt; any other
    ''' close path leaves it False and gets the prompt.
    ''' </summary>
    Private CancelClicked As Boolean = False
    ''' <summary>
    ''' Runs the permission setup through BeginInvokeIfRequired so control states are changed on the
    ''' form's thread; errors are logged both where the call is queued and inside it.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        _ApplyProfile()
                    Catch ex As Exception
                        CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _ApplyProfile()
        Try
            ' With full access the calendar gets full permissions and the rest of the form stays
            ' as designed, so the early return skips every lock-down step below.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Holiday_Configuration) = Permissions.Base.Permission.Full Then
                OpenHoursCalendar.Permissions = New Permissions.Permission With {.Permission = Permissions.Base.Permission.Full}
                Return
            End If
            ' Any lower level is applied to every control on the form first, then loosened for the
            ' pieces below.
            CTRHelpers.SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Holiday_Configuration).Permission)
            ' With read access the calendar control is re-enabled so it can still be browsed,
            ' while its own Permissions object is set to Read.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Holiday_Configuration) = Permissions.Base.Permission.Read Then
                CTRHelpers.SetControlState(OpenHoursCalendar, Permissions.Base.Permission.Full)
                OpenHoursCalendar.Permissions = New Permissions.Permission With {.Permission = Permissions.Base.Permission.Read}
            End If
            ' Cancel is enabled at every level so a restricted administrator can still leave the
            ' form without the save prompt.
            BTNCancel.Enabled = True
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Property Holiday As GeneralDefinitions.Struct_HolidayCalendar
        Get
            Return HolidayCalendar
        End Get
        Set(value As GeneralDefinitions.Struct_HolidayCalendar)
            HolidayCalendar = value
        End Set
    End Property

    Private Sub HolidayForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Clearing the WithEvents field detaches this form's handlers from AdminAPI before the
            ' form is disposed.
            AdminAPI = Nothing
            Dispose()
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub HolidayForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Reached when the form is closed by anything other than Save or Cancel, so the user
            ' is asked whether to save.
            If Not CancelClicked Then
                Dim Result As DialogResult = DialogResult.No
                Me.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim dlg As New SaveForm(AdminAPI)
                                                 If IsNew Then
                                                     dlg.InfoText.Text = Localize("HolidayCreate") & Environment.NewLine & DescriptionValue.Text
                                                 Else
                                                     dlg.InfoText.Text = Localize("HolidaySave") & Environment.NewLine & DescriptionValue.Text
                                                 End If
                                                 dlg.Text = Localize("HolidaySave")
                                                 ' No closes without saving; OK saves and keeps the
                                                 ' form open if SaveHoliday throws; Abort keeps the
                                                 ' form open; any other result leaves e.Cancel as it
                                                 ' was.
                                                 Select Case CCAdministrationShared.SharedFunctions.ShowDialog(dlg)
                                                     Case DialogResult.No
                                                         e.Cancel = False
                                                     Case DialogResult.OK
                                                         Try
                                                             SaveHoliday()
                                                         Catch
                                                             e.Cancel = True
                                                         End Try
                                                     Case DialogResult.Abort
                                                         e.Cancel = True
                                                 End Select
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)

            End If
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Name and schedule are read from the controls at call time, so the current edits are what get
    ''' sent. The exception is rethrown after logging so that BTNSave_Click skips closing and
    ''' FormClosing cancels the close.
    ''' </summary>
    Private Sub SaveHoliday()
        Try
            HolidayCalendar.Name = DescriptionValue.Text
            HolidayCalendar.Calendar = OpenHoursCalendar.Schedule
            AdminAPI.Request_Admin_Save_Holiday(HolidayCalendar)
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    Private Sub HolidayForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            DescriptionLabel.Text = Localize("Name")
            If IsNew Then
                Me.Text = Localize("Holiday")
            Else

                Me.Text = Localize("Holiday") & ": " & HolidayCalendar.Name
            End If
            BTNCancel.Text = Localize(BTNCancel)
            BTNSave.Text = Localize("BTNSave")
            ImportBTN.Text = Localize("ImportHoliday")
            If IsNew Then
                DescriptionValue.Text = ""
            Else
                DescriptionValue.Text = HolidayCalendar.Name
            End If
            ' A new holiday gets an empty schedule in the local time zone; an existing one shows
            ' its stored calendar.
            If IsNew Then
                OpenHoursCalendar.Schedule = New RentaRen.RentaRen(Of GeneralDefinitions.Struct_HolidayCalendarSettings)(TimeZoneInfo.Local.Id)
            Else
                OpenHoursCalendar.Schedule = HolidayCalendar.Calendar
            End If
            OpenHoursCalendar.Culture = GeneralFunctions.CurrentCulture

        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        Finally
            ' Filling DescriptionValue above raises Description_TextChanged, which marks the form
            ' changed. Resetting the flags here, in Finally so it runs even after a failure,
            ' leaves the form unchanged until the user edits.
            HasChanges = False
            Changed = False
        End Try
        ' Permissions are applied after the controls are filled and outside the Try, so an error
        ' while filling does not prevent them.
        ApplyProfile()
    End Sub

    Sub New(server As AdminAPI)
        Try
            ' AdminAPI is stored before InitializeComponent so it is ready when the calendar
            ' control receives it just below.
            AdminAPI = server
            InitializeComponent()
            OpenHoursCalendar.Culture = GeneralFunctions.CurrentCulture
            OpenHoursCalendar.API = AdminAPI
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            ' If SaveHoliday throws, the Catch below logs it and the form stays open with
            ' CancelClicked still False.
            SaveHoliday()
            CancelClicked = True
            HasChanges = False
            Me.Close()
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            ' Skips the save prompt in FormClosing, so unsaved edits are discarded.
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub HolidayForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            HasChanges = False
            Changed = False
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        Try
            HasChanges = True
            Changed = True
            ' The title follows the typed name, replacing the title set in Shown.
            Me.Text = Localize("Holiday") & ": " & DescriptionValue.Text
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ImportBTN_Click(sender As Object, e As EventArgs) Handles ImportBTN.Click
        Try
            Dim OfD As New OpenFileDialog
            ' Offers only .hol files; the filter's display text before the pipe is empty.
            OfD.Filter = "|*.hol"
            OfD.ShowDialog()
            ' A cancelled dialog leaves FileName empty, so nothing is imported.
            If OfD.FileName <> String.Empty Then
                ListCountries(OfD.FileName)
            End If
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ListCountries(HolidayFile As String)
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Dim dlg As New ListHolidayCountries(HolidayFile)
                                             ' Starts as an empty array (upper bound -1) and grows
                                             ' by one per selected country; with two countries the
                                             ' length goes 0, 1, 2, and each name lands in the new
                                             ' last slot.
                                             Dim Locations(-1) As String
                                             Dim Result As DialogResult = CCAdministrationShared.SharedFunctions.ShowDialog(dlg)
                                             If Result = DialogResult.OK Then
                                                 For Each Cnt In dlg.CountryList.SelectedItems
                                                     ReDim Preserve Locations(Locations.Length)
                                                     Locations(Locations.Length - 1) = CStr(Cnt)
                                                 Next
                                                 ' Nothing is loaded when the user confirms with no
                                                 ' country selected.
                                                 If Locations.Length > 0 Then LoadHolidays(HolidayFile, Locations)
                                             End If
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub LoadHolidays(OutlookHolidaysFilePath As String, Locations() As String)
        Try
            ' A new schedule is built and then swapped in whole, so the displayed schedule is not
            ' edited piecemeal during the import.
            Dim TempSchedule As New RentaRen.RentaRen(Of GeneralDefinitions.Struct_HolidayCalendarSettings)(TimeZoneInfo.Local.Id)
            Dim loader As New OutlookHolidaysLoader()
            Dim holidays As HolidayBaseCollection = loader.FromFile(OutlookHolidaysFilePath, Locations)
            Dim HCount As Integer = 0
            ' Existing appointments are copied first so the overlap check below sees them; only
            ' the all-day flag, start, subject and description are carried over, with reminders
            ' removed.
            For Each Holiday As DevExpress.XtraScheduler.Appointment In OpenHoursCalendar.Schedule.Appointments.Items
                Dim AP As DevExpress.XtraScheduler.Appointment = TempSchedule.CreateAppointment(AppointmentType.Normal)
                With AP
                    .AllDay = Holiday.AllDay
                    .Start = Holiday.Start
                    .Subject = Holiday.Subject
                    .Description = Holiday.Description
                    .Reminders.Clear()
                    .HasReminder = False
                End With
                TempSchedule.Appointments.Add(AP)
            Next

            For Each Holiday As Holiday In holidays
                ' The window runs from the start of the holiday's date to one second before
                ' the next day, so any appointment already touching that day makes the import skip
                ' the holiday; HCount counts only the ones actually added.
                Dim AP As DevExpress.XtraScheduler.Appointment = TempSchedule.Appointments.GetAppointmentsExpandingPatterns(New TimeInterval(Holiday.Date, Holiday.Date.AddDays(1).AddSeconds(-1))).FirstOrDefault
                ' Each added holiday goes into TempSchedule at once, so a date listed for two
                ' selected countries is added only once because the second lookup finds the first.
                ' For example, 5 holidays with 2 dates already taken give HCount 3.
                If AP Is Nothing Then
                    Dim AP2 As DevExpress.XtraScheduler.Appointment = TempSchedule.CreateAppointment(AppointmentType.Normal)
                    With AP2
                        .AllDay = True
                        .Start = Holiday.Date
                        .Subject = Holiday.DisplayName
                        .Description = Holiday.DisplayName
                        .Reminders.Clear()
                        .HasReminder = False
                    End With
                    HCount += 1
                    TempSchedule.Appointments.Add(AP2)
                End If
            Next
            ' The schedule is assigned on the form's thread, bracketed by BeginUpdate and
            ' EndUpdate; EndUpdate sits in Finally so it is always called.
            Me.InvokeIfRequired(Sub()
                                    Try
                                        TempSchedule.BeginUpdate()
                                        OpenHoursCalendar.Schedule = TempSchedule
                                    Catch ex As Exception
                                        GeneralTrace.Trace.Error(ex)
                                    Finally
                                        TempSchedule.EndUpdate()
                                    End Try
                                End Sub)

            Me.InvokeIfRequired(Sub()
                                    Try
                                        DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                                        ' The count replaces %C% in the localized text, so 3 added
                                        ' holidays put 3 in that spot.
                                        XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localize("HolidaysAdded").Replace("%C%", HCount.ToString))
                                    Catch ex As Exception
                                        GeneralTrace.Trace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens the help location reported by AdminAPI through the shell; a failure is only
            ' logged.
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
End Class
