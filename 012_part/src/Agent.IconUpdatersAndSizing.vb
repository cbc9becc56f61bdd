' Starts the form's background status and icon updaters and keeps the toolbar form's layout in
' step with its size and position. It also sets the default button images and keeps the
' call-recording buttons in step with the phone manager's state. Move and resize handlers remember
' the last undocked normal bounds, then ask for a layout save. SizeControlArea fits the controls
' area between the top button strip and the status bar. Recording events and clicks pass through
' API, and every image change is marshalled to the UI thread with InvokeIfRequired.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports wellevex.Agent
Imports wellevex.Agent.APIEnums
Imports wellevex.Callbacks
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Desktop.DesktopControls
Imports wellevex.Message
Imports wellevex.SwyxWareEnums
Imports SwyxWareAPI
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraLayout.Utils
Imports wellevex.Tickets
Imports myCCControls
Imports myCCControls.FormHelper
Imports DevExpress.XtraTab
Imports DevExpress.XtraRichEdit.Model
Imports IconManager
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex.SwxPhoneManager
Imports wellevex.Administration
Imports wellevex.Tickets.Commands
Imports wellevex.SwyxClientMessages

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation

#Region "Added due to DesktopToolbar Inheritance"
    ''' <summary>
    ''' Starts five threads, one for each updater loop: the taskbar icon progress, the agent status
    ''' text, the contact status text, the agent icons and the statistics text. Each thread catches
    ''' and traces its own exceptions, so a failing updater ends only its own thread. No thread
    ''' reference is kept, and nothing sets an order between the threads.
    ''' </summary>
    Private Sub StartIconUpdaters()
        Dim staTIcon As New Thread(Sub()
                                       Try
                                           Set_Taskbar_Icon_Progress()
                                       Catch ex As Exception
                                           trace.Error(ex)
                                       End Try
                                   End Sub)
        staTIcon.Start()

        Dim staTStatusAgent As New Thread(Sub()
                                               Try
                                                   AgentStatusBarText_Updater()
                                               Catch ex As Exception
                                                   trace.Error(ex)
                                               End Try
                                           End Sub)
        staTStatusAgent.Start()

        Dim staTStatusContact As New Thread(Sub()
                                                Try
                                                    ContactStatusBarText_Updater()
                                                Catch ex As Exception
                                                    trace.Error(ex)
                                                End Try
                                            End Sub)
        staTStatusContact.Start()

        Dim staTIconAgents As New Thread(Sub()
                                             Try
                                                 Icons_Updater()
                                             Catch ex As Exception
                                                 trace.Error(ex)
                                             End Try
                                         End Sub)
        staTIconAgents.Start()

        Dim staTStatusStatistics As New Thread(Sub()
                                                   Try
                                                       StatisticsStatusBarText_Updater()
                                                   Catch ex As Exception
                                                       trace.Error(ex)
                                                   End Try
                                               End Sub)
        staTStatusStatistics.Start()
    End Sub

    ''' <summary>
    ''' Bounds from the most recent Normal, non-docking state, so a docked, maximized or minimized
    ''' position never replaces them.
    ''' </summary>
    Private lastSize As Size
    Private lastLocation As Point
    Private Sub Agent_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Location is only recorded while the window is Normal and not docking; startSaveLayout
        ' runs on every move regardless.
        If Me.WindowState = FormWindowState.Normal Then
            If Not docking Then
                lastLocation = Me.Location
            End If
        End If

        startSaveLayout()
    End Sub

    ''' <summary>
    ''' Records the size under the same Normal, non-docking rule as the move handler, then refits
    ''' the controls area before asking for a layout save.
    ''' </summary>
    Private Sub Agent_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Normal Then
            If Not docking Then
                lastSize = Me.Size
            End If
        End If

        SizeControlArea()
        startSaveLayout()
    End Sub

    ''' <summary>
    ''' Fits ControlsArea into the client area below StandardButtonsLayoutControl and above the
    ''' status bar. It widens and shifts the area by the layout item padding on each side, so that
    ''' padding falls outside the visible edges.
    ''' </summary>
    Private Sub SizeControlArea()
        Try
            ' Skipped until the window handle exists and while the form has no border; in those
            ' cases the area keeps its current bounds.
            If Me.IsHandleCreated Then
                If Me.FormBorderStyle <> FormBorderStyle.None Then
                    ' The status bar's drawn control is reached through its non-public BarControl
                    ' property, because its real height is needed. If the property is missing,
                    ' GetProperty returns Nothing, and the exception that follows is traced by the
                    ' Catch.
                    Dim myProperty As PropertyInfo = StatusBar.GetType().GetProperty("BarControl", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Dim myStatusBar As DevExpress.XtraBars.Controls.CustomBarControl = CType(myProperty.GetValue(StatusBar, Nothing), DevExpress.XtraBars.Controls.CustomBarControl)
                    ' Example: client height 600, button strip 40, status bar 24, padding 5 gives
                    ' 600 - 40 - 24 + 10 = 546. With those numbers the width is client width + 10
                    ' and the location is (-5, 35).
                    ControlsArea.Height = Me.ClientSize.Height - StandardButtonsLayoutControl.Height - myStatusBar.Height + 2 * myCCLayoutControlItem.PaddingSize
                    ControlsArea.Width = Me.ClientSize.Width + 2 * myCCLayoutControlItem.PaddingSize
                    ControlsArea.Location = New Point(-1 * myCCLayoutControlItem.PaddingSize, StandardButtonsLayoutControl.Height - myCCLayoutControlItem.PaddingSize)
                    ' ControlsArea overlaps the button strip by one padding, so the strip is
                    ' raised to stay visible and clickable.
                    StandardButtonsLayoutControl.BringToFront()
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Methods"

#Region " Updates "

    ''' <summary>
    ''' Sets the starting images on the UI thread: Medium images for form buttons and Small glyphs
    ''' for the matching status bar items. The record images here are red until
    ''' Create_RecordButtonImage works out the real state.
    ''' </summary>
    Public Sub InitIcons()
        Me.InvokeIfRequired(
            Sub()
                BTN_ClearLayout.Image = AgentImageManager.GetImage(DesignerType.Clear, IconSize.Medium)
                BTN_OpenLayout.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Medium)

                BTN_MicrophoneMute.Image = AgentImageManager.GetImage(MicromuteType.Muted, IconSize.Medium)
                BTN_MicrophoneMute_Statusbar.Glyph = AgentImageManager.GetImage(MicromuteType.Muted, IconSize.Small)

                BTN_Activity.Image = AgentImageManager.GetImage(ActivityType.Manual, IconSize.Medium)
                BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(ActivityType.Manual, IconSize.Small)

                BTN_Logoff_Statusbar.Glyph = AgentImageManager.GetImage(ControlTypes.Logoff, ControlState.GRAY, IconSize.Small)

                BTN_Wrapup.Image = AgentImageManager.GetImage(WrapupType.[No], IconSize.Medium)
                BTN_Wrapup_Statusbar.Glyph = AgentImageManager.GetImage(WrapupType.[No], IconSize.Small)

                BTN_AcceptPhoneCall.Image = AgentImageManager.GetImage(ChannelType.PhoneCall, ChannelState.Ringing, IconSize.Medium)
                BTN_AcceptPhoneCall_Statusbar.Glyph = AgentImageManager.GetImage(ChannelType.PhoneCall, ChannelState.Ringing, IconSize.Small)

                BTN_AcceptTextbasedContact.Image = AgentImageManager.GetImage(ChannelType.EMail, ChannelState.Ringing, IconSize.Medium)
                BTN_AcceptTextbasedContact_Statusbar.Glyph = AgentImageManager.GetImage(ChannelType.EMail, ChannelState.Ringing, IconSize.Small)

                BTN_Reporting.Image = AgentImageManager.GetImage(ControlTypes.Reporting, ControlState.RED, IconSize.Medium)
                BTN_Record.Image = AgentImageManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium)
                BTN_Record_Statusbar.Glyph = AgentImageManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Small)
            End Sub)
    End Sub

    ''' <summary>
    ''' Raised for recording changes in both directions, so the record buttons are redrawn from the
    ''' current state each time.
    ''' </summary>
    Private Sub PhoneManager_RecordingStarted(sender As Object, e As wellevex.Client.ConversationRecordingEventArgs) Handles API.ConversationRecordingChanged
        Create_RecordButtonImage()
    End Sub

    ''' <summary>
    ''' Sets the record buttons from the phone manager state on the UI thread. With no phone
    ''' manager, or with CTI in use, recording shows red and disabled. Otherwise GetRecordingState
    ''' decides. A state outside the three listed cases leaves image and Enabled as they were.
    ''' </summary>
    Public Sub Create_RecordButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    If API.PhoneManager IsNot Nothing Then
                        If API.PhoneManager.CTIState <> CTIState.NotUsed Then
                            BTN_Record.Image = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium)
                            BTN_Record.Enabled = False
                            BTN_Record_Statusbar.Glyph = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Small)
                        Else
                            Dim currentRecordingState As VellaTo.RecordingState = API.GetRecordingState()
                            Select Case currentRecordingState
                                Case VellaTo.RecordingState.RecordingPossible
                                    'set button to be clickable and not changed
                                    BTN_Record.Enabled = True
                                    BTN_Record.Image = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.GRAY, IconSize.Medium)
                                    BTN_Record_Statusbar.Glyph = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.GRAY, IconSize.Small)
                                Case VellaTo.RecordingState.isRecording
                                    'set button to be clickable and changed
                                    BTN_Record.Enabled = True
                                    BTN_Record.Image = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium)
                                    BTN_Record_Statusbar.Glyph = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Small)
                                Case VellaTo.RecordingState.RecordingImpossible
                                    'set button to be NOT clickable and changed
                                    BTN_Record.Enabled = False
                                    BTN_Record.Image = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium)
                                    BTN_Record_Statusbar.Glyph = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Small)

                            End Select
                        End If
                    Else
                        ' The status bar glyph is not redrawn on this path; only its Enabled state
                        ' follows below.
                        BTN_Record.Image = FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium)
                        BTN_Record.Enabled = False
                    End If

                    ' The status bar item always mirrors the form button's Enabled state, whatever
                    ' branch ran above.
                    BTN_Record_Statusbar.Enabled = BTN_Record.Enabled
                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub)

    End Sub

    ''' <summary>
    ''' Shared by the form button and the status bar item. The click does nothing unless the
    ''' effective agent profile uses the integrated softphone.
    ''' </summary>
    Private Sub BTN_CallRecord_Click(sender As Object, e As EventArgs) Handles BTN_Record_Statusbar.ItemClick, BTN_Record.Click
        If Not CType(API.Agent, VellaTo.GeneralDefinitions.Struct_Agent).EffectiveAgentProfile.UseIntegratedSofphone Then
            Exit Sub
        End If

        ' Permission comes from GetRecordingPermission, which is a separate call from the
        ' GetRecordingState used to draw the button.
        Dim Rights As VellaTo.RecordingState = _API.GetRecordingPermission()

        Select Case Rights
            ' Only a permission of Available allows a click to toggle recording. Every other value is
            ' just traced.
            Case VellaTo.RecordingState.RecordingPossible
                trace.Verbose("Recording clicked and permitted")
                ' Toggles: an active recording is stopped, otherwise a new one is started. The
                ' images are not changed here, only in Create_RecordButtonImage.
                If API.PhoneManagerIsRecording Then
                    API.StopCallRecording()
                Else
                    ' TryCast yields Nothing when the event argument is not a
                    ' BasePhoneManagerLine, and StartCallRecording gets that Nothing.
                    API.StartCallRecording(TryCast(CObj(e), wellevex.PhoneManager.BasePhoneManagerLine))
                End If
            Case Else
                trace.Verbose("Recording clicked and NOT permitted")
        End Select
    End Sub

#End Region

#End Region


End Class
