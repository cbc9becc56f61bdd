' Runs a wallboard form that shows one of several configured displays at a time, filled with data
' from the contact center server through a WBAPI object. A configuration change or received
' realtime statistics tears down and rebuilds the display list, then restarts two one-shot timers:
' the cycle timer rotates to the next display and the update timer refreshes the current one about
' once a second. Server collection events also trigger refreshes on a background task. Data
' updates take the UpdateLock monitor, and control work is marshalled to the UI thread through
' Invoke or InvokeIfRequired. Disconnects, unregistering and popup messages from the API are shown
' to the user, and window size and location are kept in the settings on close.
Imports System.Threading
Imports wellevex
Imports wellevex.Localization
Imports VellaTo

''' <summary>
''' The form holds the API object, the display list and both timers; the timer handlers run on
''' thread-pool threads, so every touch of controls here goes through the UI thread.
''' </summary>
Public Class Wallboard


#Region "Properties"
#Region "Passive"
    <STAThread>
    Public Shared Sub Main()
        ' Passing the class name uses the Visual Basic default form instance, so the constructor
        ' below runs before the message loop starts.
        Application.Run(Wallboard)
    End Sub

#End Region
#Region "Active"
    ''' <summary>
    ''' The API object to access the Contact Center Server
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents WallboardAPI As WBAPI.WBAPI

    ''' <summary>
    ''' The list of displays
    ''' </summary>
    ''' <remarks></remarks>
    Private Displays As New List(Of WallboardDisplay)

    ''' <summary>
    ''' The current display
    ''' </summary>
    ''' <remarks></remarks>
    Private CurrentDisplay As WallboardDisplay

    ''' <summary>
    ''' The index of the next display to be shown
    ''' </summary>
    ''' <remarks></remarks>
    Private NextDisplayID As Integer = 0

    ''' <summary>
    ''' The timer to control the cycle time
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents CycleTimer As New System.Timers.Timer


    ''' <summary>
    ''' The timer to trigger a periodic update of the wallboard displays
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents UpdateTimer As New System.Timers.Timer

    ''' <summary>
    ''' Flag indicating if the controls displayed on the wallboard are to be updated from data from the server
    ''' </summary>
    ''' <remarks></remarks>
    Private IsUpdating As Boolean = False
#End Region
#Region "Private"
    ''' <summary>
    ''' The tracing object
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.WallboardTraceFacility, wellevex.Tracing.TraceSwitches.WallboardTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

    ''' <summary>
    ''' The object to syncronize access to the wallboard
    ''' </summary>
    ''' <remarks></remarks>
    Private UpdateLock As New Object

    ''' <summary>
    ''' The time the connection gets lost
    ''' </summary>
    ''' <remarks></remarks>
    Private ConnectionLostTime As DateTime = DateTime.MinValue
#End Region
#End Region
#Region "Constructor"
    ''' <summary>
    ''' The font and look and feel are set before InitializeComponent so the designer-created
    ''' controls pick them up when they are built.
    ''' </summary>
    Public Sub New()

        'Set the fonttype from the configuration file
        myCCControls.FormHelper.SetFontFamily()
        VellaTo.LookAndFeel.InitLookAndFeel(Application.StartupPath)

        ' This call is required by the designer.
        InitializeComponent()

        ' Clearing before the API exists leaves the form with only HintLBL, so nothing but the
        ' hint is visible until the first configuration arrives and InitializeWallboardDisplays
        ' builds the displays.
        ClearDisplays()
        ' The name comes from the registry or the machine name, see GetWallboardName; the API
        ' instance is created once here and is shared by all displays.
        WallboardAPI = New WBAPI.WBAPI(GetWallboardName())

        ' Add any initialization after the InitializeComponent() call.
        WallboardAPI.AddHandlerForAllCollectionEvents(New EventHandler(AddressOf WallboardAPI_UpdateEvent))

        ' The same API object is published through the shared DisplayAgent definition so code
        ' outside this form reaches the same connection.
        wellevex.Client.GeneralDefinitions.DisplayAgent.API = WallboardAPI
        wellevex.Client.GeneralDefinitions.DisplayAgent.API.Update_TraceHeads()

        ' The hint label gets a fixed small font, independent of the configured font family set
        ' above.
        HintLBL.Font = New Font("Tahoma", 8)
    End Sub

