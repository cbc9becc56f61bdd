Option Strict Off
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports wellevex.Tickets
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
''' <summary> AGENT_MAIN WINDOW - CLASS_AGENT - CLASS_USER_INTERFACE 
''' Because of pyisions between ClassUI and ClassAgent are pure colisions, the agent class is responsilbe for all. 
''' User interface have two interfaces, the main form view and the ribbon view combined with a status bar. It is controlled 
''' by the ClassUserinterface and its layout file.
''' 
''' Client releated methods exexute ClassAPI-Calls and describe the login and the event handling with the interface-classes.
''' The classAgent is the higher structur for UI, agent data handling and event flow and data access between other interfacs. 
''' </summary>
Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

    ''' <summary> Setting the Superttip of the Microphone mute Button
    ''' 
    ''' </summary>
    Private Sub SetMicroMuteSuperTip()

        ' The tooltip object is reused rather than replaced. The status bar button holds the same
        ' instance (see the end of this method), so clearing its items here also resets the status
        ' bar tip.
        If (Me.BTN_MicrophoneMute.SuperTip Is Nothing) Then
            Me.BTN_MicrophoneMute.SuperTip = New DevExpress.Utils.SuperToolTip()
        Else
            Me.BTN_MicrophoneMute.SuperTip.Items.Clear()
        End If

        Dim toolTipItem1 As New DevExpress.Utils.ToolTipItem()
        ' Microfon = True means the microphone is open, so the tip shows the unmute icon. Any
        ' other value shows the muted text and icon.
        If API.PhoneManager.MicrophoneOpen = True Then
            toolTipItem1.Text = Localizer.Tip("MicrophoneOpen")
            toolTipItem1.Image = Me.AgentImageManager.GetImage(IconManager.MicromuteType.Open, IconManager.IconSize.Medium)
        Else
            toolTipItem1.Text = Localizer.Tip("MicrophoneMuted")
            toolTipItem1.Image = Me.AgentImageManager.GetImage(IconManager.MicromuteType.Muted, IconManager.IconSize.Medium)
        End If

        ' add a simple text item
        Me.BTN_MicrophoneMute.SuperTip.Items.AddTitle(Localizer.Tip("Microphone"))
        Me.BTN_MicrophoneMute.SuperTip.Items.Add(Localizer.Tip("MicrophoneDescription"))
        Me.BTN_MicrophoneMute.SuperTip.Items.AddSeparator()
        Me.BTN_MicrophoneMute.SuperTip.Items.Add(toolTipItem1)

        ' SuperToolTip is a reference type, so both buttons now share one tip object. Any later
        ' change to it shows on both.
        Me.BTN_MicrophoneMute_Statusbar.SuperTip = Me.BTN_MicrophoneMute.SuperTip

    End Sub

#Region "Agent Agent Form Operations"
#Region "AgentMain SuperToolTip Creation"
    ''' <summary> Creating the SuperTip of a layout item of the Agent Form
    ''' 
    ''' </summary>
    Private Sub CreateSuperTips(l As myCCControls.myCCLayoutControlItem)
        ' Matching is by reference (Is), so only these exact layout items get a tip. Any other
        ' item is silently ignored.
        If l Is Me.StatisticsChartControlLayoutItem Then
            CreateSuperTip_Charts()
        ElseIf l Is Me.BrowserControlLayoutItem Then
            CreateSuperTip_Browser()
        ElseIf l Is Me.AlarmsControlLayoutItem Then
            CreateSuperTip_Alarms()
        ElseIf l Is Me.AgentsControlLayoutItem Then
            CreateSuperTip_Agents()
        ElseIf l Is Me.ConfigurationControlLayoutItem Then
            CreateSuperTip_Configuration()
        ElseIf l Is Me.ConversationAttachedDataControlLayoutItem Then
            CreateSuperTip_ContactAttachedData()
        ElseIf l Is Me.ConversationsControlLayoutItem Then
            CreateSuperTip_Contacts()
        ElseIf l Is Me.StatisticsShortControlLayoutItem Then
            CreateSuperTip_InformationBars()
        ElseIf l Is Me.LanguageSettingsControlLayoutItem Then
            CreateSuperTip_LanguageSettings()
        ElseIf l Is Me.SkillSettingsControlLayoutItem Then
            CreateSuperTip_SkillSettings()
        ElseIf l Is Me.ExtendedPhoneCallSwitchBoardLayoutItem Then
            CreateSuperTip_PhoneCallSwitchBoard()

        ElseIf l Is Me.SoftPhoneControlLayoutItem Then
            CreateSuperTip_Softphone()
        ElseIf l Is Me.InternalChatLayoutItem Then
            CreateSuperTip_InternalChat()
        End If
    End Sub
