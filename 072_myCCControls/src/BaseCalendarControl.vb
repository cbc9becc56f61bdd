' A generic calendar control that wraps a DevExpress scheduler and attaches a payload of type T to
' each appointment through the "DataTag" custom field. The constructor maps that field and opens
' the work-week view at the current time. The Permissions setter switches the scheduler's editing
' options, and the popup-menu handler relabels and prunes items to match. Opening an appointment
' is intercepted: ShowAppointment seeds a default T payload when none is set and shows
' AppointmentForm modally. Schedule moves data between the storage and a RentaRen(Of T), and
' Culture sets the calling thread's cultures.
Imports DevExpress.XtraScheduler
Imports wellevex.Localization
Imports System.Globalization
Imports System.Threading
Imports VellaTo
Imports VellaTo.Permissions
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports VellaTo.GeneralMessaging
Imports RentaRen

Public Class BaseCalendarControl(Of T As Class)
    Sub New()



        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Scheduler.OptionsBehavior.ClientTimeZoneId = TimeZoneInfo.Local.Id

        ' The mapping is added only when the collection is empty, so "DataTag" is mapped once.
        ' ShowAppointment reads and writes appointment payloads under that same name.
        If (Storage.Appointments.CustomFieldMappings.Count = 0) Then
            Storage.Appointments.CustomFieldMappings.Add(New AppointmentCustomFieldMapping("DataTag", "DataTag"))

        End If
        ' GoToToday runs before the view type is switched to WorkWeek. Start is then taken from
        ' ServerTime.Now rather than the local clock.
        Scheduler.GoToToday()
        Scheduler.ActiveViewType = SchedulerViewType.WorkWeek
        Scheduler.Start = ServerTime.Now

    End Sub

    ''' <summary>
    ''' The getter reads Navigator.Visible. The setter does its work inside InvokeIfRequired, so
    ''' every layout change happens in that delegate.
    ''' </summary>
    Public Property ShowNavigator() As Boolean
        Get
            Return Navigator.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.InvokeIfRequired( _
            Sub()
                Navigator.Visible = value

                ' The branch reads the value back through the getter rather than using value. The
                ' result is whatever Navigator.Visible reports after the assignment.
                If Me.ShowNavigator Then
                    ' With the navigator shown, the scheduler is undocked and anchored on all four
                    ' edges, so it stretches while the navigator stays pinned to the bottom.
                    Scheduler.Dock = System.Windows.Forms.DockStyle.None
                    Scheduler.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
              Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
                    Navigator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

                Else
                    Scheduler.Dock = System.Windows.Forms.DockStyle.Fill

                End If
            End Sub)

        End Set
    End Property


    ''' <summary>
    ''' Handled is set in Finally, so the built-in DevExpress edit form never opens, even when
    ''' ShowAppointment throws. Errors are only traced.
    ''' </summary>
    Private Sub Scheduler_EditAppointmentFormShowing(sender As Object, e As DevExpress.XtraScheduler.AppointmentFormEventArgs) Handles Scheduler.EditAppointmentFormShowing
        Try
            Try
                ShowAppointment(e.Appointment)
            Catch ex As Exception
                ControlsTrace.Trace.[Error](ex)
            End Try
        Finally
            e.Handled = True
        End Try

    End Sub

    Private _Permissions As New Permission

    ''' <summary>
    ''' The setter applies the level to the scheduler at once. Only Base.Permission.Full enables
    ''' copy, create, delete, drag, drag between resources and resize. Edit stays All for every
    ''' level, so opening an appointment is always allowed. ShowAppointment then passes Permissions
    ''' on to AppointmentForm.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Permissions() As Permission
        Get
            Return _Permissions
        End Get
        Set(ByVal value As Permission)
            _Permissions = value
            With Scheduler.OptionsCustomization
                .AllowAppointmentCopy = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)
                .AllowAppointmentCreate = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)
                .AllowAppointmentDelete = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)
                .AllowAppointmentDrag = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)
                .AllowAppointmentDragBetweenResources = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)
                .AllowAppointmentEdit = UsedAppointmentType.All
                .AllowAppointmentResize = If(_Permissions = Base.Permission.Full, UsedAppointmentType.All, UsedAppointmentType.None)

            End With

        End Set

    End Property



    ''' <summary>
    ''' Passed unchanged to each AppointmentForm that ShowAppointment creates.
    ''' </summary>
    Public API As wellevex.Client.ClientAPI


    ''' <summary>
    ''' Both UI and formatting cultures are set on the thread that calls the setter. The getter
    ''' returns only the UI culture.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Culture() As CultureInfo
        Get
            Return System.Threading.Thread.CurrentThread.CurrentUICulture
        End Get
        Set(ByVal value As System.Globalization.CultureInfo)
            System.Threading.Thread.CurrentThread.CurrentUICulture = value
            System.Threading.Thread.CurrentThread.CurrentCulture = value

        End Set
    End Property
    ''' <summary>
    ''' Captions are localized first. Open and series items read "Edit" under Full permission and
    ''' "Show" otherwise. The last step keeps only one of OpenAppointment or EditSeries. For
    ''' example, when the first selected appointment has RecurrenceInfo, OpenAppointment is removed
    ''' and EditSeries remains.
    ''' </summary>
    Private Sub Scheduler_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PopupMenuShowingEventArgs) Handles Scheduler.PopupMenuShowing

        SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.NewAppointment, Localizer.Localize("CalendarNewEntry"))
        SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.NewRecurringAppointment, Localizer.Localize("CalendarNewRecurringEntry"))
        SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.NewAllDayEvent, Localizer.Localize("CalendarNewAllDayEntry"))

        SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.DeleteAppointment, Localizer.Localize("CalendarDeleteEntry"))

        If Permissions = Base.Permission.Full Then
            SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.EditSeries, Localizer.Localize("CalendarEditSeries"))
            SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.OpenAppointment, Localizer.Localize("CalendarEditEntry"))

        Else
            SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.OpenAppointment, Localizer.Localize("CalendarShowEntry"))
            SetPopupMenuCaptionByID(e.Menu, DevExpress.XtraScheduler.SchedulerMenuItemId.EditSeries, Localizer.Localize("CalendarShowSeries"))

        End If

        ' NewAllDayEvent is captioned above and then removed here, so the new caption is never
        ' shown.
        e.Menu.RemoveMenuItem(SchedulerMenuItemId.NewRecurringEvent)
        e.Menu.RemoveMenuItem(SchedulerMenuItemId.NewAllDayEvent)
        e.Menu.RemoveMenuItem(SchedulerMenuItemId.LabelSubMenu)
        e.Menu.RemoveMenuItem(SchedulerMenuItemId.StatusSubMenu)

        Dim IsRecurrent As Boolean = False

        ' Only the first selected appointment decides the case. With no selection, IsRecurrent
        ' stays False and EditSeries is removed.
        If Scheduler.SelectedAppointments IsNot Nothing Then
            If Scheduler.SelectedAppointments.Count > 0 Then

                If Scheduler.SelectedAppointments(0).RecurrenceInfo IsNot Nothing Then
                    IsRecurrent = True

                End If
            End If
        End If

        If IsRecurrent = False Then
            e.Menu.RemoveMenuItem(DevExpress.XtraScheduler.SchedulerMenuItemId.EditSeries)

        Else
            e.Menu.RemoveMenuItem(DevExpress.XtraScheduler.SchedulerMenuItemId.OpenAppointment)
        End If

    End Sub

    ''' <summary>
    ''' The search walks items in order and recurses into submenus. The type checks compare exact
    ''' runtime types, so subclasses of SchedulerMenuItem or SchedulerPopupMenu are skipped. Exit
    ''' For stops only the current menu level after a match there.
    ''' </summary>
    Private Sub SetPopupMenuCaptionByID(ByVal Menu As SchedulerPopupMenu, ByVal ID As SchedulerMenuItemId, ByVal Caption As String)
        For Each item In Menu.Items
            If item.GetType Is GetType(SchedulerMenuItem) Then
                If DirectCast(item, SchedulerMenuItem).Id = ID Then
                    DirectCast(item, SchedulerMenuItem).Caption = Caption
                    Exit For

                End If
            End If


            If item.GetType Is GetType(SchedulerPopupMenu) Then
                SetPopupMenuCaptionByID(DirectCast(item, SchedulerPopupMenu), ID, Caption)
            End If
        Next

    End Sub

    ''' <summary>
    ''' A payload is seeded only when DataTag is Nothing, so an existing payload is kept. A missing
    ''' subject is replaced with a localized default before the modal form opens. The form is
    ''' disposed when it closes, and any exception is traced.
    ''' </summary>
    Private Sub ShowAppointment(ByVal Appointment As Appointment)


        Try
            If Appointment.CustomFields("DataTag") Is Nothing Then
                ' The default payload is picked by comparing T against each supported type. For
                ' any other T, DataTag stays Nothing.
                If GetType(T) Is GetType(Struct_SkillConstraints) Then
                    Appointment.CustomFields("DataTag") = New Struct_SkillConstraints

                ElseIf GetType(T) Is GetType(Dictionary(Of Integer, Struct_LanguageQualificationEntry)) Then
                    Appointment.CustomFields("DataTag") = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)

                ElseIf GetType(T) Is GetType(Dictionary(Of Integer, Struct_SkillQualificationEntry)) Then
                    Appointment.CustomFields("DataTag") = New Dictionary(Of Integer, Struct_SkillQualificationEntry)

                ElseIf GetType(T) Is GetType(Struct_AgentProfile) Then
                    Dim DefaultProfile As New Struct_AgentProfile
                    ' The agent profile is the only default that calls Initialize before it is
                    ' stored.
                    DefaultProfile.Initialize()

                    Appointment.CustomFields("DataTag") = DefaultProfile

                ElseIf GetType(T) Is GetType(Struct_HolidayCalendarSettings) Then
                    Appointment.CustomFields("DataTag") = New Struct_HolidayCalendarSettings

                ElseIf GetType(T) Is GetType(Struct_Report_AutoRenderConfig) Then
                    Appointment.CustomFields("DataTag") = New Struct_Report_AutoRenderConfig

                    ' Both report configurations collapse the appointment to zero duration, End =
                    ' Start, so it marks a single moment.
                    Appointment.End = Appointment.Start

                ElseIf GetType(T) Is GetType(Struct_CrystalReport_AutoRenderConfig) Then
                    Appointment.CustomFields("DataTag") = New Struct_CrystalReport_AutoRenderConfig

                    Appointment.End = Appointment.Start

                ElseIf GetType(T) Is GetType(MSG_Run_DatabaseMaintenance) Then
                    Appointment.CustomFields("DataTag") = New MSG_Run_DatabaseMaintenance


                Else
                    Appointment.CustomFields("DataTag") = Nothing

                End If

            End If


            If String.IsNullOrEmpty(Appointment.Subject) Then
                Appointment.Subject = Localizer.Localize("Appointment")

            End If


            Using AppointmentForm As AppointmentForm = New AppointmentForm(Scheduler, Appointment, API) With {.Permission = Permissions}

                AppointmentForm.ShowDialog()
            End Using

        Catch ex As Exception
            ControlsTrace.Trace.[Error](ex)

        End Try

    End Sub

    ''' <summary>
    ''' Each read of the getter builds a fresh wrapper over the live Storage. The setter replaces
    ''' the storage contents with copies of value's appointments.
    ''' </summary>
    Property Schedule As RentaRen.RentaRen(Of T)
        Get
            ' Every read builds a new RentaRen over the current Storage.
            Return New RentaRen.RentaRen(Of T)(Storage)

        End Get
        Set(value As RentaRen.RentaRen(Of T))
            Try
                ' The storage is cleared before the null check, so assigning Nothing leaves the
                ' calendar empty.
                Storage.Appointments.Clear()

                Storage.Appointments.AutoReload = True

                If value IsNot Nothing Then
                    For Each Appointment In value.AllAppointments
                        ' Each copy is created by the storage with the source appointment's type.
                        ' Assign then copies the source's properties onto it.
                        Dim NewAppointment As Appointment = Storage.CreateAppointment(Appointment.Type)
                        NewAppointment.Assign(Appointment)

                        'Check for recurrent->exceptions:
                        If Appointment.Type = AppointmentType.Pattern Then
                            ' Exceptions are rebuilt on the new pattern. Each one keeps the same
                            ' type and RecurrenceIndex and then receives the source exception's
                            ' properties, all before the pattern is added to the storage.
                            Dim AppointmentExceptions As AppointmentBaseCollection = Appointment.GetExceptions

                            For Exception = 0 To AppointmentExceptions.Count - 1
                                Dim NewAppointmentException As Appointment = NewAppointment.CreateException(AppointmentExceptions(Exception).Type, AppointmentExceptions(Exception).RecurrenceIndex)
                                NewAppointmentException.Assign(AppointmentExceptions(Exception))

                            Next
                        End If

                        Storage.Appointments.Add(NewAppointment)

                    Next
                End If

            Catch ex As Exception
                ' A failure part way through is only traced. Appointments added before the failure
                ' stay in the storage.
                ControlsTrace.Trace.[Error](ex)
            End Try
        End Set
    End Property

End Class
