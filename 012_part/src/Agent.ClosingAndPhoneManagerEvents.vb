' Window lifecycle, layout persistence and phone-manager event handling for the agent toolbar
' form. FormClosing decides whether a close may go ahead: it blocks while conversations or lines
' are busy, asks the server for logoff permission, and saves culture, theme and layout. FormClosed
' then tears down controls, lines, API and logging, and wakes the updater events. Phone-manager
' and API events mostly refresh the title, icons and status bar by signalling the shared updater
' events or by marshalling work onto the UI thread. LogoffAllowed ties the two paths together:
' PhoneManager_Terminated sets it and closes the form again.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Timers
Imports DesktopDock
Imports DevExpress.Utils.Animation
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports IconManager
Imports Microsoft.Win32
Imports wellevex.Client
Imports wellevex.Tracing
Imports wellevex.Agent
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports myCCControls
Imports PhoneManager
Imports ControlTypes = VellaTo.ControlTypes
Imports ControlState = IconManager.ControlState
Imports IconSize = IconManager.IconSize
Imports DevExpress.LookAndFeel
Imports myCCReport

Partial Public Class Agent
    Inherits ApplicationDesktopToolbar
    Implements IUITranslation

#Region " Fields "

    ''' <summary>
    ''' Auto-reset signal that FormClosed sets, together with the other updater events, during
    ''' shutdown.
    ''' </summary>
    Private Icon_Progress As New AutoResetEvent(False)
    ''' <summary>
    ''' Cached from the phone manager each time this agent's own data changes in AgentDataChanged.
    ''' </summary>
    Private ConnectedPBX As String
    ''' <summary>
    ''' While True, the SerializedLayout setter ignores every incoming layout.
    ''' </summary>
    Private ConnectionLostOccurred As Boolean
    ''' <summary>
    ''' Form that FormClosing closes on its own thread and that Set_Theme re-skins; when it is
    ''' Nothing, both steps are skipped.
    ''' </summary>
    Private ReportingForm As XtraForm

#End Region