#End Region
#End Region

#Region "USER INTERFACE FORM for Agent "

#Region "Contact Information Popup "
    ''' <summary>  
    ''' Building the Alertcontrol Window for the New incomming Conversation
    ''' </summary>
    ''' <param name="co"></param>
    Private Sub SetEnteringConversationPopMenu(co As Struct_Conversation)
        Try
            If co.ACD IsNot Nothing Then
                ' The signalling and alerting times are in seconds and AutoFormDelay is in
                ' milliseconds, so 20 s becomes 20000 ms. ACD wins over Campaign. If neither is
                ' set, the delay keeps whatever value it had before.
                Me.InfoPopup.AutoFormDelay = co.ACD.Call_SignalingTime * 1000
            ElseIf co.Campaign IsNot Nothing Then
                Me.InfoPopup.AutoFormDelay = co.Campaign.MaxAlertingTime * 1000
            End If
            Dim text As String = String.Empty
            Dim language As String = String.Empty
            Dim attachedData As String = String.Empty
            ' Check validity of ccontactcentres condition
            If co IsNot Nothing Then
                If co.ACD IsNot Nothing Then
                    text = co.ACD.Name
                ElseIf co.Campaign IsNot Nothing Then
                    text = co.Campaign.Name
                End If
                language = co.Language.Name
                ' Only elements that are visible and have a non-empty value are listed. Nothing
                ' elements are skipped. If no element qualifies, attachedData stays empty and the
                ' body shows just the label.
                For Each e As VellaTo.GeneralDefinitions.ContactDataElement In co.AttachedData.Elements
                    If e IsNot Nothing Then
                        If e.IsVisible Then
                            If Not String.IsNullOrEmpty(e.Value) Then
                                ' Each entry starts on a new line, e.g. a visible key "Order" with
                                ' value "42" adds NewLine & "Order [42]" after localizing the key.
                                attachedData &= String.Format("{0}{1} [{2}]", Environment.NewLine, wellevex.Localization.Localizer.Localize(e.Key), e.Value)
                            End If
                        End If
                    End If
                Next

                ' The title reads "Channel:Name/Language". Name is empty when the conversation has
                ' neither ACD nor Campaign. The conversation is passed as the alert tag.
                Dim alertInfo As New DevExpress.XtraBars.Alerter.AlertInfo(String.Format("{0}:{1}/{2}", wellevex.Localization.Localizer.Localize(co.ChannelType), text, language),
                                                               String.Format("{0}:{1}", wellevex.Localization.Localizer.Localize("AttachedData"), attachedData), "",
                                                               Me.AgentImageManager.GetImage(co, IconManager.IconSize.Medium), co)
                Me.InfoPopup.Show(Me, alertInfo)
            Else
                Dim alertInfo As New DevExpress.XtraBars.Alerter.AlertInfo(String.Format("{0}:{1}/{2}", wellevex.Localization.Localizer.Localize(co.ChannelType), text, language),
                                                               String.Format("{0}:{1}", wellevex.Localization.Localizer.Localize("AttachedData"), attachedData), "",
                                                               Me.AgentImageManager.GetImage(co, IconManager.IconSize.Medium), co)
                Me.InfoPopup.Show(Me, alertInfo)
            End If

        Catch ex As Exception
            ' Any failure is only logged. The popup is then not shown for this conversation and
            ' the caller is not told.
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Classification Data Open Form "
    ''' <summary> The Classification Data form opener. When the conversation got closed the popup form will be triggerd to open
    ''' to do the post processing work with the contact data
    ''' </summary>
    Private Sub OpenClassification(co As Struct_Conversation, hasControlComplete As Boolean)
        Try
            Dim cf As New ClassificationForm With {
                   .API = API,
                    .ConversationToClassify = co
                    }
            cf.StartPosition = FormStartPosition.CenterParent

            ' Without a control box the user cannot close the form from the title bar. It then
            ' stays open until the form itself completes.
            cf.ControlBox = hasControlComplete
            cf.Show(Me)
            ' TopMost is set after Show, and only when the agent profile asks for it. Otherwise
            ' the form keeps normal z-order under its owner.
            If Me.API.Agent.EffectiveAgentProfile.ShowClassifierTopMost Then
                cf.TopMost = True
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Conversation States"
    ''' <summary>
    ''' Handles the State-Change of a Conversation
    ''' </summary>
    ''' <param name="CCevent">The Event raised by the ClientApi</param>
    Private Sub HandleConversationStateChanged(CCevent As wellevex.Client.ConversationStateChangedEventArgs)
        Try
            ' This uses the event's own State, while the check below uses the conversation's
            ' state. The window is only raised for entering conversations when the agent's
            ' BringToFront flag is set.
            If (CCevent.State = ConversationState.Initialized) AndAlso
                 API.Agent.BringToFront Then
                ' FindWindow looks up a top-level window by its caption. Another window with the
                ' same caption as this form could be the one brought forward.
                SetForegroundWindow(FindWindow(Nothing, Me.Text))
            End If

            ' Or evaluates both comparisons. The info popup form is closed once the conversation
            ' has finished or has no defined state.
            If CCevent.Conversation.State = ConversationState.Finished Or
          CCevent.Conversation.State = ConversationState.Finalized Then
                InfoPopupForm.Close()
            End If

            ' This runs for every state change, not only entering or finished ones.
            trySetNotification_Baloon(CCevent.Conversation)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Signalling Form"
    ''' <summary> Triggering of the Signalling Form
    ''' <remarks> By emitting the Conversation as the ParentConversation to the Form when it gets shown.
    ''' </remarks>
    ''' </summary>
    ''' <param name="co">The outcoming Conversation is the Parent Conversation </param>
    Private Sub ConversationPopupControl(co As Struct_Conversation)
        ' The field keeps only the newest signalling form. An earlier form stays open but is no
        ' longer referenced here.
        SignallingPOPUP = New SignallingPOPUPForm(API, co)
        SignallingPOPUP.Show()
    End Sub
