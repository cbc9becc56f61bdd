Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The window's joined handlers: a message of the server comes in through the agent API, and the window
''' shows it: the form it is for, an alert, a button's tip or menu.
''' </summary>
<Collection("Agent")>
Public Class HandlerTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>A conversation of the agent as the server registers it; its ACD classifies e-mails.</summary>
    Private Function Register(type As VellaTo.ConversationType) As Struct_Conversation
        Dim conversation As New Struct_Conversation With {.GUID = Guid.NewGuid().ToString(), .ConversationType = type, .Agent = Session.API.Agent, .WasConnected = True, .Language = New Struct_Language With {.Name = "English"},
            .ACD = New Struct_ACD With {.Name = "Sales", .EMail_UseClassification = True, .AnyClassificationPermitted = True, .Call_SignalingTime = 60}}
        Session.API.HandleMessage(New MSG_Conversation_Register2 With {.Conversation = conversation})
        Return conversation
    End Function

    Private Function Opens(Of T As Form)() As T
        Dim opened = Session.Opens(Of T)()
        Session.OnForm(Sub() opened.Close())
        Return opened
    End Function

    ''' <summary>The text of a control on the window of the type once it opens; then the window is closed.</summary>
    Private Function Shown(Of T As Form)(control As String) As String
        Dim opened = Session.Opens(Of T)()
        Dim text As String = Nothing
        Session.OnForm(Sub()
                           text = opened.Controls.Find(control, True).Single().Text
                           opened.Close()
                       End Sub)
        Return text
    End Function

    Private Shared Function Mime(subject As String) As Byte()
        Dim mail As New MimeKit.MimeMessage With {.Subject = subject, .MessageId = MimeKit.Utils.MimeUtils.GenerateMessageId(), .Body = New MimeKit.TextPart("plain") With {.Text = "Hello"}}
        mail.From.Add(MimeKit.MailboxAddress.Parse("customer@localhost"))
        Using stream As New IO.MemoryStream()
            mail.WriteTo(stream)
            Return stream.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub AMailsRecipientsAndClassificationAreAsked()
        Dim mail = Register(VellaTo.ConversationType.InboundEMail)
        Session.API.HandleMessage(New MSG_Conversation_InvalidMailFaxRecipients With {.ID = mail.GUID, .AgentID = Session.API.ID})
        Assert.Contains("InboundEMail can not be sent.", Shown(Of myCCControls.AgentConversationInfoForm)("InfoLabel"))
        Session.API.HandleMessage(New MSG_Conversation_MailFaxRecipients With {.ID = mail.GUID, .To = "anna@example.org", .Bcc = "boss@example.org"})
        ' No Cc is a valid list: OK may be pressed.
        Dim ok = Session.Opens(Of MailReceiversForm)().Controls.Find("Button_OK", True).Single()
        Assert.True(AgentSession.Until(Function() ok.Enabled), "OK stays disabled")
        Assert.Equal("anna@example.org", Shown(Of MailReceiversForm)("TextBox_To"))
        Session.API.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_Invoke_ClassifierSelection With {.ConversationID = mail.GUID})
        Assert.Same(mail.GUID, Opens(Of ClassificationForm)().ConversationToClassify.GUID)
    End Sub

    <Fact>
    Public Sub MailContentOpensTheEditor()
        Session.API.HandleMessage(New wellevex.Tickets.Messages.MSG_GetMimeMessage With {.SerializedMimeMessage = Mime("Order 4711")})
        Opens(Of myCCControls.EMailEditForm)()
        Session.API.HandleMessage(New wellevex.Tickets.Messages.MSG_MailFaxContent With {.GUID = Guid.NewGuid().ToString(), .ChannelType = VellaTo.GeneralEnums.ChannelType.EMail, .Data = New wellevex.Tickets.EMailData With {.Data = Mime("Fax 4712")}})
        Opens(Of myCCControls.EMailEditForm)()
    End Sub

    <Fact>
    Public Sub AFailedManualConversationIsReported()
        Session.API.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_CreateManualConversationResult With {.Recipient = "+4930555", .Sender = "Alice", .Subject = "Offer"})
        Assert.Contains("+4930555", Shown(Of myCCControls.InfoForm)("InfoLabel"))
    End Sub

    <Fact>
    Public Sub TheSupervisorIsToldOfANewVersion()
        ' The update service: the latest version as plain text at the address the options name.
        Dim port As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        port.Start()
        Dim address = "http://127.0.0.1:" & CType(port.LocalEndpoint, Net.IPEndPoint).Port & "/version/"
        port.Stop()
        Using service As New Net.HttpListener()
            service.Prefixes.Add(address)
            service.Start()
            Task.Run(Sub()
                         Try
                             Do
                                 Dim context = service.GetContext()
                                 Dim body = Text.Encoding.ASCII.GetBytes("99.0.0.0")
                                 context.Response.OutputStream.Write(body, 0, body.Length)
                                 context.Response.Close()
                             Loop
                         Catch ex As Exception
                         End Try
                     End Sub)
            ' The options key as the program names it (Mono keeps a key named with the trailing \ apart).
            Dim options = "Software\wellevex Limited\myContactCenter\Agent\Current\Options\"
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(options)
                key.SetValue("VersionCheckURL", address)
            End Using
            Try
                ' The check is due today; notices still open from the logon's check are answered OK (due today).
                CType(GetType(Agent).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)("NextVersionCheck") = Today
                Session.OnForm(Sub() Application.OpenForms.OfType(Of myCCControls.VersionInfo)().ToList().ForEach(Sub(f) f.DialogResult = DialogResult.OK))
                Assert.True(AgentSession.Until(Function() Not Session.Open(Of myCCControls.VersionInfo)().Any()))
                Session.API.HandleMessage(New wellevex.LicensingFramework.Messages.MSG_Licensing With {.Licensing = Session.API.Licensing})
                Assert.Contains("99.000.000.00000", Shown(Of myCCControls.VersionInfo)("NewVersionNumberLabel"))
            Finally
                Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(options)
                    key.DeleteValue("VersionCheckURL")
                End Using
            End Try
        End Using
    End Sub

    ''' <summary>The alert the window showed last (alerts close by themselves).</summary>
    Private ReadOnly Property Alert As DevExpress.XtraBars.Alerter.AlertForm
        Get
            Return Session.Field(Of DevExpress.XtraBars.Alerter.AlertForm)("InfoPopupForm")
        End Get
    End Property

    <Fact>
    Public Sub AnAlertingCallIsSignalledUntilItEnds()
        Dim profile = Session.API.Agent.EffectiveAgentProfile
        profile.TrayNotifyOn = True
        Dim phoneCall = Register(VellaTo.ConversationType.InboundCall)
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = phoneCall.GUID, .State = VellaTo.GeneralEnums.ConversationState.Alerting})
        Opens(Of SignallingPOPUPForm)()
        Assert.True(AgentSession.Until(Function() Alert IsNot Nothing AndAlso Alert.Info.Tag.GUID = phoneCall.GUID))
        Dim shown = Alert
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = phoneCall.GUID, .State = VellaTo.GeneralEnums.ConversationState.Finished})
        Assert.True(AgentSession.Until(Function() shown.IsDisposed))
        profile.TrayNotifyOn = False
        Session.API.HandleMessage(New MSG_Conversation_Unregister With {.GUID = phoneCall.GUID})
    End Sub

    <Fact>
    Public Sub TheSignalledCallsPopupClosesOnlyForItsOwnCall()
        Dim signalled = Register(VellaTo.ConversationType.InboundCall)
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = signalled.GUID, .State = VellaTo.GeneralEnums.ConversationState.Alerting})
        Dim popup = Session.Opens(Of SignallingPOPUPForm)()
        ' Another call of the agent connects and ends: the signalled call still waits for an answer.
        Dim other = Register(VellaTo.ConversationType.InboundCall)
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = other.GUID, .State = VellaTo.GeneralEnums.ConversationState.Connected})
        Session.API.HandleMessage(New MSG_Conversation_Unregister With {.GUID = other.GUID})
        Threading.Thread.Sleep(1000)
        Assert.False(popup.IsDisposed, "another call closed the popup")
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = signalled.GUID, .State = VellaTo.GeneralEnums.ConversationState.Connected})
        Assert.True(AgentSession.Until(Function() popup.IsDisposed))
        Assert.Equal(DialogResult.OK, popup.DialogResult)
        Session.API.HandleMessage(New MSG_Conversation_Unregister With {.GUID = signalled.GUID})
    End Sub

    <Fact>
    Public Sub TheAgentsStateFromTheServerIsShown()
        Dim api = Session.API
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_MicrophoneState With {.AgentID = api.ID, .Muted = True})
        Assert.True(AgentSession.Until(Function() Session.Tip("BTN_MicrophoneMute") = "SoftphoneMicrophoneOnDescription"))
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_MicrophoneState With {.AgentID = api.ID, .Muted = False})
        Assert.True(AgentSession.Until(Function() Session.Tip("BTN_MicrophoneMute") = "SoftphoneMicrophoneOffDescription"))
        Dim phoneCall = Register(VellaTo.ConversationType.InboundCall)
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_WarnHandlingTime With {.AgentID = api.ID, .GUID = phoneCall.GUID})
        Assert.True(AgentSession.Until(Function() Alert?.Text = wellevex.Localization.Localizer.Localize("WarnContactHandlingTime")), Alert?.Text)
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_MaxHandlingTime With {.AgentID = api.ID, .GUID = phoneCall.GUID})
        Assert.True(AgentSession.Until(Function() Alert?.Text = wellevex.Localization.Localizer.Localize("MaxContactHandlingTime")), Alert?.Text)
        api.HandleMessage(New MSG_Conversation_Unregister With {.GUID = phoneCall.GUID})
        ' A layout the server forces: the mail windows' menu state is taken and the permissions are applied again; manual
        ' conversations in the qualified skill Sales are offered in the accept buttons' menus.
        Dim profile = api.Agent.EffectiveAgentProfile
        profile.PermitManualConversations = True
        profile.QualifiedContactMatrix(1) = New Struct_QualifiedContactMatrixEntry With {.Phonecall = True, .EMail = True}
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_ControlLayouts With {.AgentID = api.ID, .ForceUpdate = True, .ControlLayouts = New Struct_AgentControlLayouts With {.EMailMenuVisible = True}})
        Assert.True(AgentSession.Until(Function() Session.Field(Of Boolean)("LastEMailMenuVisible")))
        Dim offered = Function(button As String) Session.Field(Of Control)("_" & button).ContextMenu.MenuItems.Cast(Of MenuItem)().Select(Function(item) item.Tag.ToString())
        Assert.Equal({"QualifiedPhoneCall"}, offered("BTN_AcceptPhoneCall"))
        Assert.Equal({"QualifiedEMail"}, offered("BTN_AcceptTextbasedContact"))
        profile.PermitManualConversations = False
    End Sub

    ''' <summary>A web chat's window, as the agent's window opens it for the chat's channel.</summary>
    Private Function ChatWindow() As (Chat As Struct_Conversation, Window As myCCControls.WebChatClientForm)
        Dim chat = Register(VellaTo.ConversationType.WebChat)
        Dim window As myCCControls.WebChatClientForm = Nothing
        Session.OnForm(Sub()
                           window = New myCCControls.WebChatClientForm(Session.API.Conversations.TryGetValue(chat.GUID), Session.API)
                           window.Show()
                       End Sub)
        Return (chat, window)
    End Function

    <Fact>
    Public Sub AWebChatsWindowFollowsItsConversation()
        Dim given = ChatWindow()
        Session.API.HandleMessage(New wellevex.Tickets.Messages.MSG_Tickets With {.RequestID = given.Chat.GUID, .Tickets = {New wellevex.Tickets.Ticket}})
        Dim tickets = CType(given.Window.Controls.Find("TicketView", True).Single(), myCCControls.TicketView)
        Assert.True(AgentSession.Until(Function() tickets.Tickets?.Count() = 1))
        ' The chat goes to Bob: its window closes.
        Session.API.HandleMessage(New MSG_Conversation_Agent With {.GUID = given.Chat.GUID, .AgentID = 2})
        Assert.True(AgentSession.Until(Function() given.Window.IsDisposed))
        Dim ended = ChatWindow()
        Session.API.HandleMessage(New MSG_Conversation_State With {.GUID = ended.Chat.GUID, .State = VellaTo.GeneralEnums.ConversationState.Finished})
        Assert.True(AgentSession.Until(Function() ended.Window.IsDisposed))
    End Sub

End Class
