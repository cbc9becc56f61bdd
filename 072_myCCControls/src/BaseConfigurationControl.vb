' Presents and edits an agent's personal client settings: color scheme, UI language, tray
' notification, force feed, bring-to-front, answering agent requests, dial behavior, audio signal
' files, signalling popup, hot keys and two alternative registration points. Assigning API wires
' up the agent API and its phone manager, and then InitUI fills the editors once from the agent's
' effective profile, enabling each editor only where the profile permits a change. After that,
' most editor change events call SaveConfig, which copies the editors back onto the agent and its
' profile and sends an agent-config-changed message. Signal tone paths and the popup choice live
' in My.Settings, and the registration points live in the current user's registry. The UIPrepared
' flag gates both filling and saving.
Imports DevExpress.XtraEditors
Imports wellevex.Agent
Imports wellevex.Client
Imports VellaTo.GeneralDefinitions
Imports wellevex.PhoneManager
Imports wellevex.Localization
Imports DevExpress.Skins
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.AgentMessaging
Imports OEMSettings
Imports wellevex.Messaging


Public Class BaseConfigurationControl : Inherits myCCLayoutControl : Implements IUITranslation
    ''' <summary>
    ''' Reads and writes string values under the current user's extended-settings registry key. Only
    ''' the two alternative registration points use it.
    ''' </summary>
    Private Registry As New VellaTo.RegistryManager(Microsoft.Win32.Registry.CurrentUser, RegistryPath.UserExtendedSetting)
    ''' <summary>
    ''' False until InitUI has filled every editor from the profile. SaveConfig does nothing while
    ''' it is False, and InitUI refills only while it is False, so Reload clears it to force a fresh
    ''' fill.
    ''' </summary>
    Private UIPrepared As Boolean = False

    Private WithEvents PhoneManager As BasePhoneManager
    Private WithEvents _API As AgentAPI
    ''' <summary>
    ''' Set once FillLanguageSelect has run.
    ''' </summary>
    Dim LanguageSelectFilled As Boolean = False
    ''' <summary>
    ''' Hidden from designer serialization, so the form designer never writes an API value into
    ''' generated code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(value As AgentAPI)
            ' Setting API also takes its phone manager, which InitUI needs to be non-null, and
            ' then starts filling the editors. If the agent or phone manager is not yet available,
            ' InitUI only sets captions.
            _API = value
            PhoneManager = _API.PhoneManager
            InitUI()
        End Set
    End Property
    ''' <summary>
    ''' Effective popup choice: the user's stored setting when the profile lets the agent change it,
    ''' otherwise the profile's fixed value. For example, with PermitChangeSignallingPOPUp False and
    ''' ShowSignallingPOPUP True it returns True whatever My.Settings holds.
    ''' </summary>
    Public ReadOnly Property ShowSignalingPopup As Boolean
        Get
            If _API.Agent.EffectiveAgentProfile.PermitChangeSignallingPOPUp Then
                Return My.Settings.ShowSignalingPopUp
            Else
                Return _API.Agent.EffectiveAgentProfile.ShowSignallingPOPUP
            End If
        End Get

    End Property
    ''' <summary>
    ''' Re-runs InitUI when the agent configuration changes. Because UIPrepared is already True
    ''' after the first fill, this only refreshes captions unless Reload has cleared the flag.
    ''' </summary>
    Private Sub UpdateUI(SingleMessageSender As Object, e As AgentEventArgs) Handles _API.my_AgentConfigChanged
        InitUI()
    End Sub


    ''' <summary>
    ''' Fills the skin list from all registered skins and selects the one whose name matches the
    ''' profile theme, ignoring case.
    ''' </summary>
    Private Sub FillColorScheme()
        Try
            If Not _API Is Nothing Then
                SkinCB.Properties.Sorted = True
                ' Items are added only when the list is empty, so repeated calls keep the existing
                ' list and selection.
                If SkinCB.Properties.Items?.Count = 0 Then
                    SkinCB.SuspendLayout()
                    For Each skin As SkinContainer In SkinManager.Default.Skins
                        SkinCB.Properties.Items.Add(skin.SkinName)
                        If skin.SkinName.ToUpper = _API.Agent.EffectiveAgentProfile.Theme.ToUpper Then
                            SkinCB.SelectedItem = skin.SkinName
                        End If
                    Next
                    ' Fallback used when no registered skin name matches the profile theme.
                    If SkinCB.SelectedItem Is Nothing Then SkinCB.SelectedItem = "Whiteprint"
                End If
                ' Applied on every call, even when the list was already filled, so the current
                ' permission is always reflected.
                SkinCB.Enabled = _API.Agent.EffectiveAgentProfile.AllowChangeColorscheme
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        Finally
            SkinCB.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Builds each channel's tone label from the localized channel name, the localized "signalled
    ''' by" text and the stored file path. SetUI later assigns these same labels fixed localized
    ''' captions, so the path shows only until SetUI runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        EMailSignalAudioFile.Text = Localizer.Localize(ChannelType.EMail) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.EMailSignalTone
        FaxSignalAudioFile.Text = Localizer.Localize(ChannelType.Fax) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.FaxSignalTone
        PhonecallSignalAudioFile.Text = Localizer.Localize(ChannelType.PhoneCall) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.PhoneCallSignalTone
        WebChatSignalAudioFile.Text = Localizer.Localize(ChannelType.WebChat) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.WebChatSignalTone
        SignalingAudioFilesTAB.Text = Localizer.Localize("SignalledBy")
        ShowSignallingPOPUPCheckEdit.Text = Localizer.Localize("ShowSignallingPOPUP")
    End Sub

    ''' <summary>
    ''' Fills the language list once from the supported language codes and selects the entry whose
    ''' code equals the profile culture exactly.
    ''' </summary>
    Private Sub FillLanguageSelect()
        Try
            If Not Me._API Is Nothing Then

                CultureCB.Properties.Sorted = True
                If CultureCB.Properties?.Items.Count = 0 Then
                    CultureCB.SuspendLayout()
                    For Each continent As String In OEMSettings.ProjectSpecifics.ProjectConstants.SupportedLanguages
                        Dim Culture As New CultureInfoItem(continent)
                        CultureCB.Properties.Items.Add(Culture)
                        If _API.Agent.EffectiveAgentProfile.Culture = continent Then
                            CultureCB.SelectedItem = Culture
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        Finally
            CultureCB.ResumeLayout()
        End Try
        ' Sits after the Try block, so it is set even if filling threw.
        LanguageSelectFilled = True
    End Sub

    ''' <summary>
    ''' Assigns localized captions only and reads no profile data, so it works before API is set.
    ''' InitUI, TranslateUI and phone registration all call it.
    ''' </summary>
    Private Sub SetUI()
        Me.BeginInvokeIfRequired(New Action(Sub()
                                                Try
                                                    SignalingAudioFilesTAB.Text = Localizer.Localize("AudioSignals")
                                                    EMailSignalAudioFile.Text = Localizer.Localize("EMailSignalAudioFile")
                                                    FaxSignalAudioFile.Text = Localizer.Localize("FaxSignalAudioFile")
                                                    PhonecallSignalAudioFile.Text = Localizer.Localize("PhonecallSignalAudioFile")
                                                    WebChatSignalAudioFile.Text = Localizer.Localize("WebChatSignalAudioFile")
                                                    AudioSignalingConversationsCB.Text = Localizer.Localize("AudioSignalingConversations")
                                                    HighlightAndDialImmediatelyCB.Text = Localizer.Localize("HighlightAndDialImmediately")
                                                    AdditionalTAB.Text = Localizer.Localize("Additionals")
                                                    TrayNotifyCB.Text = Localizer.Localize("TrayNotifyCB")
                                                    LBLColor.Text = Localizer.Localize("LBLColor")
                                                    LBLCulture.Text = Localizer.Localize("Language")
                                                    ForceFeedCB.Text = Localizer.Localize("ForceFeed")
                                                    BringToFrontCB.Text = Localizer.Localize("BringToFront")
                                                    AnswerRequestsCB.Text = Localizer.Localize("AnswerRequests")
                                                    HotkeyTAB.Text = Localizer.Localize("HotKeys")
                                                    AlternativeRegistrationPoint_1_LBL.Text = Localizer.Localize("AlternativeRegistrationPoint") & " 1"
                                                    AlternativeRegistrationPoint_2_LBL.Text = Localizer.Localize("AlternativeRegistrationPoint") & " 2"
                                                Catch ex As Exception
                                                    ControlsTrace.Trace.Error(ex)
                                                End Try
                                            End Sub))
    End Sub

    ''' <summary>
    ''' Clears UIPrepared so that InitUI refills every editor from the current profile instead of
    ''' only refreshing captions.
    ''' </summary>
    Public Sub Reload()
        UIPrepared = False
        InitUI()
    End Sub

    ''' <summary>
    ''' Runs on the control's thread. It always refreshes captions, and fills editors from the
    ''' profile at most once between Reload calls.
    ''' </summary>
    Private Sub InitUI()
        Me.BeginInvokeIfRequired(New Action(Sub()
                                                Try
                                                    SetUI()
                                                    ' The full fill needs the API, its agent and the
                                                    ' phone manager. Once UIPrepared is True, this block
                                                    ' is skipped until Reload.
                                                    If (Not _API Is Nothing) AndAlso (Not _API.Agent Is Nothing) AndAlso (Not PhoneManager Is Nothing) AndAlso (Not UIPrepared) Then
                                                        Dim Agent As wellevex.Client.GeneralDefinitions.DisplayAgent = _API.Agent
                                                        FillColorScheme()
                                                        FillLanguageSelect()
                                                        ShowSignallingPOPUPCheckEdit.Enabled = Agent.EffectiveAgentProfile.PermitChangeSignallingPOPUp
                                                        ' When the agent may choose, the checkbox shows the
                                                        ' stored user choice. Otherwise it shows the
                                                        ' profile's value, disabled.
                                                        If Agent.EffectiveAgentProfile.PermitChangeSignallingPOPUp Then
                                                            ShowSignallingPOPUPCheckEdit.Checked = My.Settings.ShowSignalingPopUp
                                                        Else
                                                            ShowSignallingPOPUPCheckEdit.Checked = Agent.EffectiveAgentProfile.ShowSignallingPOPUP
                                                        End If

                                                        ' Example: with
                                                        ' AllowChangeHighlightAndDialImmediately False and
                                                        ' the mandatory value True, the box is checked and
                                                        ' disabled. With it True, the agent's own value is
                                                        ' shown and editable.
                                                        If Agent.EffectiveAgentProfile.AllowChangeHighlightAndDialImmediately Then
                                                            HighlightAndDialImmediatelyCB.Enabled = True
                                                            HighlightAndDialImmediatelyCB.Checked = Agent.HighlightAndDialImmediately
                                                        Else
                                                            HighlightAndDialImmediatelyCB.Enabled = False
                                                            HighlightAndDialImmediatelyCB.Checked = Agent.EffectiveAgentProfile.MandatoryHighlightAndDialImmediately
                                                        End If
                                                        ' The registration points come from the registry
                                                        ' rather than the profile, so they are per Windows
                                                        ' user and are not sent with the config message.
                                                        AlternativeRegistrationPoint_1.EditValue = Registry.String("AlternativeRegistrationPoint1")
                                                        AlternativeRegistrationPoint_2.EditValue = Registry.String("AlternativeRegistrationPoint2")
                                                        ' The Additional tab is usable if any one of its
                                                        ' four permissions is granted.
                                                        AdditionalTAB.Enabled = _API.Agent.EffectiveAgentProfile.AllowCultureChange Or _API.Agent.EffectiveAgentProfile.AllowChangeColorscheme Or _API.Agent.EffectiveAgentProfile.AllowChangeTrayNotify Or _API.Agent.EffectiveAgentProfile.AllowChangeForceFeed
                                                        If Agent.EffectiveAgentProfile.AllowChangeTrayNotify Then
                                                            TrayNotifyCB.Enabled = True
                                                        Else
                                                            TrayNotifyCB.Enabled = False
                                                        End If
                                                        TrayNotifyCB.Checked = Agent.EffectiveAgentProfile.TrayNotifyOn
                                                        ' Example: with the change not allowed and the
                                                        ' mandatory value True, the checkbox is checked and
                                                        ' disabled while the tone tab and its controls stay
                                                        ' enabled. With the mandatory value False, the tab
                                                        ' and its controls are disabled.
                                                        If Agent.EffectiveAgentProfile.AllowChangeAudioSignalingConversations Then
                                                            AudioSignalingConversationsCB.Enabled = True
                                                            For Each ctl As Control In SignalingAudioFilesTAB.Controls
                                                                ctl.Enabled = True
                                                            Next
                                                            SignalingAudioFilesTAB.Enabled = True
                                                        Else
                                                            AudioSignalingConversationsCB.Checked = Agent.EffectiveAgentProfile.MandatoryAudioSignalingConversations
                                                            ' Overwrites the profile's setting with the
                                                            ' mandatory value, so the visibility test and
                                                            ' checkbox state below use the enforced value.
                                                            Agent.EffectiveAgentProfile.AudioSignalingConversations = Agent.EffectiveAgentProfile.MandatoryAudioSignalingConversations
                                                            AudioSignalingConversationsCB.Enabled = False
                                                            For Each ctl As Control In SignalingAudioFilesTAB.Controls
                                                                ctl.Enabled = Agent.EffectiveAgentProfile.MandatoryAudioSignalingConversations
                                                            Next
                                                            SignalingAudioFilesTAB.Enabled = Agent.EffectiveAgentProfile.MandatoryAudioSignalingConversations
                                                        End If
                                                        ' The tone file tab is shown only when conversations
                                                        ' are signalled audibly.
                                                        If Agent.EffectiveAgentProfile.AudioSignalingConversations Then
                                                            SignalingAudioFilesTAB.PageVisible = True
                                                        Else
                                                            SignalingAudioFilesTAB.PageVisible = False
                                                        End If

                                                        AudioSignalingConversationsCB.Checked = Agent.EffectiveAgentProfile.AudioSignalingConversations

                                                        If Agent.EffectiveAgentProfile.AllowChangeForceFeed = False Then
                                                            ForceFeedCB.Enabled = False
                                                        Else
                                                            ForceFeedCB.Enabled = True
                                                        End If

                                                        ForceFeedCB.Checked = Agent.EffectiveAgentProfile.ForceFeed
                                                        SkinCB.Enabled = Agent.EffectiveAgentProfile.AllowChangeColorscheme
                                                        LBLColor.Enabled = Agent.EffectiveAgentProfile.AllowChangeColorscheme
                                                        ' Reselects the theme only when the list holds it
                                                        ' under exactly the same name. FillColorScheme's
                                                        ' match ignores case, so a differently cased theme
                                                        ' keeps that earlier selection.
                                                        If SkinCB.Properties.Items.Contains(Agent.EffectiveAgentProfile.Theme) Then SkinCB.SelectedItem = Agent.EffectiveAgentProfile.Theme
                                                        If Agent.EffectiveAgentProfile.AllowCultureChange = False Then
                                                            CultureCB.Enabled = False
                                                            LBLCulture.Enabled = False
                                                        Else
                                                            CultureCB.Enabled = True
                                                            LBLCulture.Enabled = True
                                                        End If
                                                        ' Only supervisors can change whether agent requests
                                                        ' are answered. Others see their current value
                                                        ' read-only.
                                                        If Agent.EffectiveAgentProfile.IsSupervisor Then
                                                            AnswerRequestsCB.Enabled = True
                                                        Else
                                                            AnswerRequestsCB.Enabled = False
                                                        End If
                                                        AnswerRequestsCB.Checked = Agent.AnswerAgentRequests
                                                        ' Reselects the profile culture on every fill by
                                                        ' matching the item's code exactly. The loop stops
                                                        ' at the first match.
                                                        For Each o As CultureInfoItem In CultureCB.Properties.Items
                                                            If o.Name = Agent.EffectiveAgentProfile.Culture Then
                                                                CultureCB.SelectedItem = o
                                                                Exit For
                                                            End If
                                                        Next

                                                        If Agent.EffectiveAgentProfile.AllowChangeForceFeed = True Then
                                                            ForceFeedCB.Enabled = True
                                                        Else
                                                            ForceFeedCB.Enabled = False
                                                        End If
                                                        ForceFeedCB.Checked = Agent.EffectiveAgentProfile.ForceFeed


                                                        BringToFrontCB.Checked = Agent.BringToFront

                                                        ' Hot key editing follows AllowHotKeyChange, but the
                                                        ' definition is loaded either way, so it is visible
                                                        ' even when locked.
                                                        HotkeyTAB.Enabled = Agent.EffectiveAgentProfile.AllowHotKeyChange
                                                        HotKeyManagerControl.Enabled = Agent.EffectiveAgentProfile.AllowHotKeyChange
                                                        HotKeyManagerControl.HotkeyDefinition = Agent.EffectiveAgentProfile.HotKeys
                                                        ' Set last, so any save that runs before this point
                                                        ' finds it False and writes nothing back.
                                                        UIPrepared = True
                                                    End If
                                                Catch ex As Exception
                                                    ControlsTrace.Trace.Error(ex)
                                                End Try
                                            End Sub))
    End Sub

    ''' <summary>
    ''' Copies every editor value onto the agent and its Profile and then sends a config change.
    ''' Note that InitUI reads from EffectiveAgentProfile, while the writes here go to
    ''' Agent.Profile.
    ''' </summary>
    Private Sub SaveConfig()
        ' Saving runs on the control's thread. Any exception is traced and never reaches the event
        ' handler that triggered it.
        Me.BeginInvokeIfRequired(New Action(Sub()
                                             Try
                                                 If UIPrepared Then
                                                     With API.Agent
                                                         .BringToFront = BringToFrontCB.Checked
                                                         .AnswerAgentRequests = AnswerRequestsCB.Checked
                                                         With .Profile
                                                             .ForceFeed = ForceFeedCB.Checked
                                                             .TrayNotifyOn = TrayNotifyCB.Checked
                                                             .AudioSignalingConversations = AudioSignalingConversationsCB.Checked
                                                             .ShowSignallingPOPUP = ShowSignallingPOPUPCheckEdit.Checked
                                                             ' An unselected or empty skin leaves the stored
                                                             ' theme unchanged. Likewise, an unselected culture
                                                             ' leaves the culture unchanged below.
                                                             If (Not SkinCB.SelectedItem Is Nothing) AndAlso CStr(SkinCB.SelectedItem) <> String.Empty Then
                                                                 .Theme = CStr(SkinCB.SelectedItem)
                                                             End If

                                                             If Not CultureCB.SelectedItem Is Nothing Then
                                                                 .Culture = DirectCast(CultureCB.SelectedItem, CultureInfoItem).Name
                                                             End If
                                                             .HotKeys = HotKeyManagerControl.HotkeyDefinition
                                                         End With
                                                         .HighlightAndDialImmediately = HighlightAndDialImmediatelyCB.Checked
                                                     End With
                                                     ' Carries the whole updated agent, with
                                                     ' ResponseToAll set to False. Each editor change
                                                     ' that reaches here sends one such message.
                                                     Dim msg As New MSG_Agent_Config_Changed
                                                     msg.Agent = API.Agent
                                                     msg.ResponseToAll = False
                                                     API.SendMessage(msg)
                                                 End If

                                             Catch ex As Exception
                                                 ControlsTrace.Trace.Error(ex)
                                             End Try
                                         End Sub))
    End Sub

    ''' <summary>
    ''' Each of these checkboxes saves the whole configuration on every toggle. That includes
    ''' toggles made while InitUI fills them, which SaveConfig only acts on once UIPrepared is True.
    ''' </summary>
    Private Sub OptionCheckBoxes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnswerRequestsCB.CheckedChanged,
        TrayNotifyCB.CheckedChanged, ForceFeedCB.CheckedChanged, BringToFrontCB.CheckedChanged
        SaveConfig()
    End Sub

    ''' <summary>
    ''' A new skin or language selection is stored in the profile and sent like any other option.
    ''' This control does not apply it to the UI.
    ''' </summary>
    Private Sub CultureOrSkinCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CultureCB.SelectedIndexChanged, SkinCB.SelectedIndexChanged
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Re-applies captions after a language change. No profile data is reread, and editor values
    ''' stay as they are.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Me.BeginInvokeIfRequired(New Action(Sub()
                                                SetUI()
                                            End Sub))
    End Sub

    ''' <summary>
    ''' Any hot key edit saves the complete configuration, including the current definition from the
    ''' hot key editor.
    ''' </summary>
    Private Sub HotKeyManagerControl_DataChanged(sender As Object, e As EventArgs) Handles HotKeyManagerControl.DataChanged
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Refreshes captions when the phone manager reports a registration. Editor values are not
    ''' reloaded.
    ''' </summary>
    Private Sub _PhoneManager_Registered(sender As Object, e As BasePhoneManagerRegisteredEventArgs) Handles PhoneManager.Registered
        SetUI()
    End Sub

    ''' <summary>
    ''' An edit to either point writes both points to the registry. Each write has its own Try, so a
    ''' failure on one still lets the other be written, and failures are silently dropped.
    ''' </summary>
    Private Sub AlternativeMasterRegistrationPoint_EditValueChanged(sender As Object, e As EventArgs) Handles AlternativeRegistrationPoint_2.EditValueChanged, AlternativeRegistrationPoint_1.EditValueChanged
        Try
            Registry.String("AlternativeRegistrationPoint1") = CStr(AlternativeRegistrationPoint_1.EditValue)
        Catch ex As Exception
        End Try
        Try
            Registry.String("AlternativeRegistrationPoint2") = CStr(AlternativeRegistrationPoint_2.EditValue)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HighlightAndDialImmediatelyCB_CheckedChanged(sender As Object, e As EventArgs) Handles HighlightAndDialImmediatelyCB.CheckedChanged
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Lets the agent pick a single .wav file for e-mail signalling, starting in the Windows media
    ''' folder. On OK, the path is saved to user settings immediately and the label is rebuilt in
    ''' the constructor's format. Cancel leaves everything unchanged.
    ''' </summary>
    Private Sub EMailSignalAudioFile_Click(sender As Object, e As EventArgs) Handles EMailSignalAudioFileSelectButton.Click
        Dim fd As New OpenFileDialog
        fd.Filter = Localizer.Localize("Audio") & "|*.wav"
        fd.Multiselect = False
        fd.InitialDirectory = "C:\Windows\Media"
        If fd.ShowDialog() = DialogResult.OK Then
            My.Settings.EMailSignalTone = fd.FileName
            My.Settings.Save()
            EMailSignalAudioFile.Text = Localizer.Localize(ChannelType.EMail) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.EMailSignalTone
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the e-mail picker, for the fax tone setting and label.
    ''' </summary>
    Private Sub FaxSignalAudioFile_Click(sender As Object, e As EventArgs) Handles FaxSignalAudioFileSelectButton.Click
        Dim fd As New OpenFileDialog
        fd.Filter = Localizer.Localize("Audio") & "|*.wav"
        fd.Multiselect = False
        fd.InitialDirectory = "C:\Windows\Media"
        If fd.ShowDialog() = DialogResult.OK Then
            My.Settings.FaxSignalTone = fd.FileName
            My.Settings.Save()
            FaxSignalAudioFile.Text = Localizer.Localize(ChannelType.Fax) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.FaxSignalTone
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the e-mail picker, for the web chat tone setting and label.
    ''' </summary>
    Private Sub WebChatSignalAudioFile_Click(sender As Object, e As EventArgs) Handles WebChatSignalAudioFileSelectButton.Click
        Dim fd As New OpenFileDialog
        fd.Filter = Localizer.Localize("Audio") & "|*.wav"
        fd.Multiselect = False
        fd.InitialDirectory = "C:\Windows\Media"
        If fd.ShowDialog() = DialogResult.OK Then
            My.Settings.WebChatSignalTone = fd.FileName
            My.Settings.Save()
            WebChatSignalAudioFile.Text = Localizer.Localize(ChannelType.WebChat) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.WebChatSignalTone
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the e-mail picker, for the phone call tone setting and label.
    ''' </summary>
    Private Sub PhonecallSignalAudioFile_Click(sender As Object, e As EventArgs) Handles PhonecallSignalAudioFileSelectButton.Click
        Dim fd As New OpenFileDialog
        fd.Filter = Localizer.Localize("Audio") & "|*.wav"
        fd.Multiselect = False
        fd.InitialDirectory = "C:\Windows\Media"
        If fd.ShowDialog() = DialogResult.OK Then
            My.Settings.PhoneCallSignalTone = fd.FileName
            My.Settings.Save()
            PhonecallSignalAudioFile.Text = Localizer.Localize(ChannelType.PhoneCall) & " " & Localizer.Localize("SignalledBy") & ": " & My.Settings.PhoneCallSignalTone
        End If
    End Sub

    ''' <summary>
    ''' Saving here does not change the tone tab's visibility. Only InitUI sets that, from the
    ''' profile.
    ''' </summary>
    Private Sub AudioSignalingConversationsCB_CheckedChanged(sender As Object, e As EventArgs) Handles AudioSignalingConversationsCB.CheckedChanged

        SaveConfig()
    End Sub

    ''' <summary>
    ''' Stores the popup choice in the profile together with the rest of the configuration.
    ''' </summary>
    Private Sub ShowSignallingPOPUPCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles ShowSignallingPOPUPCheckEdit.CheckedChanged

        SaveConfig()
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into the user setting that ShowSignalingPopup reads. It also fires when
    ''' InitUI shows the profile's fixed value. The setting is only written to disk when Save runs,
    ''' as in the handle-destroyed handler below.
    ''' </summary>
    Private Sub ShowSignallingPOPUPCheckEdit_CheckStateChanged(sender As Object, e As EventArgs) Handles ShowSignallingPOPUPCheckEdit.CheckStateChanged
        My.Settings.ShowSignalingPopUp = ShowSignallingPOPUPCheckEdit.Checked
    End Sub

    ''' <summary>
    ''' Persists pending user settings, such as the popup choice, when the control's window handle
    ''' is destroyed.
    ''' </summary>
    Private Sub BaseConfigurationControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        My.Settings.Save()
    End Sub
End Class