#Region " Properties "

    ''' <summary>
    ''' One-second timer; FormClosed stops it if it exists.
    ''' </summary>
    Private WithEvents SystemEvents_Timer As New System.Timers.Timer(1000)
    ''' <summary>
    ''' One-second timer; FormClosed stops it first, so no layout save starts while the API and
    ''' controls are being torn down.
    ''' </summary>
    Private WithEvents saveLayoutTimer As New System.Timers.Timer(1000)

#End Region

    Private Sub Agent_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Teardown order matters: controls and lines are stopped before the agent is
            ' unregistered, and the phone manager and API are closed before logging stops.
            Me.saveLayoutTimer?.Stop()
            Me.UpdaterEventsRunning = False
            ' Walks the whole control tree from the form down and calls Stop on every control that
            ' implements IStopHandling.
            Me.InvokeStop(Me)
            Dim _Line As GeneralDefinitions.Line

            If API.Agent IsNot Nothing Then
                For Each _Line In API.Agent.Lines
                    If TypeOf _Line Is VellaTo.IStopHandling Then
                        CType(_Line, VellaTo.IStopHandling).[Stop]()
                    End If
                Next
            End If

            API.Request_UnregisterAgent()
            API.PhoneManager.Close()
            API.Stop()
            LogWriter.GetLogWriter.Close()
            LogWriter.GetLogWriter.StopThread()

            ' Each updater event is signalled after UpdaterEventsRunning was cleared, so any
            ' thread blocked on one of them is released and can see that flag.
            Icons_UpdaterEvent.[Set]()
            Icon_Progress.[Set]()
            AgentStatusBarText_UpdaterEvent.[Set]()
            ContactStatusBarText_UpdaterEvent.[Set]()
            StatisticsStatusBarText_UpdaterEvent.[Set]()

            If SystemEvents_Timer IsNot Nothing Then SystemEvents_Timer.Stop()

            'Cleaning up recording folder after closing program:
            Dim FileArray As String() = Directory.GetFiles(FormHelper.RecordingsDirectory)
            ' Only the files are deleted, not the directory; a file that cannot be removed is
            ' logged and the loop moves on to the next one.
            For Each filename As String In FileArray
                Try
                    File.Delete(filename)
                Catch ex As Exception
                    trace.[Error]("Can't remove file: ", filename, ControlChars.NewLine, ex)
                End Try
            Next
        Catch ex As Exception
            trace.[Error](ex)
        Finally
            ' API carries WithEvents handlers, so assigning Nothing also detaches every Handles
            ' API.* handler in this class, whether or not teardown threw.
            API = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first: a control is stopped before its children. Each recursive call has its own Try,
    ''' so a failing child is logged and its siblings are still visited; a throw in a control's own
    ''' Stop skips that control's children.
    ''' </summary>
    Private Sub InvokeStop(Control As Control)
        Try
            If TypeOf Control Is VellaTo.IStopHandling Then
                CType(Control, VellaTo.IStopHandling).[Stop]()
            End If

            If Control.Controls IsNot Nothing AndAlso Control.Controls.Count > 0 Then
                For Each c As Control In Control.Controls
                    InvokeStop(c)
                Next
            End If

        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without an API, an agent or a confirmed MCC connection, the close goes ahead unchecked;
    ''' PhoneManager_CTIStateChanged relies on this when the user declines CTI.
    ''' </summary>
    Private Sub Agent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If API Is Nothing OrElse API.Agent Is Nothing OrElse
                API.IsMCCConnected <> TriState.True Then
                Return
            End If

            ' The close is blocked while the agent holds channels, or while the phone manager is
            ' active and no line is ringing. The non-short-circuit And evaluates HasLineInState
            ' even when the manager is inactive. For example, zero channels with an active manager
            ' and an idle line is blocked, but the same case with a ringing line is let through.
            If (API.Agent.Channels.Count <> 0) OrElse
                (API.PhoneManager.IsActive And Not API.PhoneManager.HasLineInState(ChannelState.Ringing)) Then
                e.Cancel = True

                ' The message boxes are queued with BeginInvoke, so the close event finishes
                ' before the user sees why the close was denied.
                If API.Agent.Channels.Count > 0 Then
                    Me.BeginInvokeIfRequired(
                        Sub()
                            Try
                                XtraMessageBox.Show(Localizer.Localize("LogoffDeniedConversationInProgress"))

                            Catch ex As Exception
                                trace.[Error](ex)
                            End Try
                        End Sub)

                Else
                    Me.BeginInvokeIfRequired(
                        Sub()
                            Try
                                XtraMessageBox.Show(Localizer.Localize("LogoffDeniedLineUsed"))

                            Catch ex As Exception
                                trace.[Error](ex)
                            End Try
                        End Sub)

                End If
            Else
                ' On the first attempt the close is cancelled and permission is requested.
                ' LogoffAllowed is set True in PhoneManager_Terminated, which then calls Close
                ' again and reaches the branch below.
                If LogoffAllowed = False Then
                    e.Cancel = True
                    API.Request_Logoff_Permission()
                Else
                    ' The open forms are copied into a list first, because closing a form removes
                    ' it from OpenForms and enumerating that collection while it changes would
                    ' throw.
                    Dim openChildForms = New List(Of Form)

                    For Each _form As Form In My.Application.OpenForms
                        If _form Is Me Then Continue For
                        openChildForms.Add(_form)
                    Next

                    For Each child In openChildForms
                        Try
                            ' A child that fails to close is ignored, so the remaining forms still
                            ' get closed.
                            child.Close()
                        Catch ex As Exception

                        End Try
                    Next

                    If ReportingForm IsNot Nothing Then
                        ' ReportingForm is closed through Invoke, on the thread that owns it.
                        ReportingForm.Invoke(
                            Sub()
                                ReportingForm.Close()
                            End Sub)
                    End If
                End If

                ' Culture, theme and layout are saved on both paths of this branch, so they are
                ' also stored when the close is only cancelled to wait for logoff permission.
                MyRegistry.[String]("Culture") = GeneralFunctions.CurrentCulture.Name
                MyRegistry.[String]("Theme") = LookAndFeel.ActiveSkinName
                Me.saveLayout()
            End If
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hidden keeps the designer from writing this byte array into the generated form code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overloads Property SerializedLayout As Byte()
        Get
            ' Layout is suspended during serialization and resumed in Finally, even when saving
            ' throws.
            ControlsArea.SuspendLayout()

            Try
                Using memoryStream As MemoryStream = New MemoryStream()
                    memoryStream.Seek(0, SeekOrigin.Begin)
                    ControlsArea.SaveLayoutToStream(memoryStream)
                    memoryStream.Flush()
                    ' ToArray returns the whole buffer regardless of the stream position, so the
                    ' bytes written by SaveLayoutToStream come back complete.
                    Return memoryStream.ToArray()
                End Using
            Finally
                ControlsArea.ResumeLayout()
            End Try
        End Get
        Set(value As Byte())
            Try
                ' The restore runs on the UI thread, because ControlsArea is a control.
                If Not ConnectionLostOccurred Then
                    Me.InvokeIfRequired(
                        Sub()
                            ControlsArea.SuspendLayout()
                            Try

                            ' A null or empty layout falls back to the default embedded in
                            ' CCAgent (CCAgent.Resources.defaultLayout.xml). If the resource is
                            ' missing, the layout stays unchanged.
                            If value Is Nothing OrElse value.Length = 0 Then
                                Dim resourceAssembly As Assembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(ass) ass.GetName().Name = "CCAgent")

                                If resourceAssembly IsNot Nothing Then
                                    Using stream As Stream = resourceAssembly.GetManifestResourceStream("CCAgent.Resources.defaultLayout.xml")

                                        If stream Is Nothing Then
                                            ' Returning here only leaves the lambda; the Finally
                                            ' below still resumes layout.
                                            Return
                                        End If

                                        Using reader = New StreamReader(stream)
                                            ' The embedded resource is read as text and re-encoded
                                            ' as UTF-8 bytes before being handed to
                                            ' RestoreLayoutFromStream.
                                            Dim xmlstring = reader.ReadToEnd()
                                            Dim memByte As Byte() = System.Text.Encoding.UTF8.GetBytes(xmlstring)

                                            Using memoryStream As MemoryStream = New MemoryStream(memByte)
                                                ControlsArea.RestoreLayoutFromStream(memoryStream)
                                            End Using
                                        End Using
                                    End Using
                                End If

                            Else
                                Using memoryStream As MemoryStream = New MemoryStream(value)
                                    ControlsArea.RestoreLayoutFromStream(memoryStream)
                                End Using
                            End If
                            Finally
                                ControlsArea.ResumeLayout()
                            End Try
                        End Sub)
                End If
            Catch ex As Exception
                trace.[Error](ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts the requested bounds only when they lie completely inside the combined working area
    ''' of all screens; otherwise it falls back to a window at (0,0) of at most 640x400.
    ''' </summary>
    Private Sub SetWindowBounds(X As Integer, Y As Integer, Width As Integer, Height As Integer)
        Try
            Dim intendedWindowBounds As New Rectangle(X, Y, Width, Height) 'Window bounds to store prior to bringing back into visible screen area
            trace.Info("New window location: (", X, ",", Y, "), width: ", Width, ", height: ", Height)

            'Find bounds of all working areas combined
            Dim totalWorkingArea As Rectangle
            ' The combined area starts as an empty rectangle at (0,0). X moves left only for
            ' screens with a negative X, widths are summed and height is the tallest screen. For
            ' example, two 1920x1040 screens side by side give (0,0,3840,1040), so
            ' (100,100,800,600) fits but (3500,100,800,600) does not.
            totalWorkingArea.Y = 0

            ' get screen bounds of all screens
            For Each currentScreen In Screen.AllScreens
                If totalWorkingArea.X > currentScreen.WorkingArea.X Then
                    totalWorkingArea.X = currentScreen.WorkingArea.X
                End If

                totalWorkingArea.Width += currentScreen.WorkingArea.Width

                If totalWorkingArea.Height < currentScreen.WorkingArea.Height Then
                    totalWorkingArea.Height = currentScreen.WorkingArea.Height
                End If
            Next

            If totalWorkingArea.Contains(intendedWindowBounds) Then
                trace.Info("Window is within working area")
                Bounds = intendedWindowBounds

            Else
                ' Each fallback dimension is capped by the primary working area. On a 1024x768
                ' primary the window becomes 640x400; on a 600x350 working area it becomes
                ' 600x350.
                Bounds = New Rectangle(0, 0,
                                       If(Screen.PrimaryScreen.WorkingArea.Width >= 640, 640, Screen.PrimaryScreen.WorkingArea.Width),
                                       If(Screen.PrimaryScreen.WorkingArea.Height >= 400, 400, Screen.PrimaryScreen.WorkingArea.Height))

                trace.Info("Window was not within working area. New window location: (", Bounds.X, ",", Bounds.Y, "), width: ", Bounds.Width, ", height: ", Bounds.Height)
            End If
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Places the form on the screen that contains the centre of the requested rectangle and
    ''' maximizes it there, falling back to the primary screen.
    ''' </summary>
    Private Sub MaximizeWindowsToScreen(X As Integer, Y As Integer, Width As Integer, Height As Integer)
        Try
            ' Width / 2 is floating-point division and CInt rounds to even. For example, X=2000,
            ' Y=100, W=800, H=600 gives centre (2400,400), which lies on a second screen starting
            ' at X=1920.
            Dim intendedMiddlePointOfWindows As New Point(CInt(X + Width / 2), CInt(Y + Height / 2)) 'Point to store prior to bringing back into visible screen area
            trace.Info("New window location: (", X, ",", Y, "), width: ", Width, ", height: ", Height)

            ' Try find a screen to put this window on
            For Each currentScreen In Screen.AllScreens
                If Not currentScreen.Bounds.Contains(intendedMiddlePointOfWindows) Then Continue For

                ' Bring the Form on this screen 
                Location = New Point(currentScreen.Bounds.X + 1, currentScreen.Bounds.Y + 1)

                WindowState = FormWindowState.Maximized
                Return
            Next

            ' Could not find a screen we move form to the primary
            Location = New Point(Screen.PrimaryScreen.Bounds.X + 1, Screen.PrimaryScreen.Bounds.Y + 1)
            WindowState = FormWindowState.Maximized

        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

#Region " Phone manager related "

    Private Sub PhoneManager_AudioDeviceChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub PhoneManager_CTIStateChanged(sender As Object, e As CTIState)
        If API.IsMCCConnected <> TriState.True Then
            ' CTI start is only confirmed with the user when no MCC connection exists. OK enables
            ' CTI mode on a background task so the dialog thread is not blocked; any other answer
            ' closes the agent window.
            If e = CTIState.Starting Then 'Ask user before starting CTI
                Me.InvokeIfRequired(
                    Sub()
                        Try
                            Dim answer As New InfoForm(Localizer.Localize("StartCTI"), Localizer.Localize("CTI"), True)
                            If answer.ShowDialog() = DialogResult.OK Then
                                Task.Factory.StartNew(Sub()
                                                          Try
                                                              If API.PhoneManager IsNot Nothing Then
                                                                  API.PhoneManager.UseInCTIMode = True
                                                              End If
                                                          Catch ex As Exception
                                                              trace.[Error](ex)
                                                          End Try
                                                      End Sub)
                            Else
                                Close()
                            End If
                        Catch ex As Exception
                            trace.[Error](ex)
                        End Try
                    End Sub)
            End If
        End If
    End Sub

    Private Sub PhoneManager_NeedRegistrationData(sender As Object, e As EventArgs)
        Me.InvokeIfRequired(
            Sub()
                Try
                    ' Only one login form exists at a time. Its FormClosed handler disposes it and
                    ' clears the field, so a later request opens a fresh form.
                    If PBXLoginInfoForm Is Nothing Then
                        PBXLoginInfoForm = New PBXLoginInfoForm(API)
                        PBXLoginInfoForm.Show()
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)
    End Sub

    Private Sub PBXLoginInfoForm_FormClosed(sender As Object, e As EventArgs) Handles PBXLoginInfoForm.FormClosed
        If PBXLoginInfoForm IsNot Nothing Then
            PBXLoginInfoForm.Dispose()
            PBXLoginInfoForm = Nothing
        End If
    End Sub

    Private Sub PhoneManager_PBXDown(sender As Object, e As EventArgs)
        Try
            ' Wakes the icon updater and refreshes the title before the warning box blocks.
            Icons_UpdaterEvent.[Set]()

            Set_FormTitle()

            XtraMessageBox.Show(Localizer.Localize("PBXDown"), Localizer.Localize("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub PhoneManager_PBXUp(sender As Object, e As EventArgs)
        Try
            Icons_UpdaterEvent.[Set]()

            Set_FormTitle()
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub PhoneManager_Registered(sender As Object, e As wellevex.PhoneManager.BasePhoneManagerRegisteredEventArgs)
        Try
            Set_FormTitle()

        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub PhoneManager_Terminated(sender As Object, e As EventArgs)
        ' Queued on the UI thread. Setting LogoffAllowed lets FormClosing skip the permission
        ' request. Close is only called while the updater events are still running, that is,
        ' before FormClosed has begun teardown.
        Me.BeginInvokeIfRequired(
            Sub()
                Try
                    LogoffAllowed = True

                    If UpdaterEventsRunning Then
                        Close()
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)

        Try
            ' Runs immediately on the calling thread, so the title may refresh before the queued
            ' close runs.
            Set_FormTitle()
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub PhoneManager_UserDataChanged(sender As Object, e As wellevex.PhoneManager.UserDataChangedEventArgs)
        Try
            Set_FormTitle()
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub PhoneManager_MicrophoneMuteChanged(sender As Object, e As wellevex.Client.AgentMicrophoneMuteChangeEventArgs) Handles API.my_AgentMicrophoneMutChanged
        ' The icon refresh is signalled and the mute display is updated together on the UI thread.
        Me.InvokeIfRequired(
            Sub()
                Icons_UpdaterEvent.[Set]()
                SetMicrophoneMuteInfo(sender, e)
            End Sub)
    End Sub

    Private Sub api_my_LineStateChanged(sender As Object, e As wellevex.Client.AgentLineStateChangeEventArgs) Handles API.my_AgentLineStateChanged
        Try
            Set_BTN_PhoneCall_Icon()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub PhoneManager_RichPresenceStateChanged(sender As Object, e As wellevex.PhoneManager.RichPresenceStateChangeEventArgs)
    End Sub

#End Region

#Region " Max handling time "

    ''' <summary>
    ''' Runs on the UI thread and wakes the icon updater before the maximum-handling-time alarm is
    ''' raised.
    ''' </summary>
    Private Sub On_MaxHandlingTime_Received(sender As Object, e As AgentMaxHandlingTimeEventArgs) Handles API.my_AgentMaxHandlingTimeReached
        Try
            Me.InvokeIfRequired(
                Sub()
                    Try
                        Icons_UpdaterEvent.[Set]()
                        AlarmOccurred_MaxHandlingTime(sender, e)
                    Catch ex As Exception
                        trace.[Error](ex)
                    End Try
                End Sub)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the maximum-time handler, for the warning threshold.
    ''' </summary>
    Private Sub On_WarnHandlingTime_Received(sender As Object, e As AgentWarnHandlingTimeEventArgs) Handles API.my_AgentWarnHandlingTimeReached
        Try
            Me.InvokeIfRequired(
                Sub()
                    Try
                        Icons_UpdaterEvent.[Set]()
                        AlarmOccurred_WarnHandlingTime(sender, e)
                    Catch ex As Exception
                        trace.[Error](ex)
                    End Try
                End Sub)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

#End Region

#Region " API event handler "

    ''' <summary>
    ''' Shared by nine API events. Icons, logoff button and record image are refreshed only when the
    ''' event concerns this agent, compared by ID; the status bar text is refreshed for any agent.
    ''' </summary>
    Private Sub AgentStateChanged(sender As Object, e As AgentEventArgs) Handles API.AgentActivityChanged, API.AgentChannelAdded, API.AgentChannelRemoved, API.AgentConfigChanged, API.AgentLineStateChanged, API.AgentLoggedOff, API.AgentLoggedOn, API.AgentWrapupChanged, API.AgentWrapupTerminated
        Try
            If e IsNot Nothing AndAlso e.Agent IsNot Nothing AndAlso
                API.Agent IsNot Nothing Then

                trace.Verbose("State changed for agent ", e.Agent.Name)
                If e.Agent.ID = API.Agent.ID Then
                    Icons_UpdaterEvent.[Set]()
                    Set_BTN_Logoff_Statusbar_Icon()
                    Create_RecordButtonImage()


                    ' The inactivity warning appears only when an activity event turns on, that
                    ' is, State is True, and its activity type is the inactivity-break start.
                    If TypeOf e Is ActivityEventArgs AndAlso
                        CType(e, ActivityEventArgs).State AndAlso
                        CType(e, ActivityEventArgs).ActivityType?.ID = ActivityBase.Activity.InactivityBreakBegin Then
                        'Show warning, that user is not active right now

                        Me.BeginInvokeIfRequired(
                            Sub()
                                ' Allowing custom look and feel makes the message box use the
                                ' form's current skin, which is passed in as the first argument.
                                XtraMessageBox.AllowCustomLookAndFeel = True
                                XtraMessageBox.Show(LookAndFeel, Localizer.Localize("You are inactive"), Localizer.Localize("Pause"), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            End Sub)
                    End If
                End If

                AgentStatusBarText_UpdaterEvent.[Set]()

            End If
        Catch ex As Exception
            trace.[Error](ex)
        End Try
    End Sub

    Private Sub AgentDataChanged(sender As Object, e As AgentEventArgs) Handles API.my_AgentConfigChanged
        Try
            trace.Verbose("Data changed for agent ", e.Agent)

            ' Reference comparison: the reconfiguration below only runs when the event carries the
            ' same agent object that API holds.
            If e.Agent Is API.Agent Then
                If API IsNot Nothing AndAlso API.PhoneManager IsNot Nothing Then ConnectedPBX = API.PhoneManager.ConnectedPBX

                Set_Culture()
                Set_Theme()
                Set_FormTitle()
                ApplyPermissions()
                InitHotKeys()
                Update_QualificationEntries()

                ' Supervisor data is requested only on the switch into supervisor view, not again
                ' while that view is already active.
                If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile.IsSupervisor AndAlso Not AgentsControl.SupervisorView Then
                    API.Request_ReportDesigns()
                    API.Request_Reports()
                    API.Request_Agents()
                End If

                ' The layout is captured before SupervisorView changes and reapplied afterwards,
                ' so the arrangement that existed before the switch is restored.
                Dim layout = AgentsControl.SerializedLayout
                AgentsControl.SupervisorView = API.Agent.EffectiveAgentProfile.IsSupervisor
                AgentsControl.SerializedLayout = layout
            End If

            AgentStatusBarText_UpdaterEvent.[Set]()
            SetUIButtons()
            Icons_UpdaterEvent.[Set]()

        Catch ex As Exception
            trace.[Error](ex)
        End Try

        ' Outside the Try, so the logoff button is refreshed even when an earlier step threw.
        Set_BTN_Logoff_Statusbar_Icon()
    End Sub

    Private Sub Update_QualificationEntries()
        Me.InvokeIfRequired(
            Sub()
                Try
                    ' Each list is assigned only when it is non-null, so a missing list leaves the
                    ' control's previous entries in place.
                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveSkills IsNot Nothing Then
                        SkillSettingsControl.SkillQualificationEntries = API.Agent.EffectiveSkills
                    End If

                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveLanguages IsNot Nothing Then
                        LanguageSettingsControl.LanguageQualificationEntries = API.Agent.EffectiveLanguages
                    End If

                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub)
    End Sub

    Private Sub Set_Culture()
        Me.InvokeIfRequired(
            Sub()
                Try
                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                        ' An invalid culture name makes the CultureInfo constructor throw; the
                        ' error is logged and the current culture stays.
                        Dim newCulture As New CultureInfo(API.Agent.EffectiveAgentProfile.Culture)

                        'Set culture if culture has changed
                        If Not GeneralFunctions.CurrentCulture.Name = newCulture.Name Then
                            UpdateUI(newCulture)
                        End If
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)
    End Sub

    Private Sub Set_Theme()
        Me.InvokeIfRequired(
            Sub()
                Try
                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                        API.Theme = API.Agent.EffectiveAgentProfile.Theme
                        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(API.Theme)

                        ' The control area is resized only when the profile theme differs from the
                        ' form's active skin name, compared case-insensitively.
                        If Not API.Agent.EffectiveAgentProfile.Theme.ToUpper = LookAndFeel.ActiveSkinName.ToUpper Then
                            SizeControlArea()
                        End If
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)

        ' The same theme is applied on the reporting form's thread, but only if that form exists.
        ReportingForm?.InvokeIfRequired(
            Sub()
                Try
                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                        API.Theme = API.Agent.EffectiveAgentProfile.Theme
                        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(API.Theme)
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)
    End Sub

    Private Sub Set_BTN_Logoff_Statusbar_Icon()
        Me.InvokeIfRequired(
            Sub()
                Try
                    ' Both branches set the same gray icon; only the Enabled state follows whether
                    ' the agent is logged in.
                    If API.Agent IsNot Nothing AndAlso API.Agent.Login Then
                        BTN_Logoff_Statusbar.Glyph = AgentImageManager.GetImage(ControlTypes.Logoff, ControlState.GRAY, IconSize.Small)
                        BTN_Logoff_Statusbar.Enabled = True
                    Else
                        BTN_Logoff_Statusbar.Glyph = AgentImageManager.GetImage(ControlTypes.Logoff, ControlState.GRAY, IconSize.Small)
                        BTN_Logoff_Statusbar.Enabled = False
                    End If

                Catch ex As Exception
                    trace.[Error](ex)
                End Try
            End Sub)
    End Sub

#End Region


End Class
