' Handles the agent window's reactions to controller decisions and to user clicks. Language, skill
' and wrap-up permission replies from API do one of three things: forward the pending change, ask
' the user, or show a notice and put the selectors back to the agent's effective values. Call
' buttons in the main area and in the status bar share handlers that dial a preview call, advance
' the phone call or accept a signalled text contact. DockToBottom toggles the form between a
' full-width bottom toolbar showing only the status bar and a floating window. The docking flag,
' lastSize, lastLocation and StateAtDocking carry state between those two directions, and work
' that touches controls is marshalled through InvokeIfRequired or BeginInvokeIfRequired.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports DesktopDock
Imports DevExpress.Utils.Svg
Imports Wellevex.Client
Imports Wellevex.CoreLib.Inscriber
Imports Wellevex.CoreLib.Legal
Imports Wellevex.Documents
Imports myCCControls
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports wellevex.Agent
Imports wellevex.CoreLib
Imports wellevex.Tickets

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation


#Region "resizing when docked"

    ''' <summary>
    ''' Window state captured when docking starts, so undocking can put back Normal, Maximized or
    ''' Minimized, even though docking itself forces Maximized to Normal.
    ''' </summary>
    Dim StateAtDocking As FormWindowState

#End Region

#Region "Skills, Languages, Wrapup etc."


    ''' <summary>
    ''' Reloads the language selector from the agent's effective languages on the UI thread;
    ''' failures are traced rather than thrown, so it can be called from any thread.
    ''' </summary>
    Public Sub ResetLanguageSelector()
        Me.InvokeIfRequired(Sub()
                                Try
                                    LanguageSettingsControl.LanguageQualificationEntries = API.Agent.EffectiveLanguages
                                Catch ex As Exception
                                    trace.Error(ex)
                                End Try
                            End Sub)
    End Sub
    ''' <summary>
    ''' If Changes are denied, the controls have to be reset, 
    ''' to reflect the real language Conditions
    ''' </summary>
    Private Sub API_my_AgentLanguageChangePermissionReceived(sender As Object, e As ConstraintReason) Handles API.my_AgentLanguageChangePermissionReceived
        ' Permitted sends the entries currently in the selector; the other cases show a notice and
        ' may put the selector back to API.Agent.EffectiveLanguages.
        Try
            Select Case e.Permission
                Case ConstraintPermission.Permitted
                    ' Only the Permitted case sends anything to the API, and the entries are read
                    ' from the control at this moment, so they are whatever the agent has selected
                    ' when the reply arrives.
                    API.ChangeLanguages(LanguageSettingsControl.GetLanguageQualificationEntries())

                Case ConstraintPermission.Warning
                    Me.InvokeIfRequired(Sub()
                                            Using New CenterWinDialog(Me)
                                                ' OrMax gets the short and long texts as lambdas
                                                ' plus the controller's reason from e.Reject(). Only
                                                ' a Yes answer discards the agent's edits by
                                                ' reloading the effective languages; any other
                                                ' answer leaves the selector as edited, and this
                                                ' handler sends nothing.
                                                If My.Application.Question(Me).OrMax(Function() wellevex.Localization.Localizer.Localize(AgentStrings.GUI_RejectController_CurrentlyRejectedByYourController),
                                                                                     Function() wellevex.Localization.Localizer.Localize(AgentStrings.GUI_RejectController_CurrentlyRejectedByYourControllerLong), e.Reject()) = _
                                                    MsgBoxResult.Yes Then
                                                    LanguageSettingsControl.LanguageQualificationEntries = API.Agent.EffectiveLanguages
                                                End If
                                            End Using
                                        End Sub)

                Case ConstraintPermission.Deny
                    Me.InvokeIfRequired(Sub()
                                            ' Unlike the Warning case, the selector is always
                                            ' reset here, after the notice is shown.
                                            My.Application.Information(Me).OrMax(Function() wellevex.Localization.Localizer.Localize(AgentStrings.GUI_RejectController_LanguageAssignmentsRejectedFromController),
                                                                                 Function() wellevex.Localization.Localizer.Localize(AgentStrings.GUI_RejectController_LanguageAssignmentsRejectedFromControllerLong), e.Reject())
                                            LanguageSettingsControl.LanguageQualificationEntries = API.Agent.EffectiveLanguages
                                        End Sub)
            End Select
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Skill counterpart of ResetLanguageSelector: reloads the effective skills on the UI thread
    ''' and traces any failure.
    ''' </summary>
    Public Sub ResetSkillSelector()
        Me.InvokeIfRequired(Sub()
                                Try
                                    SkillSettingsControl.SkillQualificationEntries = API.Agent.EffectiveSkills
                                Catch ex As Exception
                                    trace.Error(ex)
                                End Try
                            End Sub)
    End Sub
    ''' <summary>
    ''' If Changes are denied, the controls have to be reset, 
    ''' to reflect the real skill Conditions
    ''' </summary>
    Private Sub API_my_AgentSkillChangePermissionReceived(sender As Object, e As ConstraintReason) Handles API.my_AgentSkillChangePermissionReceived
        Try
            ' Same three-way decision as the language handler, but the message texts are passed as
            ' AgentStrings values directly rather than through Localizer.Localize.
            Select Case e.Permission
                Case ConstraintPermission.Permitted
                    API.ChangeSkills(SkillSettingsControl.GetSkillQualificationEntries())

                Case ConstraintPermission.Warning
                    Me.InvokeIfRequired(Sub()
                                            Using New CenterWinDialog(Me)
                                                ' On Yes the selector falls back to the effective
                                                ' skills; any other answer keeps the edited entries
                                                ' unsent.
                                                If My.Application.Question(Me).OrMax(Function() AgentStrings.GUI_RejectController_CurrentlyRejectedByYourControllerSkill,
                                                                                     Function() AgentStrings.GUI_RejectController_CurrentlyRejectedByYourControllerLongSkill, e.Reject) = _
                                                    MsgBoxResult.Yes Then
                                                    SkillSettingsControl.SkillQualificationEntries = API.Agent.EffectiveSkills
                                                End If
                                            End Using
                                        End Sub)

                Case ConstraintPermission.Deny
                    Me.InvokeIfRequired(Sub()
                                            My.Application.Information(Me).OrMax(Function() AgentStrings.GUI_RejectController_SkillAssignmentRejected,
                                                                                 Function() AgentStrings.GUI_RejectController_SkillAssignmentRejectedLong, e.Reject)
                                            ' Deny always resets the selector after the notice,
                                            ' whatever the user does with it.
                                            SkillSettingsControl.SkillQualificationEntries = API.Agent.EffectiveSkills
                                        End Sub)

            End Select
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub

    Private Sub API_OnWrapupAllowed(sender As Object, e As AgentWrapupPermissionEventArgs) Handles API.my_AgentWrapupPermissionReceived
        ' Permitted requests wrap-up at once; the other cases only inform or ask the user.
        Select Case e.ConstraintReason.Permission
            Case ConstraintPermission.Permitted
                API.Request_Wrapup()

            Case ConstraintPermission.Warning
                Me.InvokeIfRequired(Sub()
                                        Using New CenterWinDialog(Me)
                                            If My.Application.Question.OrMax(Function() AgentStrings.GUI_RejectController_WrapupRejected,
                                                                             Function() AgentStrings.GUI_RejectController_WrapupRejectedLong, e.ConstraintReason.Reject) = _
                                                MsgBoxResult.Yes Then
                                                ' A Yes answer only sets the status bar wrap-up
                                                ' button Down; Request_Wrapup is not called in this
                                                ' branch.
                                                BTN_Wrapup_Statusbar.Down = True
                                            End If
                                        End Using
                                    End Sub)

            Case ConstraintPermission.Deny
                Me.InvokeIfRequired(Sub()
                                        ' Here the long text is passed as the first lambda and the
                                        ' short text as the second, the reverse of the Warning
                                        ' question, and no reject reason is shown.
                                        My.Application.Information.OrMax(Function() AgentStrings.GUI_RejectController_WrapupRejectedLong,
                                                                         Function() AgentStrings.GUI_RejectController_WrapupRejected)
                                    End Sub)

            ' Any permission value not listed above gets the same notice as Deny.
            Case Else
                Me.InvokeIfRequired(Sub()
                                        My.Application.Information.OrMax(Function() AgentStrings.GUI_RejectController_WrapupRejectedLong,
                                                                         Function() AgentStrings.GUI_RejectController_WrapupRejected)
                                    End Sub)
        End Select

    End Sub

    ''' <summary>
    ''' Shared by the main-area button and its status bar counterpart. A preview conversation in a
    ''' dialable state is dialled; in every other case, including no preview conversation at all,
    ''' the API moves the phone call to its next state. The preview conversation is looked up before
    ''' the API is checked, and with no API nothing else happens.
    ''' </summary>
    Private Sub BTN_AcceptPhoneCall_MouseClick(sender As Object, e As System.EventArgs) Handles BTN_AcceptPhoneCall.Click, BTN_AcceptPhoneCall_Statusbar.ItemClick
        Try
            Dim conv As Struct_Conversation = GetApiPreviewConversation()

            If Not Me.API Is Nothing Then
                If conv IsNot Nothing AndAlso conv.InPreviewDialableState Then
                    Me.API.DialPreviewCall()
                Else
                    Me.API.HandleNextPhoneCallState()
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both the main-area and status bar buttons accept whichever text-based conversation the API
    ''' has signalled.
    ''' </summary>
    Private Sub BTN_AcceptTextbasedContact_Click(sender As Object, e As EventArgs) Handles BTN_AcceptTextbasedContact.Click, BTN_AcceptTextbasedContact_Statusbar.ItemClick
        Me.API.AcceptSignalledTextBasedConversation()
    End Sub
