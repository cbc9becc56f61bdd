' Provides a soft phone panel with a dial box, a two-line status display, one button per phone
' channel and a row of action buttons for CTI mode, ticket search, recent agents, related calls,
' outgoing number suppression, recording and attached data. Assigning API connects the control to
' the agent API and its phone manager, and events from both then drive every refresh. The line and
' action buttons are laid out once, when the agent logs on, and the Create_* methods then
' recompute each button's icon and enabled state from CTI, line, conversation and profile state. A
' one-second timer and line-state changes repaint the status display, and Enter in the dial box
' places a call with the chosen skill and language, whose last non-private choices persist in the
' current user's registry. Handlers may run off the UI thread, so UI work goes through
' InvokeIfRequired.
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Messaging
Imports wellevex.Tracing
Imports wellevex.PhoneManager
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports IconManager
Imports VellaTo
Imports DevExpress.Utils

''' <summary>
''' Keeps little call state of its own: apart from the layout flag, the selected line control, the
''' private-mode flag and the ticket request tag, every view is rebuilt from API and its phone
''' manager each time it is refreshed.
''' </summary>
Public Class SoftPhoneControl
    Private Const MinDigitCount As Integer = 15

    ''' <summary>
    ''' This is a System.Timers.Timer, so Elapsed is raised on a thread-pool thread and not on the
    ''' UI thread. That is why Timer_Elapsed reads the dial box through InvokeIfRequired. The timer
    ''' starts in the constructor, is stopped when the handle is destroyed, and is stopped again in
    ''' Finalize.
    ''' </summary>
    Public WithEvents Timer As Timers.Timer = New Timers.Timer(1000)
    Private WithEvents PhoneManager As BasePhoneManager
    ''' <summary>
    ''' Rooted at the current user's hive, so remembered choices are kept per Windows user. Only the
    ''' keys LastQualifiedCallSkill and LastQualifiedCallLanguage are read or written here, and both
    ''' hold a display name, not an ID.
    ''' </summary>
    Private RegistryManager As RegistryManager = New RegistryManager(Microsoft.Win32.Registry.CurrentUser, VellaTo.RegistryPath.MCC)

    ''' <summary>
    ''' Every handler in this control catches its exceptions and logs them through this trace
    ''' instead of letting them reach the caller or the UI thread's exception handling.
    ''' </summary>
    Private Trace As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(TraceFacilities.LineTraceFacility, TraceSwitches.LineTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

    Private WithEvents _API As AgentAPI
    ''' <summary>
    ''' Setting this property is the entry point that activates the control. The value must not be
    ''' Nothing, because its PhoneManager is read at once.
    ''' </summary>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AgentAPI)
            ' The backing field is assigned first. Because it is declared WithEvents, this
            ' attaches the handlers for the agent API events before the dependent members below
            ' are set.
            _API = value
            ' Assigning the WithEvents PhoneManager field attaches the line-state, PBX and
            ' registration handlers to the new manager and detaches them from any previous one.
            Me.PhoneManager = API.PhoneManager
            Me.TicketView.API = API
            Me.LastConnectedAgentsListBoxControl.API = API
            ' Each assignment resets the outgoing number to shown, so suppression never carries
            ' over from an earlier session. The suppress button picks the new state up through the
            ' state-changed event or its next refresh.
            PhoneManager.ShowOutgoingNumber()
        End Set
    End Property

    ''' <summary>
    ''' Places a call from outside the control. The number is written into the dial box, and then
    ''' the Enter key handler is invoked directly with a synthetic Enter key, so the call gets the
    ''' same skill and language selection as a number typed by hand. A Nothing sender is harmless
    ''' because that handler never reads it.
    ''' </summary>
    Public Sub PrepareAndDial(Number As String)
        Me.InvokeIfRequired(
            Sub()
                Me.DialStringEdit.EditValue = Number
                Dim KeyArgs As New KeyEventArgs(Keys.Enter)
                Me.DialStringEdit_KeyUp(Nothing, KeyArgs)
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Only fills the dial box and gives it focus. No call is placed until the user presses Enter,
    ''' which then goes through DialStringEdit_KeyUp. Failures are traced and not rethrown.
    ''' </summary>
    Public Sub PrepareDialWithKeyEnter(Number As String)
        Me.InvokeIfRequired(
            Sub()
                Try
                    Me.DialStringEdit.EditValue = Number
                    Me.DialStringEdit.Focus()
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub
        )
    End Sub

    ''' <summary>
    ''' The CTI button and the record button both depend on PhoneManager.CTIState, so both are
    ''' redrawn whenever the agent's CTI state changes.
    ''' </summary>
    Private Sub PhoneManager_CTIStateChanged(sender As Object, e As AgentCTIStateEventArgs) Handles _API.AgentCTIStateChanged
        Me.InvokeIfRequired(
        Sub()
            Try
                Create_CTIButtonImage()
                Create_RecordButtonImage()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Runs for every phone line state change, and possibly on a non-UI thread. Once the agent's
    ''' effective line state is idle (Inactive) or in a call (Active), dialling is over, so the dial
    ''' text is cleared. That switches the status display away from the "Dialing" view.
    ''' </summary>
    Private Sub PhoneManager_OnLineStateChanged(sender As Object, e As BasePhoneManagerLine) Handles PhoneManager.LineStateChanged
        Try
            If API IsNot Nothing AndAlso API.Agent IsNot Nothing Then
                If API.Agent.EffectiveLineState = ChannelState.Inactive OrElse API.Agent.EffectiveLineState = ChannelState.Active Then
                    Me.InvokeIfRequired(Sub()
                                            Try
                                                DialStringEdit.Text = String.Empty
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
                End If
            End If

            ' Calls the timer handler directly so the status display reflects the new line state
            ' at once instead of up to a second later. The Nothing arguments are fine because the
            ' handler ignores them.
            Timer_Elapsed(Nothing, Nothing)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Create_RecordButtonImage()
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
            ' These buttons are enabled by line state (active, on hold or all inactive), so each
            ' is recomputed on every line change.
            Me.Create_FindTicketButtonImage()
            Me.Create_LastConnectedAgentButtonImage()
            Me.Create_RelatedConversationsButtonImage()
            Me.Create_SuppressOutgoingNumberButtonImage()
            Me.Create_AttachedDataButton()
            ' This tests the state of the line that raised the event, not the agent's effective
            ' state. Whenever any single line goes idle, the side panel returns from the
            ' recent-agents list to the ticket view.
            If e.ChannelState = ChannelState.Inactive Then
                Me.InvokeIfRequired(Sub()
                                        Me.LastConnectedAgentsListBoxControl.Visible = False
                                        Me.TicketView.Visible = True
                                    End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The action buttons are created in code and placed into the phone lines layout group at
    ''' logon, after the per-channel line buttons. WithEvents binds their Click handlers below.
    ''' </summary>
    Private WithEvents BTN_CTI As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_Record As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_FindTicket As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_LastConnectedAgents As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_RelatedPhonecalls As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_SuppressOutgoingNumber As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    Private WithEvents BTN_AttachedData As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton()
    ''' <summary>
    ''' Set after the first layout build at logon so that later logon events do not add the line and
    ''' action buttons a second time.
    ''' </summary>
    Private LinesCreated As Boolean = False
    Private LinesDone As Boolean = False
    ''' <summary>
    ''' Builds the phone panel on the first logon. The skill and language lists come first, then one
    ''' 32x32 button per channel, then the seven action buttons, and finally the initial icons. The
    ''' icons come last because the Create_* methods only recolour buttons that already exist.
    ''' </summary>
    Private Sub PhoneManager_Connected(sender As Object, e As AgentEventArgs) Handles _API.my_AgentLoggedOn
        Me.InvokeIfRequired(
            Sub()
                If Not Me.LinesCreated Then
                    Try
                        CreateSkillCombo()
                        CreateLanguageCombo()
                        Me.PhoneLinesPanelControl.Clear()
                        Dim x As Integer = 0

                        ' When a VB For loop ends, the counter holds the upper bound plus one, so
                        ' after this loop x equals the channel count. With two channels, the lines
                        ' get the names "0" and "1", x ends at 2, and the action buttons below get
                        ' the item texts "3" to "9". With zero channels the loop body never runs,
                        ' x stays 0, and the buttons get "1" to "7".
                        For x = 0 To PhoneManager.GetNumberOfChannels() - 1
                            ' Skips a channel when a layout item already carries its index as a
                            ' name, so no channel gets two line buttons.
                            If Not LineControlAvailable(x) Then
                                Dim SoftPhoneLine As SoftPhoneLineControl = New SoftPhoneLineControl(CStr(x), API)
                                SoftPhoneLine.Image = DirectCast(FormHelper.IconsManager.GetImage(VellaTo.GeneralEnums.ChannelType.PhoneCall, ChannelState.Inactive, IconSize.Medium), Image)
                                ' The agent's Lines dictionary is keyed by the channel index as a
                                ' string. When no line exists yet for that index, the button
                                ' starts without a ClientLine, and ClientLineCreated fills it in
                                ' later.
                                SoftPhoneLine.ClientLine = If(API.Agent.Lines.ContainsKey(CStr(x)), API.Agent.Lines.TryGetValue(CStr(x)), Nothing)
                                SoftPhoneLine.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                                SoftPhoneLine.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                                SoftPhoneLine.BackColor = Color.Transparent
                                SoftPhoneLine.Width = 32
                                SoftPhoneLine.Height = 32
                                Dim item = Me.PhoneLinesGroup.AddItem(CStr(x), SoftPhoneLine)
                                item.Size = SoftPhoneLine.Size
                                item.Name = CStr(x)
                                item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                                item.TextVisible = False
                                ' A click makes this line button the only selected one.
                                ' TransferInvoked routes to Transfer, which pairs the line with a
                                ' held or active partner.
                                AddHandler SoftPhoneLine.Click, AddressOf Me.PhoneLineClicked
                                AddHandler SoftPhoneLine.TransferInvoked, AddressOf Me.Transfer
                            End If
                        Next

                        With Me.BTN_CTI
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            ' The AddItem text is hidden, and the item is found later by the Name
                            ' set below, so only the names matter to the rest of the control.
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 1), Me.BTN_CTI)
                            item.Size = Me.BTN_CTI.Size
                            item.Name = "BTN_CTI"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        With Me.BTN_FindTicket
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 2), Me.BTN_FindTicket)
                            item.Size = Me.BTN_FindTicket.Size
                            item.Name = "BTN_FindTicket"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        With Me.BTN_LastConnectedAgents
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 3), Me.BTN_LastConnectedAgents)
                            item.Size = Me.BTN_LastConnectedAgents.Size
                            item.Name = "BTN_LastConnectedAgents"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        With Me.BTN_RelatedPhonecalls
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 4), Me.BTN_RelatedPhonecalls)
                            item.Size = Me.BTN_RelatedPhonecalls.Size
                            item.Name = "BTN_RelatedPhonecalls"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        With Me.BTN_SuppressOutgoingNumber
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 5), Me.BTN_SuppressOutgoingNumber)
                            item.Size = Me.BTN_SuppressOutgoingNumber.Size
                            item.Name = "BTN_SuppressOutgoingNumber"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        With Me.BTN_Record
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 6), Me.BTN_Record)
                            item.Size = Me.BTN_Record.Size
                            item.Name = "BTN_Record"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                            ' The record item's layout entry is kept so that a profile change can
                            ' hide it or show it without searching the layout group.
                            RecordButton = item
                        End With

                        With Me.BTN_AttachedData
                            .Width = 32
                            .Height = 32
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                            .BackColor = Color.Transparent
                            Dim item = Me.PhoneLinesGroup.AddItem(CStr(x + 7), Me.BTN_AttachedData)
                            item.Size = Me.BTN_AttachedData.Size
                            item.Name = "BTN_AttachedData"
                            item.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
                            item.TextVisible = False
                        End With

                        ' BestFit sizes the panel to the items just added. The icon methods that
                        ' follow set each button's image and enabled state for the current CTI,
                        ' line and profile state.
                        Me.PhoneLinesPanelControl.BestFit()
                        Create_CTIButtonImage()
                        Create_RecordButtonImage()
                        Create_FindTicketButtonImage()
                        Create_LastConnectedAgentButtonImage()
                        Create_RelatedConversationsButtonImage()
                        Create_SuppressOutgoingNumberButtonImage()
                        Create_AttachedDataButton()
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                    ' This flag is set outside the Try block, so a build that failed partway is
                    ' not retried on a later logon.
                    Me.LinesCreated = True
                End If
            End Sub)
    End Sub

    Private Sub createSuperTips()
        Me.createCTISuperTip()
    End Sub

    ''' <summary>
    ''' Rebuilds the CTI button's tooltip. An existing SuperTip is emptied and reused, so repeated
    ''' calls (from translation and from every CTI icon refresh) replace the items instead of
    ''' appending to them. The body text is the localized CTIState template with %1% replaced by the
    ''' localized current state. The icon uses the same state-to-colour mapping as the button, at
    ''' small size.
    ''' </summary>
    Private Sub createCTISuperTip()
        Try
            If Me.BTN_CTI.SuperTip Is Nothing Then
                Me.BTN_CTI.SuperTip = New DevExpress.Utils.SuperToolTip
            Else
                Me.BTN_CTI.SuperTip.Items.Clear()
            End If

            Dim ttCTI As New ToolTipItem
            If PhoneManager IsNot Nothing Then
                ttCTI.Text = Localizer.Tip("CTIState").Replace("%1%", Localizer.Localize(PhoneManager.CTIState))
                Select Case PhoneManager.CTIState
                    Case CTIState.Failure
                        ttCTI.Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.GREEN, IconSize.Small), Image)
                    Case CTIState.Established
                        ttCTI.Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.RED, IconSize.Small), Image)
                    Case CTIState.CTI_INVALID
                        ttCTI.Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.Undefined, IconSize.Small), Image)
                    Case Else
                        ttCTI.Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.GRAY, IconSize.Small), Image)
                End Select
            Else
                ' Before an API is assigned there is no phone manager. The tooltip then gets only
                ' the red icon and no status text.
                ttCTI.Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.RED, IconSize.Small), Image)
            End If

            Me.BTN_CTI.SuperTip.Items.AddTitle(Localizer.Tip("CTI"))
            Me.BTN_CTI.SuperTip.Items.AddSeparator()
            Me.BTN_CTI.SuperTip.Items.Add(ttCTI)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports True when a layout item in the phone lines group is named exactly like the channel
    ''' index. For example, channel 2 matches an item named "2". The action buttons are named
    ''' "BTN_…", so they never match.
    ''' </summary>
    Private Function LineControlAvailable(LineNumber As Integer) As Boolean
        For Each Item As DevExpress.XtraLayout.LayoutControlItem In Me.PhoneLinesGroup.Items
            If Item.Name = CStr(LineNumber) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The timer starts before any API is assigned. Timer_Elapsed does nothing until API and its
    ''' Agent exist, so early ticks are harmless.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Timer.Start()
        Me.DisplayLine1.Text = String.Empty
        Me.DisplayLine2.Text = String.Empty
        Me.TranslateUI()
        ' LineCreated is accessed through the ClientLine type, so it is a shared event. This
        ' control is told about every ClientLine created in the process, including the ones its
        ' own dial handler creates.
        AddHandler ClientLine.LineCreated, AddressOf ClientLineCreated
    End Sub

    ''' <summary>
    ''' Picks what the two-line display shows, in priority order. First, text in the dial box gives
    ''' the effective line state plus "Dialing &lt;number&gt;". Otherwise an idle agent gets the
    ''' time and date. Otherwise the line marked IsCurrentLine gives its state and conversation ID.
    ''' Failing that, the first known line does, and with no lines at all the clock is shown.
    ''' </summary>
    Private Sub Timer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
        If API IsNot Nothing AndAlso API.Agent IsNot Nothing Then
            Try
                Dim DialText As String = String.Empty
                ' The timer thread may not touch the control, so the dial text is copied out
                ' through InvokeIfRequired. The method waits for the UI thread, so DialText is
                ' filled before the test below runs.
                Me.InvokeIfRequired(Sub() DialText = Me.DialStringEdit.Text)
                If Not String.IsNullOrEmpty(DialText) Then
                    SetDisplayText(Me.DisplayLine1, Localizer.Localize(API.Agent.EffectiveLineState))
                    ' For example, with "0301234" in the dial box, line two reads the localized
                    ' word for "Dialing" followed by a space and "0301234".
                    SetDisplayText(Me.DisplayLine2, String.Format("{0} {1}", Localizer.Localize("Dialing"), DialText))
                Else
                    If API.Agent.EffectiveLineState = ChannelState.Inactive Then
                        ' The clock shows server time converted to local time, not the workstation
                        ' clock, so the display matches the timestamps the server uses.
                        SetDisplayText(Me.DisplayLine1, Localizer.Localize(wellevex.ServerTime.Now.ToLocalTime().TimeOfDay))
                        SetDisplayText(Me.DisplayLine2, wellevex.ServerTime.Now.ToLocalTime().Date.ToShortDateString)
                    Else
                        Dim ActiveLines = API.Agent.Lines.Values.Where(Function(L) L.IsCurrentLine)
                        If ActiveLines.Count > 0 Then
                            SetDisplayText(Me.DisplayLine1, Localizer.Localize(ActiveLines.FirstOrDefault.Linestate))
                            SetDisplayText(Me.DisplayLine2, ActiveLines.FirstOrDefault.ConversationID)
                        Else
                            ' No line is flagged as current, so the display falls back to the
                            ' first line in the dictionary's enumeration order.
                            ActiveLines = API.Agent.Lines.Values
                            If ActiveLines.Count > 0 Then
                                SetDisplayText(Me.DisplayLine1, Localizer.Localize(ActiveLines.FirstOrDefault.Linestate))
                                SetDisplayText(Me.DisplayLine2, ActiveLines.FirstOrDefault.ConversationID)
                            Else
                                SetDisplayText(Me.DisplayLine1, Localizer.Localize(wellevex.ServerTime.Now.ToLocalTime.TimeOfDay))
                                SetDisplayText(Me.DisplayLine2, wellevex.ServerTime.Now.ToLocalTime.Date.ToShortDateString)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each display update is marshalled to the UI thread on its own. Callers on the timer thread
    ''' can therefore set the two lines without holding any UI context.
    ''' </summary>
    Private Sub SetDisplayText(DisplayLine As DevExpress.XtraEditors.LabelControl, text As String)
        Me.InvokeIfRequired(
            Sub()
                Try
                    DisplayLine.Text = text
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Enter places a call. A new ClientLine is created for this API, and a skill and a language
    ''' are resolved. The combo selection wins, and without one the first private skill or language
    ''' is used. The number is dialled, and the line is then registered in the agent's Lines, which
    ''' the timer display and the line buttons read.
    ''' </summary>
    Private Sub DialStringEdit_KeyUp(sender As Object, e As KeyEventArgs) Handles DialStringEdit.KeyUp
        If e.KeyCode = Keys.Enter Then
            Dim Line As New ClientLine(Me.API)
            Dim SelectedSkill As Struct_Skill
            Dim Skill As wellevex.Client.GeneralDefinitions.DisplayACD = Nothing
            If Me.SkillComboBox.SelectedItem IsNot Nothing Then
                SelectedSkill = CType(Me.SkillComboBox.SelectedItem, Struct_Skill)
                If SelectedSkill IsNot Nothing Then
                    ' The skill's numeric ID, turned into a string, is the key of the ACD
                    ' dictionary. When no entry matches, Skill stays Nothing and DialTo receives
                    ' no ACD.
                    Skill = API.ACDs.TryGetValue(CStr(SelectedSkill.ID))
                End If
            Else
                SelectedSkill = API.Skills.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
                If SelectedSkill IsNot Nothing Then
                    Skill = API.ACDs.TryGetValue(CStr(SelectedSkill.ID))
                End If
            End If
            Dim Language As Struct_Language
            If Me.LanguageComboBox.SelectedItem IsNot Nothing Then
                Language = CType(Me.LanguageComboBox.SelectedItem, Struct_Language)
            Else
                Language = API.Languages.Values.Where(Function(LG) LG.IsPrivate).FirstOrDefault
            End If
            ' The raw dial box text is passed as it is. Any clean-up or validation of the number
            ' happens inside DialTo, not here.
            Line.DialTo(DialStringEdit.Text, Skill, Language)
            API.Agent.Lines.AddOrUpdate(Line)
        End If
    End Sub

    ''' <summary>
    ''' While any phone line is Active, each typed character is also sent as a DTMF tone on the
    ''' first active line, using the agent's configured DTMF mode. The key press is not marked
    ''' handled, so the character still goes into the dial box. This handler reads API without a
    ''' check, so API must already be assigned.
    ''' </summary>
    Private Sub DialStringEdit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DialStringEdit.KeyPress
        Dim ActiveLine As BasePhoneManagerLine = API.PhoneManager.PhoneLines.Values.Where(Function(Line) Line.ChannelState = ChannelState.Active).FirstOrDefault
        If ActiveLine IsNot Nothing Then
            ActiveLine.SendDTMF(CStr(e.KeyChar), API.Agent.dtmfMode)
        End If
    End Sub

    ''' <summary>
    ''' Lists the non-deleted skills that the agent's effective profile qualifies for phone calls.
    ''' It then restores the last skill saved in the registry, but only when that skill made it into
    ''' the list. If nothing is selected after that, the first non-private skill becomes the
    ''' selection.
    ''' </summary>
    Private Sub CreateSkillCombo()
        Me.InvokeIfRequired(
            Sub()
                Try
                    Me.SkillComboBox.Properties.Items.Clear()
                    For Each line As Struct_Skill In API.Skills
                        If Not line.Deleted Then
                            If API.Agent.EffectiveAgentProfile.QualifiedContactMatrix.ContainsKey(line.ID) Then
                                If API.Agent.EffectiveAgentProfile.QualifiedContactMatrix.Item(line.ID).Phonecall Then
                                    Me.SkillComboBox.Properties.Items.Add(line)
                                End If
                            End If
                            ' The registry holds a name. SelectedItem is cleared first and then
                            ' set only when the matching skill object is one of the items just
                            ' added, so a remembered skill that is no longer qualified leaves no
                            ' selection behind.
                            If RegistryManager.[String]("LastQualifiedCallSkill") = line.Name Then
                                SkillComboBox.SelectedItem = Nothing
                                For Each Item As Struct_Skill In Me.SkillComboBox.Properties.Items
                                    If Item Is line Then SkillComboBox.SelectedItem = line
                                Next
                            End If
                        End If
                    Next
                    If SkillComboBox.SelectedItem Is Nothing Then
                        Me.SkillComboBox.SelectedItem = API.Skills.Values.Where(Function(SK) Not SK.IsPrivate).FirstOrDefault
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Lists the non-deleted languages. Non-private languages are always listed. Private ones are
    ''' listed only when the agent's own profile (not the effective profile) has a private skill
    ''' qualified for any channel. The last language saved in the registry is restored by name and
    ''' object identity, as in the skill list.
    ''' </summary>
    Private Sub CreateLanguageCombo()
        Me.InvokeIfRequired(
        Sub()
            Try
                Me.LanguageComboBox.Properties.Items.Clear()
                For Each Language As Struct_Language In API.Languages
                    If Not Language.Deleted Then
                        If Language.IsPrivate Then
                            ' Tests each entry of the qualified contact matrix, whose key is a
                            ' skill ID. When that ID names a private skill, the entry counts if it
                            ' allows e-mail, fax or phone calls. Entries for unknown or
                            ' non-private skills count as False. Any single counting entry makes
                            ' the private language eligible.
                            If API.Agent.Profile.QualifiedContactMatrix.Where(Function(Q) If(API.Skills.ContainsKey(Q.Key.ToString) AndAlso API.Skills.TryGetValue(Q.Key.ToString).IsPrivate, Q.Value.EMail Or Q.Value.Fax Or Q.Value.Phonecall, False)).Any Then
                                Me.LanguageComboBox.Properties.Items.Add(Language)
                            End If
                        Else
                            Me.LanguageComboBox.Properties.Items.Add(Language)
                        End If

                        If RegistryManager.[String]("LastQualifiedCallLanguage") = Language.Name Then
                            LanguageComboBox.SelectedItem = Nothing
                            For Each Item As Struct_Language In Me.LanguageComboBox.Properties.Items
                                If Item Is Language Then LanguageComboBox.SelectedItem = Language
                            Next
                        End If
                    End If
                Next
                ' The default language is applied only under the same private-skill condition. An
                ' agent without such a qualification can end up with no language selected, and
                ' DialStringEdit_KeyUp then falls back to the first private language.
                If API.Agent.Profile.QualifiedContactMatrix.Where(Function(Q) If(API.Skills.ContainsKey(Q.Key.ToString) AndAlso API.Skills.TryGetValue(Q.Key.ToString).IsPrivate, Q.Value.EMail Or Q.Value.Fax Or Q.Value.Phonecall, False)).Any Then
                    If Me.LanguageComboBox.SelectedItem Is Nothing Then
                        Me.LanguageComboBox.SelectedItem = API.Languages.Values.Where(Function(LG) Not LG.IsPrivate).FirstOrDefault
                    End If
                End If

            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Dim _Private As Boolean
    ''' <summary>
    ''' Switches the skill and language lists between private and normal mode. True selects the
    ''' first private skill and language. False restores the names last saved in the registry.
    ''' Setting the current value again does nothing. The selection handlers below never save
    ''' private items, so the registry still holds the last normal choice to return to.
    ''' </summary>
    Public Property [Private] As Boolean
        Get
            Return _Private
        End Get
        Set(ByVal value As Boolean)
            Try
                If [Private] <> value Then
                    _Private = value
                    If value = True Then
                        Me.SkillComboBox.SelectedItem = Me.API.Skills.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
                        Me.LanguageComboBox.SelectedItem = Me.API.Languages.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
                    Else
                        Me.SkillComboBox.SelectedItem = Me.API.Skills.Values.Where(Function(SK) SK.Name = RegistryManager.[String]("LastQualifiedCallSkill")).FirstOrDefault
                        Me.LanguageComboBox.SelectedItem = Me.API.Languages.Values.Where(Function(SK) SK.Name = RegistryManager.[String]("LastQualifiedCallLanguage")).FirstOrDefault
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only non-private skills are saved, so private mode never overwrites the remembered skill
    ''' that the Private setter and CreateSkillCombo restore.
    ''' </summary>
    Private Sub SkillComboBox_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles SkillComboBox.SelectedValueChanged
        If Me.SkillComboBox.SelectedItem IsNot Nothing Then
            If Not CType(Me.SkillComboBox.SelectedItem, Struct_Skill).IsPrivate Then
                RegistryManager.[String]("LastQualifiedCallSkill") = CType(Me.SkillComboBox.SelectedItem, Struct_Skill).Name
            End If
        End If
    End Sub

    Private Sub LanguageComboBox_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles LanguageComboBox.SelectedValueChanged
        If Me.LanguageComboBox.SelectedItem IsNot Nothing Then
            If Not CType(Me.LanguageComboBox.SelectedItem, Struct_Language).IsPrivate Then
                RegistryManager.[String]("LastQualifiedCallLanguage") = CType(Me.LanguageComboBox.SelectedItem, Struct_Language).Name
            End If
        End If
    End Sub


    ''' <summary>
    ''' Fills in the localized label texts and rebuilds the CTI tooltip. BeginInvokeIfRequired
    ''' queues the work and returns, so the texts may change after this method has returned. The
    ''' outer Try only guards the queuing itself.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        Me.SkillLabel.Text = Localizer.Localize("Skill")
                        Me.LanguageLabel.Text = Localizer.Localize("Language")
                        createSuperTips()
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Configuration changes for other agents are ignored. For this agent, the skill and language
    ''' lists are rebuilt, because qualifications may have changed, and the suppress and
    ''' attached-data buttons are rebuilt, because they depend on profile permissions.
    ''' </summary>
    Private Sub _API_AgentConfigChanged(sender As Object, e As AgentEventArgs) Handles _API.my_AgentConfigChanged
        If e.Agent Is Me.API.Agent Then
            Me.InvokeIfRequired(
                Sub()
                    Try
                        CreateLanguageCombo()
                        CreateSkillCombo()
                        Create_SuppressOutgoingNumberButtonImage()
                        Create_AttachedDataButton()
                        ' RecordButton is only assigned once the logon layout is built. Before
                        ' that, a configuration change skips the visibility update, and it is not
                        ' replayed later.
                        If RecordButton IsNot Nothing Then
                            If Not API.Agent.EffectiveAgentProfile.AllowCallRecording Then
                                RecordButton.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            Else
                                RecordButton.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                            End If
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Places a newly created ClientLine on a line button that has none. A free button the user has
    ''' selected takes priority, and otherwise the first free button in control order gets it. When
    ''' every button already has a line, the new line is not attached anywhere.
    ''' </summary>
    Private Sub ClientLineCreated(sender As Object, e As LineCreateEventArgs)
        For Each Ctrl As Control In Me.PhoneLinesPanelControl.Controls
            If TypeOf (Ctrl) Is SoftPhoneLineControl Then
                Dim SoftPhoneLineControl As SoftPhoneLineControl = CType(Ctrl, SoftPhoneLineControl)
                If SoftPhoneLineControl.ClientLine Is Nothing AndAlso SoftPhoneLineControl.IsSelected Then
                    SoftPhoneLineControl.ClientLine = e.Line
                    Exit Sub
                End If
            End If
        Next

        For Each Ctrl As Control In Me.PhoneLinesPanelControl.Controls
            If TypeOf (Ctrl) Is SoftPhoneLineControl Then
                Dim SoftPhoneLineControl As SoftPhoneLineControl = CType(Ctrl, SoftPhoneLineControl)
                If SoftPhoneLineControl.ClientLine Is Nothing Then
                    SoftPhoneLineControl.ClientLine = e.Line
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enforces a single selection: the clicked line button becomes selected and every other line
    ''' button is deselected.
    ''' </summary>
    Private Sub PhoneLineClicked(sender As Object, e As EventArgs)
        For Each Ctrl In Me.PhoneLinesPanelControl.Controls
            If TypeOf (Ctrl) Is SoftPhoneLineControl Then
                Dim SoftPhoneLineControl As SoftPhoneLineControl = CType(Ctrl, SoftPhoneLineControl)
                SoftPhoneLineControl.IsSelected = SoftPhoneLineControl Is sender
            End If
        Next
    End Sub

    ''' <summary>
    ''' Joins the invoking line with a partner line. An active or ringing line is paired with the
    ''' first held line, and a held line is paired with the first active or ringing line. In both
    ''' cases the held line's ID goes first and the active line's ID second. Lines in other states,
    ''' or a missing partner, do nothing.
    ''' </summary>
    Private Sub Transfer(sender As Object, e As EventArgs)
        If TypeOf (sender) Is SoftPhoneLineControl Then
            Dim ClientLine As ClientLine = CType(sender, SoftPhoneLineControl).ClientLine
            If ClientLine.Linestate = ChannelState.Active Or ClientLine.Linestate = ChannelState.Alerting Then
                Dim TargetLine = PhoneManager.PhoneLines.Values.Where(Function(PhoneLine) PhoneLine.ChannelState = ChannelState.OnHold).FirstOrDefault
                If TargetLine IsNot Nothing Then
                    PhoneManager.Transfer(TargetLine.ID, ClientLine.PBXLineID)
                End If
            ElseIf ClientLine.Linestate = ChannelState.OnHold Then
                Dim TargetLine = PhoneManager.PhoneLines.Values.Where(Function(PhoneLine) PhoneLine.ChannelState = ChannelState.Active Or PhoneLine.ChannelState = ChannelState.Alerting).FirstOrDefault
                If TargetLine IsNot Nothing Then
                    PhoneManager.Transfer(ClientLine.PBXLineID, TargetLine.ID)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the CTI button's medium-size icon from the phone manager's CTI state, with red when no
    ''' phone manager exists. It then rebuilds the tooltip so that the icon and the text always
    ''' change together.
    ''' </summary>
    Private Sub Create_CTIButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_CTI
                        If PhoneManager IsNot Nothing Then
                            Select Case PhoneManager.CTIState
                                Case CTIState.Failure
                                    .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.GREEN, IconSize.Medium), Image)
                                Case CTIState.Established
                                    .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.RED, IconSize.Medium), Image)
                                Case CTIState.CTI_INVALID
                                    .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.Undefined, IconSize.Medium), Image)
                                Case Else
                                    .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.GRAY, IconSize.Medium), Image)
                            End Select
                        Else
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Softphone, ControlState.RED, IconSize.Medium), Image)
                        End If
                        createCTISuperTip()
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' On a terminal server the click can only switch CTI mode on. When it is already on, an info
    ''' dialog appears and the mode is left as it is. On other machines each click flips the mode.
    ''' </summary>
    Private Sub CTI_Clicked(sender As Object, e As EventArgs) Handles BTN_CTI.Click
        If VellaTo.TerminalServerDetection.IsTerminalServer Then
            If Not PhoneManager.UseInCTIMode Then
                Me.PhoneManager.UseInCTIMode = Not Me.PhoneManager.UseInCTIMode
            Else
                Dim Form = New InfoForm(Localizer.Localize("MustHaveCTI"), Localizer.Localize("CTI"), False)
                Form.Show()
            End If
        Else
            PhoneManager.UseInCTIMode = Not PhoneManager.UseInCTIMode
        End If
    End Sub

    ''' <summary>
    ''' Public so that callers outside the control can also refresh the record button. Without an
    ''' established CTI connection the button is always disabled. Otherwise the recording state
    ''' decides. RecordingImpossible and RecordingPossible enable the button with different icons,
    ''' and isRecording disables it. Any other state leaves the previous image and enabled flag in
    ''' place.
    ''' </summary>
    Public Sub Create_RecordButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_Record
                        If PhoneManager IsNot Nothing Then
                            If PhoneManager.CTIState <> CTIState.Established Then
                                .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium), Image)
                                .Enabled = False
                            Else
                                Select Case API.GetRecordingState()
                                    Case VellaTo.RecordingState.RecordingImpossible
                                        .Enabled = True
                                        .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.Undefined, IconSize.Medium), Image)
                                    Case VellaTo.RecordingState.RecordingPossible
                                        .Enabled = True
                                        .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium), Image)
                                    Case VellaTo.RecordingState.isRecording
                                        .Enabled = False
                                        .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium), Image)
                                End Select
                            End If
                        Else
                            .Enabled = False
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recording, ControlState.RED, IconSize.Medium), Image)
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Ticket search is only offered while a call exists. The button is enabled and green when some
    ''' line is active or on hold, and red and disabled otherwise.
    ''' </summary>
    Private Sub Create_FindTicketButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_FindTicket
                        If API.PhoneManager.HasLineInState(ChannelState.Active) Or API.PhoneManager.HasLineInState(ChannelState.OnHold) Then
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Find, ControlState.GREEN, IconSize.Medium), Image)
                            .Enabled = True
                        Else
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Find, ControlState.RED, IconSize.Medium), Image)
                            .Enabled = False
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Same rule as the ticket search button: the recent-agents list only makes sense with a live
    ''' or held call to look up.
    ''' </summary>
    Private Sub Create_LastConnectedAgentButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_LastConnectedAgents
                        If API.PhoneManager.HasLineInState(ChannelState.Active) Or API.PhoneManager.HasLineInState(ChannelState.OnHold) Then
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recent, ControlState.GREEN, IconSize.Medium), Image)
                            .Enabled = True
                        Else
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.Recent, ControlState.RED, IconSize.Medium), Image)
                            .Enabled = False
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Same active-or-held rule, so the related-calls view can only be chosen while a call exists.
    ''' </summary>
    Private Sub Create_RelatedConversationsButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_RelatedPhonecalls
                        If API.PhoneManager.HasLineInState(ChannelState.Active) Or API.PhoneManager.HasLineInState(ChannelState.OnHold) Then
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.RelatedOutboundConversation, ControlState.GREEN, IconSize.Medium), Image)
                            .Enabled = True
                        Else
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.RelatedOutboundConversation, ControlState.RED, IconSize.Medium), Image)
                            .Enabled = False
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' When the profile lets the agent change suppression, the icon shows the current suppression
    ''' state, and the button is enabled only while every phone line is Inactive, so the setting
    ''' cannot change during a call. Otherwise the icon shows the profile's mandatory setting, and
    ''' the button stays disabled.
    ''' </summary>
    Private Sub Create_SuppressOutgoingNumberButtonImage()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_SuppressOutgoingNumber
                        If API.Agent.EffectiveAgentProfile.AllowChangeOutgoingNumberSuppressState Then
                            If Me.PhoneManager.OutgoingNumberSuppressed Then
                                .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.SuppressedOutgoingNumber, ControlState.Undefined, IconSize.Medium), Image)
                            Else
                                .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.SuppressedOutgoingNumber, ControlState.GREEN, IconSize.Medium), Image)
                            End If
                            .Enabled = Not API.PhoneManager.PhoneLines.Any(Function(P) P.ChannelState <> ChannelState.Inactive)
                        Else
                            If Me.API.Agent.EffectiveAgentProfile.MandatoryOutgoingNumberSuppressState Then
                                .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.SuppressedOutgoingNumber, ControlState.Undefined, IconSize.Medium), Image)
                            Else
                                .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.SuppressedOutgoingNumber, ControlState.GREEN, IconSize.Medium), Image)
                            End If
                            .Enabled = False
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' The attached data editor is available only when the profile permits changes, and then only
    ''' while some line is active or on hold, since the editor works on a connected conversation.
    ''' </summary>
    Private Sub Create_AttachedDataButton()
        Me.InvokeIfRequired(
            Sub()
                Try
                    With Me.BTN_AttachedData
                        If Me.API.Agent.EffectiveAgentProfile.PermitAttachedDataChange Then
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.AttachedData, ControlState.GREEN, IconSize.Medium), Image)
                            .Enabled = API.PhoneManager.PhoneLines.Any(Function(P) P.ChannelState = ChannelState.Active Or P.ChannelState = ChannelState.OnHold)
                        Else
                            .Image = CType(FormHelper.IconsManager.GetImage(ControlTypes.AttachedData, ControlState.Undefined, IconSize.Medium), Image)
                            .Enabled = False
                        End If
                    End With
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Brings local recording in line with the server. For each active or held line, it checks this
    ''' agent's phone conversations that are connected or dialling and flagged as recording. For
    ''' each such conversation, recording is started on the line when the phone manager is not
    ''' already recording.
    ''' </summary>
    Private Sub updateRecordingState()
        Try
            Trace.Info("Update recording state")
            For Each PhoneLine As BasePhoneManagerLine In PhoneManager.PhoneLines
                If PhoneLine.ChannelState = ChannelState.Active Or PhoneLine.ChannelState = ChannelState.OnHold Then
                    For Each Conversation As Struct_Conversation In API.Conversations.Values.Where(Function(AgentsConversation) AgentsConversation.Agent IsNot Nothing AndAlso AgentsConversation.Agent Is API.Agent AndAlso AgentsConversation.ChannelType = GeneralEnums.ChannelType.PhoneCall)
                        If Conversation.Agent.ID = API.ID Then
                            If Conversation.ChannelType = GeneralEnums.ChannelType.PhoneCall Then
                                If Conversation.State = GeneralEnums.ConversationState.Connected Or Conversation.State = GeneralEnums.ConversationState.Dialing Then
                                    If Conversation.IsRecording Then
                                        If Not API.PhoneManager.IsRecording Then
                                            PhoneLine.StartRecording()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the API grants recording permission, and then toggles: a recording in
    ''' progress is stopped, otherwise recording starts on the given line. From a button click, e is
    ''' plain EventArgs, so TryCast yields Nothing. The start and stop events pass the line itself
    ''' as e.
    ''' </summary>
    Private Sub Record_Click(sender As Object, e As EventArgs) Handles BTN_Record.Click
        If _API.GetRecordingPermission() = VellaTo.RecordingState.RecordingPossible Then
            Trace.Verbose("Recording clicked and permitted")
            If API.PhoneManagerIsRecording Then
                API.StopCallRecording()
            Else
                API.StartCallRecording(TryCast(e, BasePhoneManagerLine))
            End If
        Else
            Trace.Verbose("Recording clicked and NOT permitted")
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer once the window handle is gone, so that later ticks do not try to marshal
    ''' display updates onto a control that no longer exists.
    ''' </summary>
    Private Sub SoftPhoneControl_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Try
            If Me.Timer IsNot Nothing Then
                Me.Timer.Stop()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The PBX and registration events map onto one on/off switch: going down or unregistering
    ''' disables the line panel and the dial box, and coming up or registering enables them again.
    ''' </summary>
    Private Sub PhoneManager_PBXDown(sender As Object, e As System.EventArgs) Handles PhoneManager.PBXDown
        PhoneState(False)
    End Sub

    Private Sub PhoneManager_PBXUp(sender As Object, e As System.EventArgs) Handles PhoneManager.PBXUp
        PhoneState(True)
    End Sub

    Private Sub PhoneManager_Registered(sender As Object, e As BasePhoneManagerRegisteredEventArgs) Handles PhoneManager.Registered
        PhoneState(True)
    End Sub

    Private Sub PhoneManager_Unregistered(sender As Object, e As BasePhoneManagerUnregisteredEventArgs) Handles PhoneManager.Unregistered
        PhoneState(False)
    End Sub

    Private Sub PhoneState(State As Boolean)
        Me.InvokeIfRequired(
            Sub()
                Try
                    Me.PhoneLinesPanelControl.Enabled = State
                    Me.DialStringEdit.Enabled = State
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' A last-resort stop for the timer when the handle was never destroyed. Exceptions are
    ''' swallowed because an exception escaping a finalizer would end the process.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If Me.Timer IsNot Nothing Then
                Me.Timer.Stop()
            End If
        Catch ex As Exception
        End Try
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' The start and stop events both go through Record_Click. Its toggle chooses the action from
    ''' API.PhoneManagerIsRecording at that moment, not from which event fired.
    ''' </summary>
    Private Sub _API_StartRecording(sender As Object, e As BasePhoneManagerLine) Handles _API.OnStartRecording
        Trace.Info("Handle Start recording event")
        Record_Click(Nothing, e)
    End Sub

    Private Sub _API_StopRecording(sender As Object, e As BasePhoneManagerLine) Handles _API.OnStopRecording
        Trace.Info("Handle Stop recording event")
        Record_Click(Nothing, e)
    End Sub

    ''' <summary>
    ''' Loads a number into the dial box without dialling it. The whole text is selected so that
    ''' typing replaces it, and status line one shows "..." until the next timer tick repaints it.
    ''' </summary>
    Public Sub FocusDialString(dialTo As String)
        Me.InvokeIfRequired(
        Sub()
            Try
                Me.DisplayLine1.Text = "..."
                Me.DialStringEdit.Text = dialTo
                Me.DialStringEdit.SelectAll()
            Catch ex As Exception
                Me.Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Whenever status line one changes while the agent is idle and a number sits in the dial box,
    ''' focus returns to the dial box. This keeps a pending number ready for Enter.
    ''' </summary>
    Private Sub DisplayLine1_TextChanged(sender As Object, e As EventArgs) Handles DisplayLine1.TextChanged
        If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing Then
            If Me.API.Agent.EffectiveLineState = ChannelState.Inactive Then
                If Not String.IsNullOrEmpty(Me.DialStringEdit.Text) Then
                    Me.DialStringEdit.Focus()
                End If
            End If
        End If
    End Sub

    Private RecordButton As DevExpress.XtraLayout.LayoutItem = Nothing
    ''' <summary>
    ''' A unique tag for this control's ticket searches. The API raises TicketsReceived for all
    ''' requests, and only replies carrying this tag reach the ticket view.
    ''' </summary>
    Private RequestID As String = Guid.NewGuid.ToString()

    ''' <summary>
    ''' Each conversation state change refreshes the record button. A change to Connected first
    ''' syncs local recording. The first time a conversation connects (WasConnected is False), a
    ''' search starts for phone-call tickets over all dates. Its results arrive later in
    ''' _Api_TicketsReceived.
    ''' </summary>
    Private Sub _API_my_ConversationStateChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationStateChangedEventArgs) Handles _API.my_ConversationStateChanged
        If e.State = GeneralEnums.ConversationState.Connected Then
            updateRecordingState()
        End If
        Me.Create_RecordButtonImage()
        If e.Conversation IsNot Nothing Then
            If e.State = GeneralEnums.ConversationState.Connected And Not e.Conversation.WasConnected Then
                Dim CRITERIA As New List(Of String)
                Dim CallerName As String = String.Empty
                e.Conversation.AttachedData.TryGetStringValue("CallerName", CallerName)
                If Not String.IsNullOrEmpty(CallerName) Then
                    CRITERIA.Add(CallerName)
                End If
                ' The sender is always a search term, and the caller name is added before it when
                ' the attached data carries one. For example, a call with a CallerName entry
                ' searches for two terms, and a call without one searches for the sender alone.
                CRITERIA.Add(e.Conversation.Sender)
                Me.API.FindTickets(0, RequestID, {GeneralEnums.ChannelType.PhoneCall}.ToList(), Nothing, Nothing, Nothing, DateTime.MinValue, DateTime.MaxValue, CRITERIA)
            End If
        End If
    End Sub

    Private Sub _Api_TicketsReceived(sender As Object, e As TicketReceiveEventArgs) Handles _API.TicketsReceived
        If e.RequestID = RequestID Then
            Me.TicketView.Tickets = e.Tickets
        End If
    End Sub

    Private Sub _API_my_ConversationRecordingChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationRecordingEventArgs) Handles _API.my_ConversationRecordingChanged
        Create_RecordButtonImage()
    End Sub

    Private Sub _API_my_ConversationRecordingPermissionReceived(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationRecordingPermissionEventArgs) Handles _API.my_ConversationRecordingPermissionReceived
        Create_RecordButtonImage()
    End Sub

    ''' <summary>
    ''' The ticket view belongs to this agent's call. It is cleared when the conversation moves to a
    ''' different agent, or when the event carries no conversation or agent.
    ''' </summary>
    Private Sub _API_my_ConversationAgentChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationAgentEventArgs) Handles _API.my_ConversationAgentChanged
        If e.Conversation IsNot Nothing AndAlso e.Conversation.Agent IsNot Nothing Then
            If e.Conversation.Agent.ID <> Me.API.Agent.ID Then
                Me.TicketView.Tickets = Nothing
            End If
        Else
            Me.TicketView.Tickets = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Clears the ticket view when a phone conversation is unregistered. An event without a
    ''' conversation also clears it, since the view can no longer be tied to a live call.
    ''' </summary>
    Private Sub _API_my_ConversationUnregistered(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationEventArgs) Handles _API.my_ConversationUnregistered
        If e.Conversation IsNot Nothing Then
            If e.Conversation.ChannelType = GeneralEnums.ChannelType.PhoneCall Then
                Me.TicketView.Tickets = Nothing
            End If
        Else
            Me.TicketView.Tickets = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens the ticket search window through its factory and brings it to the front. Any failure
    ''' while creating or showing it is traced.
    ''' </summary>
    Private Sub BTN_FindTicket_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FindTicket.Click
        Try
            Dim F As myCCControls.FindForm = myCCControls.FindForm.Create(Me.API)
            F.Show()
            F.BringToFront()
            F.Activate()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the recent agents for the first active line, or for the first held line when none is
    ''' active, and hides the ticket view in its place. CInt requires a numeric conversation ID, and
    ''' a conversion failure is caught and traced.
    ''' </summary>
    Private Sub BTN_LastConnectedAgents_Click(sender As System.Object, e As System.EventArgs) Handles BTN_LastConnectedAgents.Click
        Try
            Dim line = Me.API.PhoneManager.GetLinesInState(ChannelState.Active).FirstOrDefault
            If line Is Nothing Then
                line = Me.API.PhoneManager.GetLinesInState(ChannelState.OnHold).FirstOrDefault
            End If
            If line IsNot Nothing Then
                Me.LastConnectedAgentsListBoxControl.SetConversation(CInt(line.ConversationID))
                Me.LastConnectedAgentsListBoxControl.Visible = True
                Me.TicketView.Visible = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the side panel from the recent-agents list to the ticket view. Line changes to
    ''' Inactive do the same automatically.
    ''' </summary>
    Private Sub BTN_RelatedPhonecalls_Click(sender As System.Object, e As System.EventArgs) Handles BTN_RelatedPhonecalls.Click
        Try
            Me.LastConnectedAgentsListBoxControl.Visible = False
            Me.TicketView.Visible = True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The toggle only runs when the profile allows changing suppression. The icon is rebuilt
    ''' either way, so the button still reflects the current state when the click had no effect.
    ''' </summary>
    Private Sub BTN_SuppressOutgoingNumber_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SuppressOutgoingNumber.Click
        Try
            If API.Agent.EffectiveAgentProfile.AllowChangeOutgoingNumberSuppressState Then
                If Me.PhoneManager.OutgoingNumberSuppressed = True Then
                    Me.PhoneManager.ShowOutgoingNumber()
                Else
                    Me.PhoneManager.SuppressOutgoingNumber()
                End If
            End If
            Me.Create_SuppressOutgoingNumberButtonImage()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Suppression can also change outside this control, for example when API is set. This event
    ''' keeps the button's icon in step.
    ''' </summary>
    Private Sub _API_my_AgentOutgoingNumberSuppressStateChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.AgentOutgoingNumberSuppressStateEventArgs) Handles _API.my_AgentOutgoingNumberSuppressStateChanged
        Me.Create_SuppressOutgoingNumberButtonImage()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler reacts to any conversation recording change reported by the
    ''' API, and only redraws the record button.
    ''' </summary>
    Private Sub PhoneManager_RecordingStarted(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationRecordingEventArgs) Handles _API.ConversationRecordingChanged
        Me.Create_RecordButtonImage()
    End Sub

    ''' <summary>
    ''' Opens the attached data editor for this agent's first connected conversation. The editor
    ''' class keeps a shared dictionary of open editors keyed by conversation, so an existing editor
    ''' is brought forward instead of a second one being opened. Exit For limits each click to a
    ''' single conversation.
    ''' </summary>
    Private Sub BTN_AttachedData_Click(sender As System.Object, e As System.EventArgs) Handles BTN_AttachedData.Click
        For Each Conversation As Struct_Conversation In API.Conversations.Where(Function(C) C.Agent = API.Agent AndAlso C.State = GeneralEnums.ConversationState.Connected)
            If AttachedDataEditForm.AttachedDataEditForms.ContainsKey(Conversation) Then
                Dim EditForm As AttachedDataEditForm = AttachedDataEditForm.AttachedDataEditForms(Conversation)
                EditForm.BringToFront()
            Else
                Dim EditForm As New AttachedDataEditForm(API, Conversation)
                EditForm.Show()
            End If
            Exit For
        Next
    End Sub

End Class