#End Region

#Region "Agent Permision Dialogs"
    ''' <summary> Popup Form In Split Screen for Requesting a new WrapUpTime 
    ''' <remarks>For automated agents that have flexible wrapupTime enabled by a skill
    ''' </remarks>
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub OnWrapupPermissionRequest(e As wellevex.Agent.WrapupPermissionRequestEventArgs)
        Try
            Dim f As New WrapupRequestForm(Me.API) With {
                  .Agent = e.Agent
                }
            ' TopMost is set before Show so the permission request opens above other windows.
            f.TopMost = True
            f.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary> Popup Form In Split Screen for Requesting a new Activity
    ''' <remarks>For automated agents that have flexible wrapupTime enabled by a skill
    ''' </remarks>
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub OnActivityPermissionRequest(e As wellevex.Agent.ActivityPermissionRequestEventArgs)
        Try
            Dim f As New ActivityRequestForm(Me.API) With {
                  .Agent = e.Agent,
                  .Activity = e.Activity
                }
            f.TopMost = True
            f.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary> Popup Form In Split Screen for Requesting a Logoff permision
    ''' <remarks>For automated agents 
    ''' </remarks>
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub OnLogoffPermissionRequest(e As wellevex.Agent.LogoffPermissionRequestEventArgs)
        Try
            Dim f As New LogoffRequestForm(Me.API) With {
                  .Agent = e.Agent
                }


            f.TopMost = True
            f.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "MiniApplication Starts for a New Conversation "
    ''' <summary>Shows an information form when a conversation can not be sent.
    ''' </summary>
    ''' <param name="e">ConversationAgentEventArgs</param>
    Private Sub ConversationSendenBlocked(e As wellevex.Client.ConversationAgentEventArgs)
        Try
            Dim sbx As New myCCControls.AgentConversationInfoForm(String.Format("{0} can not be sent.", e.Conversation.ConversationType), "Agent Conversation Information", True) With {
                 .AgentApi = Me.API,
                 .Conversation = e.Conversation
            }
            sbx.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary> Event Handled Method for Mails that need further Information to shwon to the new passed contact:Mails
    ''' when ever a mail is sent by EMailsendform to check for Mail receivers to check if external and or internal mails addresses 
    ''' are provided.
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub MailRecipientEmailAdress(e As wellevex.Client.ConversationMailRecipientsEventArgs)
        Try
            Dim mfw As New MailReceiversForm With {
                 .To = e.To,
                 .Cc = e.Cc,
                 .Bcc = e.Bcc,
                .Conversation = e.Conversation,
                .Api = Me.API
            }

            mfw.Show()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "INTERNAL CHAT"
    ''' <summary>  
    ''' When a agent asks a question to a specific other person inside the company, it uses the internal messaging system via Chat  
    ''' and it opens for the initiator a new ChatForm to type in the Question and start a new conversation. 
    ''' <remarks>For the sender or questioned internal node a ne ChatForm opens and shows the Question to the requested node.
    ''' </remarks>
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub Agent_AgentInternalChatMessage(ByVal e As wellevex.Agent.AgentInternalChatMessageEventArgs)
        Try
            ' ChatWindows keeps at most one form per peer. A new message for a known peer is added
            ' to that form and the form is brought back on top.
            If ChatForm.ChatWindows.ContainsKey(e.Peer) Then
                Dim cf As ChatForm = ChatForm.ChatWindows(e.Peer)
                cf.AddMessage(e.Message)
                cf.Activate()
                cf.Show()
                cf.Visible = True
                cf.TopMost = True
            Else
                Dim cf As New ChatForm(e.Message, Me.API.Agents.TryGetValue(e.Peer), Me.API)
                ' TryAdd does not overwrite an existing entry for the same peer.
                ChatForm.ChatWindows.TryAdd(e.Peer, cf)
                cf.Show()
                cf.Activate()
                cf.TopMost = True
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Textcontact E-MAIL and Textcontact WEB CHAT"
#Region "E-MAIL"
    ''' <summary> Initializing of the Agents-Tagged IncommingMails when ens Agent is getting a Mail assigned by the API
    ''' </summary>
    '''<remarks> opnes up a new EMailEditForm, to handle the incomming data, unless a form for the message is already open.
    ''' </remarks>
    ''' <param name="e"></param>
    Private Sub OnAgentGetMime(ByVal e As wellevex.Agent.AgentGetMimeMessageEventArgs)
        Try
            Dim t As myCCControls.EMailEditForm = Nothing
            ' There is one form per MessageId. If one is already open, nothing happens: the
            ' existing form is not activated and no handler is attached again.
            If Not myCCControls.EMailEditForm.HasForm(e.MimeMessage.MessageId) Then
                t = New myCCControls.EMailEditForm(e.MimeMessage, Me.API) With {
                    .RibbonMenuMinimized = LastEMailMenuVisible
                }
            End If
            If t IsNot Nothing Then
                t.Show()
                t.BringToFront()
                t.Activate()
                ' The closing handler is attached only to newly created forms, so each form gets
                ' it once.
                AddHandler t.FormClosing, AddressOf TextContact_FormClosing
            End If

        Catch ex As Exception
            trace.Error(ex)

        End Try
    End Sub

    ''' <summary> Opens the received mail or fax content in an EMailEditForm
    ''' </summary>
    '''<remarks> opnes up a new EMailEditForm, to handle the incomming data, unless a form for the content is already open.
    ''' </remarks>
    ''' <param name="e"></param>
    Private Sub OnAgentGetMime(ByVal e As wellevex.Client.MailFaxContentReceiveEventArgs)
        Try
            Dim t As myCCControls.EMailEditForm = Nothing
            ' Same rule as for MIME messages, but the key is the content GUID.
            If Not myCCControls.EMailEditForm.HasForm(e.GUID) Then
                t = New myCCControls.EMailEditForm(e, Me.API) With {
                    .RibbonMenuMinimized = LastEMailMenuVisible
                }
            End If
            If t IsNot Nothing Then
                t.Show()
                t.BringToFront()
                t.Activate()
                AddHandler t.FormClosing, AddressOf TextContact_FormClosing
            End If

        Catch ex As Exception
            trace.Error(ex)

        End Try
    End Sub
#End Region


#Region "CHAT"
    ''' <summary>Webchat-Form, which shows the feed of a received web chat.
    ''' </summary>
    ''' <param name="e">CHatContentReceiveEventArgs passes the AgentMessag ClientCore.Form Structure</param>
    Private Sub Agent_OnAgentChatContentReceive(e As wellevex.Client.ChatContentReceiveEventArgs)
        Try
            ' There is no duplicate check, so every received chat opens a new form. The feed is
            ' loaded after the form is shown.
            Dim wcf As New myCCControls.WebChatClientForm(Nothing, Me.API)
            wcf.Show()
            wcf.DisplayOnlyFeed(e.Chat)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Textcontact PHONECALL"
    ''' <summary>Opens a player form with the received phone call records.
    ''' </summary>
    ''' <param name="e">PhonecallContentReceiveEvent passes the data of the PhoneCall database entry </param>
    Private Sub Agent_OnAgentPhoneCallReceive(ByVal e As wellevex.Client.PhonecallContentReceiveEventArgs)
        Try
            ' The records are copied into a new list, so the player works on its own list rather
            ' than on the event's collection.
            Dim CallRecords As New List(Of PhoneCall)
            For Each d As PhoneCall In e.Data
                CallRecords.Add(d)
            Next
            Dim player As New PlayerForm(CallRecords, API)
            player.Show()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Version Control"
    ''' <summary>
    ''' Checks for a new Version and shows the version information dialog
    ''' </summary>
    Private Sub VersionCheck()
        Try
            'Get version check and show dialog
            Dim versioncheck As New wellevex.VersionCheck.OnlineVersionCheck
            Dim vnf As New myCCControls.VersionInfo(versioncheck.LatestVersion, API.IsSusValid, API.SusExpiryDate)
            ' OK sets the next check date to today. Any other result postpones it by one month.
            ' AddMonths clamps to the month's last day, so day 31 becomes day 30 in a 30-day
            ' month.
            If vnf.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                My.Settings.NextVersionCheck = Today
            Else
                My.Settings.NextVersionCheck = Today.AddMonths(1)
            End If
            ' The date is saved right away so it survives a restart, even if the application exits
            ' abnormally later.
            My.Settings.Save()
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub
#End Region