#End Region

#Region "Status Change"

    ''' <summary>
    ''' True while the form sits as a bottom toolbar; DockToBottom reads it to choose the direction
    ''' and then flips it.
    ''' </summary>
    Private Property docking As Boolean

    ''' <summary>
    ''' Floating out of the docked bar is allowed only when the agent's effective profile permits
    ''' the graphical interface.
    ''' </summary>
    Private ReadOnly Property FloatAllowed() As Boolean
        Get
            Return API.Agent.EffectiveAgentProfile.PermitGraphicalInterface

        End Get
    End Property


    ''' <summary>
    ''' Each run toggles between docked and floating; the mouse arguments are not used, and the work
    ''' is queued on the UI thread.
    ''' </summary>
    Private Sub DockToBottom(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If (Me.docking) Then
                                             ' When floating is not allowed, edge, size and hidden
                                             ' panels stay as they are, yet docking is still
                                             ' cleared below, so the next call takes the docking
                                             ' branch again.
                                             If (Me.FloatAllowed) Then
                                                 Me.Edge = ApplicationDesktopToolbar.AppBarEdges.Float

                                                 ' BarControl is a non-public status bar property,
                                                 ' read by reflection to get the height of the bar
                                                 ' strip.
                                                 Dim p_BarControl = Me.StatusBar.[GetType]().GetProperty("BarControl", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                 Dim BarControl = DirectCast(p_BarControl.GetValue(Me.StatusBar, Nothing), DevExpress.XtraBars.Controls.CustomBarControl)

                                                 Me.Width = lastSize.Width
                                                 ' The restored height adds the bar strip on top of
                                                 ' the saved size; for example, a saved 800 by 600
                                                 ' with a 30-pixel bar gives 800 by 630.
                                                 Me.Height = lastSize.Height + BarControl.Height
                                                 Me.Location = lastLocation
                                                 ' The saved state is applied after size and
                                                 ' location, so a form that was Maximized before
                                                 ' docking becomes Maximized again.
                                                 Me.WindowState = StateAtDocking
                                                 Me.TopMost = False
                                                 Me.BringToFront()


                                                 StandardButtonsLayoutControl.Show()
                                                 LayoutButtonPanel.Show()
                                                 ControlsArea.Show()
                                                 ControlsArea.Width = Me.ClientSize.Width
                                                 ' The width follows the client area, and on each
                                                 ' undock the location is moved 3 pixels right of
                                                 ' where it currently stands.
                                                 ControlsArea.Location = New Point(ControlsArea.Location.X + 3, ControlsArea.Location.Y)

                                                 Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                                             End If
                                             Me.docking = False

                                         Else

                                             Me.docking = True
                                             ' State is saved before Maximized is forced to
                                             ' Normal, so that lastSize and lastLocation below
                                             ' record normal bounds rather than maximized ones.
                                             Me.StateAtDocking = Me.WindowState
                                             If (Me.WindowState = System.Windows.Forms.FormWindowState.Maximized) Then
                                                 Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                                             End If

                                             StandardButtonsLayoutControl.Hide()
                                             LayoutButtonPanel.Hide()
                                             ControlsArea.Hide()

                                             Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                                             ' Size is taken after the border is removed, so
                                             ' lastSize is the borderless size that undocking
                                             ' restores.
                                             Me.lastSize = Me.[Size]
                                             Me.lastLocation = Me.Location
                                             ' Full primary screen width less 2 pixels and only as
                                             ' tall as the bar strip, so only the status bar
                                             ' remains visible.
                                             Me.Width = Screen.PrimaryScreen.Bounds.Width - 2

                                             Dim p_BarControl = Me.StatusBar.[GetType]().GetProperty("BarControl", BindingFlags.Instance Or BindingFlags.NonPublic)
                                             Dim BarControl = DirectCast(p_BarControl.GetValue(Me.StatusBar, Nothing), DevExpress.XtraBars.Controls.CustomBarControl)
                                             Me.Height = BarControl.Height

                                             Me.Edge = ApplicationDesktopToolbar.AppBarEdges.Bottom
                                             ' Bottom edge plus TopMost keeps the strip above
                                             ' other windows while docked.
                                             Me.TopMost = True
                                             Me.BringToFront()
                                         End If
                                     Catch ex As Exception
                                         trace.Error(ex)
                                     Finally
                                         ' Runs after either branch and after any traced
                                         ' exception, holding the thread that ran the delegate for
                                         ' one second.
                                         System.Threading.Thread.Sleep(1000)
                                     End Try
                                 End Sub)
    End Sub

#End Region

#Region "send Button selection only to main theading"

    ''' <summary>
    ''' Applies the received layout on the UI thread, then reports the active button back. The order
    ''' matters, because GetActiveButton is read from the panel only after SetLayout has applied the
    ''' new layout.
    ''' </summary>
    Private Sub API_ControlLayoutsReceived(sender As Object, e As wellevex.Client.AgentControlLayoutEventArgs) Handles API.my_AgentControlLayoutsReceived
        Me.InvokeIfRequired(Sub()
                                SetLayout(sender, e)
                                API.TransmitButtonSelection(LayoutButtonPanel.GetActiveButton)
                            End Sub)
    End Sub

    ''' <summary>
    ''' Closing the controls area customization runs SetUIButtons again.
    ''' </summary>
    Private Sub ControlsArea_HideCustomization(sender As Object, e As System.EventArgs) Handles ControlsArea.HideCustomization
        SetUIButtons()
    End Sub

#End Region

End Class