#End Region
#Region "Methods"
#Region "Create the local display representation"
    ''' <summary>
    ''' Rebuilds all displays from the current API configuration; it is called only from the
    ''' configuration handler, after the timers are stopped there.
    ''' </summary>
    Private Sub InitializeWallboardDisplays()
        trace.Info("Initialize displays")
        'Lock access to the API
        Monitor.Enter(UpdateLock)
        ' The lock is held for the whole rebuild, including BringNextDisplayToFront, whose
        ' SyncLock on the same object succeeds on this thread because Monitor locks are reentrant.
        Try
            IsUpdating = True

            ' Every window and control change in this block runs on the UI thread; the data update
            ' after it runs on the calling thread.
            InvokeIfRequired(Me, New Action(Sub()

                                                Try
                                                    'Change FullScreen Mode if changed

                                                    If WallboardAPI.Configuration.Fullscreen Then
                                                        FormBorderStyle = FormBorderStyle.None
                                                        WindowState = FormWindowState.Maximized
                                                        TopMost = True
                                                    Else

                                                        FormBorderStyle = FormBorderStyle.Sizable
                                                        TopMost = False

                                                    End If

                                                    'Remove all current displays
                                                    ClearDisplays()

                                                    ' One WallboardDisplay is built for each display
                                                    ' configuration, in the order the API lists them, so
                                                    ' NextDisplayID indexes displays in that order.
                                                    For Each _Configuration As Struct_WallboardDisplayConfiguration In WallboardAPI.DisplayConfigurations
                                                        Dim Display As New WallboardDisplay(WallboardAPI, _Configuration)
                                                        'Set visibility of LayoutControlItems depending on the Layout
                                                        For Each LayoutItem In Display.LayoutControl.Items
                                                            ' Only LayoutControlItem entries are checked; other
                                                            ' layout items keep their visibility.
                                                            If TypeOf LayoutItem Is DevExpress.XtraLayout.LayoutControlItem Then
                                                                Dim Item As DevExpress.XtraLayout.LayoutControlItem = LayoutItem
                                                                ' Each control type is hidden when its category is
                                                                ' switched off; the digital and state indicator
                                                                ' controls below follow hasGauges rather than a flag
                                                                ' of their own.
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardLabelControl AndAlso _Configuration.hasTexts = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardTableControl AndAlso _Configuration.hasTables = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardGaugeControl AndAlso _Configuration.hasGauges = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardChartControl AndAlso _Configuration.hasCharts = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardDigitalControl AndAlso _Configuration.hasGauges = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardStateIndicatorControl AndAlso _Configuration.hasGauges = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardBrowserControl AndAlso _Configuration.hasBrowsers = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                                If TypeOf Item.Control Is WallboardDefinitions.WallboardImageControl AndAlso _Configuration.hasPictures = False Then CType(LayoutItem, DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                                            End If
                                                        Next
                                                        ' Each display is kept in the list and its layout
                                                        ' control is added to the form, so all displays sit
                                                        ' stacked on the form and BringToFront decides which
                                                        ' one is seen.
                                                        Displays.Add(Display)

                                                        Controls.Add(Display.LayoutControl)
                                                    Next
                                                    'Set the menue captions
                                                    For Each AWallboardDisplay As WallboardDisplay In Displays
                                                        ' Menu captions offer the opposite of the current
                                                        ' state: with no border the toggle reads
                                                        ' NormalScreenMode, and when on top the menu reads
                                                        ' CanOverlap.
                                                        For Each Control As WallboardDefinitions.WallboardControl In AWallboardDisplay.WallboardControls
                                                            If Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None Then Control.FullScreenToggleMenue.Caption = Localizer.Localize("NormalScreenMode") Else Control.FullScreenToggleMenue.Caption = Localizer.Localize("FullScreenMode")
                                                            If Me.TopMost Then Control.StayOnTopMenu.Caption = Localizer.Localize("CanOverlap") Else Control.StayOnTopMenu.Caption = Localizer.Localize("StayOnTop")
                                                        Next
                                                    Next
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))

            'Bring the next wallboard display to front
            BringNextDisplayToFront()
            'Refresh the controls of the newly shown display
            Try
                ' Refresh errors are traced here so that IsUpdating is still reset below.
                If CurrentDisplay IsNot Nothing Then CurrentDisplay.RefreshControls()
            Catch ex As Exception
                trace.Error(ex)
            End Try

            ' On an exception before this point IsUpdating stays set; the Finally only releases
            ' the lock.
            IsUpdating = False

        Catch ex As Exception
            trace.Error(ex)
        Finally
            Monitor.Exit(UpdateLock)
        End Try
    End Sub

#Region "Show different layout"
    ''' <summary>
    ''' Removes and disposes every display control, keeping only HintLBL, and empties the display
    ''' list; it is used at start, before a rebuild and on disconnect.
    ''' </summary>
    Private Sub ClearDisplays()
        Try
            InvokeIfRequired(Me, New Action(Sub()
                                                Try
                                                    ' Controls.Clear also removes HintLBL, so it is
                                                    ' added back. Clear does not dispose the removed
                                                    ' controls, so they are disposed here.
                                                    Dim RemovedControls(Controls.Count - 1) As System.Windows.Forms.Control
                                                    Controls.CopyTo(RemovedControls, 0)
                                                    Controls.Clear()
                                                    Controls.Add(HintLBL)
                                                    For Each RemovedControl As System.Windows.Forms.Control In RemovedControls
                                                        If RemovedControl IsNot HintLBL Then RemovedControl.Dispose()
                                                    Next
                                                    ' The disposed display is no longer updated by the timer.
                                                    CurrentDisplay = Nothing
                                                    ' After this, BringNextDisplayToFront finds no
                                                    ' display and TimerTriggeredUpdate finds no current
                                                    ' display, so both do nothing until the next
                                                    ' rebuild.
                                                    Displays.Clear()
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Advances NextDisplayID, loads fresh data into that display and shows it; it is called after
    ''' a rebuild and on each cycle timer tick.
    ''' </summary>
    Private Sub BringNextDisplayToFront()
        Try
            InvokeIfRequired(Me, New Action(Sub()
                                                Try
                                                    'Remove hintLBL when there is a display to show
                                                    If Displays.Count > 0 Then HintLBL.Visible = False
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))

            If Displays.Count > 0 Then
                ' The index is advanced before it is used, so with NextDisplayID 0 and three
                ' displays the first display shown is index 1, then 2, then 0; with one display it
                ' stays at 0.
                IncrementNextDisplayID()
                ' The local name shadows the CurrentDisplay field; the field is referred to
                ' through Me below.
                Dim CurrentDisplay As WallboardDisplay = Displays(NextDisplayID)

                If CurrentDisplay IsNot Nothing Then
                    'Lock actual update
                    SyncLock UpdateLock
                        Try
                            'Lock access to the API
                            IsUpdating = True
                            'Clear current display reference and query data from server
                            Me.CurrentDisplay = Nothing
                            trace.Info("Update wallboard display (next display)")

                            ' The display's culture string is applied before UpdateData, so data
                            ' formatted during the load uses that display's culture.
                            GeneralFunctions.CurrentCulture = New Globalization.CultureInfo(CurrentDisplay.Culture)

                            CurrentDisplay.UpdateData()
                            Me.CurrentDisplay = CurrentDisplay
                            ' The display becomes current only after its data is loaded, so a
                            ' failed UpdateData leaves CurrentDisplay Nothing until the next
                            ' successful switch.
                            BringCurrentDisplayToFront()
                            'Release access to the API
                            IsUpdating = False
                        Catch ex As Exception
                            trace.Error(ex)
                        End Try

                    End SyncLock
                End If

            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current display on the UI thread, applies its skin and sets the window title;
    ''' CurrentDisplay must be set before the call.
    ''' </summary>
    Private Sub BringCurrentDisplayToFront()

        InvokeIfRequired(Me, New Action(Sub()
                                            Try
                                                ' The inner Try traces errors from the display
                                                ' switch, and the outer Finally resumes layout even
                                                ' when the switch failed, so layout is never left
                                                ' suspended.
                                                Try
                                                    'Bring the new display to front
                                                    Me.SuspendLayout()

                                                    CurrentDisplay.BringToFront()
                                                    DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(CurrentDisplay.Theme)
                                                    Me.Text = Me.WallboardAPI.ServerIP & ": " & OTOS(CurrentDisplay.Name)

                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            Finally
                                                Try
                                                    Me.ResumeLayout()
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Try
                                        End Sub))

    End Sub

    ''' <summary>
    ''' Wraps the index to 0 once it reaches the display count, so the index stays in range for the
    ''' current list; with an empty list it becomes 0.
    ''' </summary>
    Private Sub IncrementNextDisplayID()
        Try
            NextDisplayID += 1
            If NextDisplayID >= Displays.Count Then NextDisplayID = 0
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With AutoReset off, the timer is restarted only after the switch has finished, so a slow
    ''' data load delays the next cycle instead of overlapping it.
    ''' </summary>
    Private Sub CycleTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles CycleTimer.Elapsed
        Try
            BringNextDisplayToFront()
        Catch ex As Exception
            trace.Error(ex)
        Finally
            CycleTimer.Start()
        End Try
    End Sub

#End Region
#End Region
#Region "API update functions"
    ''' <summary>
    ''' Runs on a thread-pool thread about once a second; the next interval is shortened by the time
    ''' the update took, to keep a steady one-second rhythm.
    ''' </summary>
    Private Sub UpdateTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles UpdateTimer.Elapsed
        Try
            'Copy current time to date1
            Dim date1 As DateTime = ServerTime.Now

            'Update the wallboard controls from the current data received from the server
            TimerTriggeredUpdate()

            'Restart timer after calculated time
            Dim date2 As DateTime = ServerTime.Now
            Dim elapsedTime As TimeSpan = date2 - date1

            ' For example an update taking 250 ms gives 750 ms; one taking 1200 ms gives -200,
            ' which is raised to the minimum of 1 ms.
            Dim NewTimerIntervall As Integer = 1000 - elapsedTime.TotalMilliseconds
            UpdateTimer.Interval = If(NewTimerIntervall > 0, NewTimerIntervall, 1)
            trace.Verbose("Restart update timer (", UpdateTimer.Interval, ")")

            ' Invoke is needed because this handler is not on the UI thread; while the hint is
            ' visible its text shows the time since ConnectionLostTime, refreshed on each tick.
            Invoke(Sub()
                       If HintLBL.Visible Then
                           HintLBL.Text = Localizer.Localize("TryConnect") & " [" & Localizer.Localize(ServerTime.Now - ConnectionLostTime) & "]"
                       End If
                   End Sub)

        Catch ex As Exception
            trace.Error(ex)
        Finally
            ' The timer is re-armed in Finally as one-shot, so an exception in the update still
            ' keeps the refresh loop going.
            UpdateTimer.AutoReset = False
            UpdateTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' TryEnter skips the tick instead of waiting when a display switch or rebuild holds the lock;
    ''' the next tick about a second later tries again.
    ''' </summary>
    Private Sub TimerTriggeredUpdate()
        If Monitor.TryEnter(UpdateLock) Then
            Try
                'Lock access to the API
                IsUpdating = True

                If CurrentDisplay IsNot Nothing Then
                    trace.Info("Update wallboard display (timer)")
                    ' The UI thread's UI culture is set to the display's culture before the data
                    ' update, while TryUpdateData itself runs on this timer thread.
                    Invoke(Sub()
                               System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(CurrentDisplay.Culture)
                           End Sub)

                    CurrentDisplay.TryUpdateData()

                    ' TraceData runs on the UI thread after the data update.
                    InvokeIfRequired(Me, New Action(Sub()
                                                        Try
                                                            CurrentDisplay.TraceData()
                                                        Catch ex As Exception
                                                            trace.Error(ex)
                                                        End Try
                                                    End Sub))

                Else
                    trace.Info("No current display")
                End If

            Catch ex As Exception
                trace.Error(ex)
            Finally
                ' IsUpdating is cleared on every run that got the lock, which also resets a flag
                ' left set by the event handler.
                Monitor.Exit(UpdateLock)
                IsUpdating = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Called for every collection event of the API, as registered in the constructor; the
    ''' IsUpdating check is a flag test without a lock, so at most one update task is started while
    ''' an update is marked as running.
    ''' </summary>
    Public Sub WallboardAPI_UpdateEvent(sender As Object, e As System.EventArgs)
        Try
            trace.Verbose("Wallboard display update event received")
            If IsUpdating = False Then
                IsUpdating = True
                ' The update runs on a task so the API's event thread is not held up by the data
                ' load.
                Threading.Tasks.Task.Factory.StartNew(Sub()
                                                          Try
                                                              EventTriggeredUpdate()
                                                          Catch ex As Exception
                                                              trace.Error(ex)
                                                          End Try
                                                      End Sub)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once when there is no current display or when another update holds the lock, so
    ''' event bursts during a switch or timer update are dropped rather than queued.
    ''' </summary>
    Private Sub EventTriggeredUpdate()
        If CurrentDisplay IsNot Nothing Then
            If Monitor.TryEnter(UpdateLock) Then
                Try
                    'Lock access to the API
                    IsUpdating = True
                    trace.Info("Update wallboard display (event)")

                    ' As in the timer path, the UI culture is set on the UI thread and the data
                    ' update runs on this task thread.
                    Invoke(Sub()
                               System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(CurrentDisplay.Culture)
                           End Sub)

                    CurrentDisplay.TryUpdateData()
                Catch ex As Exception
                    trace.Error(ex)
                Finally
                    IsUpdating = False
                    Monitor.Exit(UpdateLock)
                End Try
            End If
        End If
    End Sub
#End Region
#Region "Handle API events"
    ''' <summary>
    ''' Handles both a configuration change and received realtime statistics the same way: stop,
    ''' tear down, rebuild and restart both timers.
    ''' </summary>
    Private Sub WallboardAPI_ConfigurationChangedEvent(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles WallboardAPI.ConfigurationChangedEvent, WallboardAPI.RealtimeStatisticsReceived
        Try

            ' Both timers are stopped first so no tick runs against displays that are about to be
            ' disposed.
            CycleTimer.Stop()
            UpdateTimer.Stop()

            'Clear controls
            If Displays IsNot Nothing AndAlso Displays.Count > 0 Then
                InvokeIfRequired(Me, New Action(Sub()
                                                    For Each Display As WallboardDisplay In Displays
                                                        For Each Control As WallboardDefinitions.WallboardControl In Display.WallboardControls
                                                            ' Browser controls stop browsing before they are
                                                            ' disposed; every display control is disposed, and
                                                            ' ClearDisplays in the rebuild then removes the
                                                            ' layout controls.
                                                            If TypeOf Control Is WallboardDefinitions.WallboardBrowserControl Then DirectCast(Control, WallboardDefinitions.WallboardBrowserControl).StopBrowsing()
                                                            Control.Dispose()
                                                            Control = Nothing
                                                        Next
                                                    Next
                                                End Sub))
            End If

            'Initialize displays
            InitializeWallboardDisplays()

            'Setup new trace head
            UpdateTraceHead()
            ' Trace heads are renewed after the rebuild so they carry the API name for the new
            ' displays.
            For Each Display As WallboardDisplay In Displays
                Display.UpdateTraceHeads()
            Next

            ' Cycling is only started for more than one display; with one display the cycle timer
            ' stays stopped and only the update timer runs.
            If Displays.Count > 1 Then
                'Start wallboard
                'Get Cycletime
                Dim MilliSecondCycleTime As Double = WallboardAPI.Configuration.CycleTime.TotalMilliseconds
                ' Cycle times under one second are raised to 1000 ms; for example 500 ms becomes
                ' 1000 and 30 seconds stays 30000.
                CycleTimer.Interval = If(MilliSecondCycleTime >= 1000, MilliSecondCycleTime, 1000)
                CycleTimer.AutoReset = False
                CycleTimer.Start()
            End If

        Catch ex As Exception
            trace.Error(ex)
        Finally
            ' The update timer restarts at one second in Finally, so refreshing resumes even when
            ' the rebuild threw.
            UpdateTimer.Interval = 1000
            UpdateTimer.AutoReset = False
            UpdateTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' On a second-login disconnect the wallboard informs the user and closes; on any other reason
    ''' it clears the displays and shows the reconnect hint.
    ''' </summary>
    Private Sub WallboardAPI_DisconnectedEvent(Sender As Object, e As wellevex.Client.DisconnectEventArgs) Handles WallboardAPI.Disconnected
        Try
            InvokeIfRequired(Me, New Action(Sub()
                                                Try
                                                    ClearDisplays()
                                                    If e.Reason = UnregisterReason.SecondLogin Then
                                                        ' Within this branch the reason is always
                                                        ' SecondLogin, so the localized SecondLogin text is
                                                        ' the one shown.
                                                        Dim InfoText = String.Empty
                                                        Select Case e.Reason
                                                            Case UnregisterReason.SecondLogin
                                                                InfoText = Localizer.Localize("SecondLogin")
                                                            Case UnregisterReason.NoLicenseAvailable
                                                                InfoText = Localizer.Localize("NoLicense")
                                                            Case Else
                                                                InfoText = $"Closing Wallboard. Reason: {e.Reason.ToString()}"
                                                        End Select

                                                        Dim InfoForm = New InfoForm()
                                                        HintLBL.Text = InfoText
                                                        InfoForm.Text = wellevex.Localization.Localizer.Localize("Info")
                                                        InfoForm.InfoText.Text = InfoText
                                                        InfoForm.Show()

                                                        'Wait for 5 seconds or user action
                                                        Dim StartTime As DateTime = ServerTime.Now
                                                        Dim UpdateDelay As TimeSpan
                                                        Do
                                                            System.Threading.Thread.Sleep(100)
                                                            Application.DoEvents()
                                                            UpdateDelay = ServerTime.Now - StartTime
                                                        Loop Until (UpdateDelay.TotalSeconds > 5) Or Not InfoForm.Visible

                                                        ' Closing leads to Wallboard_FormClosing, which ends
                                                        ' the process.
                                                        Me.Close()
                                                    Else
                                                        'Show hint lbl
                                                        ConnectionLostTime = ServerTime.Now
                                                        HintLBL.Text = Localizer.Localize("TryConnect") & " [" & Localizer.Localize(ServerTime.Now - ConnectionLostTime) & "]"
                                                        HintLBL.Visible = True
                                                    End If
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Menue handling"
    Private Sub Wallboard_ContextMenuChanged(sender As Object, e As System.EventArgs) Handles Me.ContextMenuChanged

    End Sub
#End Region
#Region "Hanlde form events"
    ''' <summary>
    ''' Restores the saved window size and location; a stored size of 0 by 0 means no size was
    ''' saved, and the window is maximized instead.
    ''' </summary>
    Private Sub Wallboard_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Try
            trace.Info("Starting WB")
            If My.Settings.Size = New System.Drawing.Size(0, 0) Then
                WindowState = FormWindowState.Maximized
            Else
                Size = My.Settings.Size
            End If
            Location = My.Settings.Location

            'Check if windows location is in any screen
            Dim InScreen As Boolean = False
            ' Only the top-left corner is checked, so a window partly off screen is kept as long
            ' as its corner lies on some screen.
            For Each AScreen As Screen In Screen.AllScreens
                If AScreen.Bounds.Contains(Location) Then
                    InScreen = True
                End If
            Next
            ' A window whose corner is on no screen, for example after a monitor was removed, is
            ' moved to 0,0 and set to 600 by 400.
            If Not InScreen Then
                Location = New Point(0, 0)
                Width = 600
                Height = 400
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the window size and location and then ends the process.
    ''' </summary>
    Private Sub Wallboard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Clearing the WithEvents field also detaches its Handles event handlers from the API
            ' object.
            WallboardAPI = Nothing

            My.Settings.Location = Location
            My.Settings.Size = Size

            My.Settings.Save()
        Catch ex As Exception
            trace.Error(ex)
        End Try

        ' Kill ends the process at once, including the timer threads and any running update task,
        ' so nothing after this handler runs.
        Process.GetCurrentProcess().Kill()
    End Sub
#End Region
#Region "Get the name of the Wallboard"
    ''' <summary>
    ''' Try to get the name of the wallboard from the registry
    ''' </summary>
    ''' <returns>The name of the wallboard printed into registry</returns>
    ''' <remarks></remarks>
    Private Function GetWallboardName() As String
        Dim Result As String = String.Empty
        Try
            Result = GetWallboardNameRegistryValue()

            'If still nothing found, use the computername
            If String.IsNullOrEmpty(Result) Then
                Result = System.Environment.MachineName

                'If this is terminalserver, append terminal SessionId to name
                Dim TerminalServerSessionID As Long = VellaTo.TerminalServerDetection.GetTSSessionID

                If TerminalServerSessionID <> 0 Then
                    Result += "#" & TerminalServerSessionID
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try

        ' If the lookup throws, the error is traced and the value obtained so far is returned,
        ' which may be empty.
        Return Result
    End Function

    ''' <summary>
    ''' Get Value of the  regsitry entry "Name" below Key HKCU/Software/wellevex Limited/myContactCenter/Wallboard/Current/Options
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWallboardNameRegistryValue() As String
        Dim Result = String.Empty

        Try
            Dim RegistryKey As Microsoft.Win32.RegistryKey
            Using SoftwareKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software"), CompanyKey As Microsoft.Win32.RegistryKey = SoftwareKey.OpenSubKey("wellevex Limited"), ProductKey As Microsoft.Win32.RegistryKey = CompanyKey.OpenSubKey("myContactCenter"), WallboardKey As Microsoft.Win32.RegistryKey = ProductKey.OpenSubKey("Wallboard"), CurrentKey As Microsoft.Win32.RegistryKey = WallboardKey.OpenSubKey("Current")
                RegistryKey = CurrentKey.OpenSubKey("Options")
                Try
                    Result = CStr(RegistryKey.GetValue("Name"))
                Finally
                    ' The Options key is closed in Finally because it is not part of the Using
                    ' list, while the keys in the list are closed by Using.
                    RegistryKey.Close() : RegistryKey = Nothing
                End Try
            End Using
        Catch ex As Exception
        End Try

        ' A missing value or a name shorter than 2 characters counts as no name, for example "A"
        ' becomes empty and the caller falls back to the machine name.
        If Result Is Nothing OrElse Result.Length < 2 Then
            Result = String.Empty
        End If
        Return Result
    End Function
#End Region
#Region "WndProc"
    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        Try
            ' On message &H1E the API is asked for the server time; the message always goes on to
            ' the base WndProc in Finally.
            If (msg.Msg = &H1E) Then
                WallboardAPI.Request_ServerTime()
            End If

        Catch ex As Exception
            trace.Error(ex)
        Finally
            MyBase.WndProc(msg)
        End Try
    End Sub
#End Region
#Region "Hanlde form size change"
    ''' <summary>
    ''' Renews the menu captions after each size change, with the same rule as
    ''' InitializeWallboardDisplays: each caption offers the opposite of the current border and
    ''' TopMost state.
    ''' </summary>
    Public Sub Wallboard_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        Try
            'Set the menue captions
            For Each Display As WallboardDisplay In Displays
                For Each Control As WallboardDefinitions.WallboardControl In Display.WallboardControls
                    If Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None Then Control.FullScreenToggleMenue.Caption = Localizer.Localize("NormalScreenMode") Else Control.FullScreenToggleMenue.Caption = Localizer.Localize("FullScreenMode")
                    If Me.TopMost Then Control.StayOnTopMenu.Caption = Localizer.Localize("CanOverlap") Else Control.StayOnTopMenu.Caption = Localizer.Localize("StayOnTop")
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Unregister and PopupMessage"
    ''' <summary>
    ''' Shows the localized reason, then after the message box is closed waits 3 seconds on the UI
    ''' thread and exits the application.
    ''' </summary>
    Private Sub WallboardAPI_OnUnregister(ByVal Sender As System.Object, ByVal Reason As wellevex.UnregisterReason) Handles WallboardAPI.Unregister
        Try
            InvokeIfRequired(Me, New Action(Sub()
                                                Try
                                                    DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                                                    DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, String.Format("{0} {1}", Localizer.Localize("Unregister"), Localizer.Localize(Reason)), Localizer.Localize("Unregister"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    System.Threading.Thread.Sleep(3000)
                                                    Application.Exit()
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the popup with an icon matching its type; any type other than Information, Warning or
    ''' Error is shown with the warning icon.
    ''' </summary>
    Private Sub WallboardAPI_PopupMessageReceived(sender As Object, e As wellevex.Client.PopupMessageEventArgs) Handles WallboardAPI.PopupMessageReceived
        Try
            InvokeIfRequired(Me, New Action(Sub()
                                                Try
                                                    DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                                                    Select Case e.IconType
                                                        Case VellaTo.AlarmSystem.EventLogType.Information
                                                            DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, e.PopupBody, e.PopupHead, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                        Case VellaTo.AlarmSystem.EventLogType.Warning
                                                            DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, e.PopupBody, e.PopupHead, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        Case VellaTo.AlarmSystem.EventLogType.Error
                                                            DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, e.PopupBody, e.PopupHead, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case Else
                                                            DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, e.PopupBody, e.PopupHead, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                    End Select
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "TraceHead"
    ''' <summary>
    ''' The trace head is the API name followed by ": ", or the form's type name when there is no
    ''' API; on error the fixed head "Wallboard: " is used.
    ''' </summary>
    Private Sub UpdateTraceHead()
        Try
            Dim Name As String = If(WallboardAPI IsNot Nothing, WallboardAPI.Name, Me.GetType.Name)
            trace.Head = wellevex.Tracing.Trace.CreateString(New Object() {Name, ": "})
        Catch ex As Exception
            trace.Error(ex)
            trace.Head = "Wallboard: "
        End Try
    End Sub
#End Region
#Region "Finalizer"
    ''' <summary>
    ''' Stops both timers when the form is finalized; errors here are ignored so the base finalizer
    ''' always runs.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If CycleTimer IsNot Nothing Then CycleTimer.Stop()
            If UpdateTimer IsNot Nothing Then UpdateTimer.Stop()

        Catch ex As Exception

        Finally
            MyBase.Finalize()
        End Try
    End Sub
#End Region
#End Region
End Class