#End Region

#Region "API Event Handlers"
    ''' <summary> Handles the ManualCreateResults from Clientside to show as an InfoForm
    ''' 
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub OnManualCreateConversationResultReceived(e As wellevex.Agent.ManualCreateConversationResultReceivedEventArgs)

        Try
            Dim info As String = String.Empty

            ' The localized text carries a %1% placeholder, which is replaced by the localized
            ' result code. The other lines follow as "Label: value", one per line, with no
            ' trailing newline after the subject.
            info &= wellevex.Localization.Localizer.Localize("ManualCreateResultError").Replace("%1%", wellevex.Localization.Localizer.Localize(e.Result)) & Environment.NewLine
            info &= wellevex.Localization.Localizer.Localize("Recipient") & ": " & e.Recipient & Environment.NewLine
            info &= wellevex.Localization.Localizer.Localize("Sender") & ": " & e.Sender & Environment.NewLine
            info &= wellevex.Localization.Localizer.Localize("Subject") & ": " & e.Subject


            Dim f As New myCCControls.InfoForm(info, wellevex.Localization.Localizer.Localize("ERROR"), False)
            myCCControls.FormHelper.ShowFormular(f, True)
            ' The width is applied after ShowFormular, so the form is resized once it is already
            ' displayed.
            f.Width = 800

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "SECURITY NOTIFICATION "

    ''' <summary>
    ''' All four security notices are shown the same way. The caller builds the AlertInfo, so title,
    ''' text and image come from there.
    ''' </summary>
    Private Sub SetSecurityNotificationkeyEnter(info As DevExpress.XtraBars.Alerter.AlertInfo)
        Me.InfoPopup.Show(Me, info)
    End Sub

    Private Sub SetSecurityNotificationTimeBomb(info As DevExpress.XtraBars.Alerter.AlertInfo)
        Me.InfoPopup.Show(Me, info)
    End Sub

    Private Sub SetSecurityNotificationAuthenticationPinCode(info As DevExpress.XtraBars.Alerter.AlertInfo)
        Me.InfoPopup.Show(Me, info)
    End Sub

    Private Sub SetSecurityNotificationExplorerSize(info As DevExpress.XtraBars.Alerter.AlertInfo)

        Me.InfoPopup.Show(Me, info)

    End Sub
#End Region

End Class
