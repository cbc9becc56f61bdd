' Dialog that edits the To, CC and BCC recipients of one conversation and sends the change through
' the agent API when OK is pressed. Callers set Api and Conversation and may preset the three
' address properties; setting Conversation decides whether To can be edited. Every text change
' re-checks all three lists, so OK is enabled only while each holds a valid address list. CC is
' read-only from construction, and its text is passed to neither API call.
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports wellevex.Agent
Imports wellevex.Localization.Localizer

Public Class MailReceiversForm

    ''' <summary>
    ''' The getter reads the control directly, so it needs the UI thread; the setter marshals to the
    ''' UI thread and logs any exception instead of throwing. Cc and Bcc work the same way.
    ''' </summary>
    Public Property [To] As String
        Get
            Return TextBox_To.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(
            Sub()
                Try
                    TextBox_To.Text = value
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        End Set
    End Property

    Public Property Cc As String
        Get
            Return TextBox_CC.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(
            Sub()
                Try
                    TextBox_CC.Text = value
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        End Set
    End Property

    Public Property Bcc As String
        Get
            Return TextBox_BCC.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(
            Sub()
                Try
                    TextBox_BCC.Text = value
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Must be set before OK is pressed whenever Conversation is not Nothing, because
    ''' Button_OK_Click calls it without a check.
    ''' </summary>
    Public Property Api As AgentAPI

    Private _conversation As GeneralDefinitions.Struct_Conversation
    ''' <summary>
    ''' Setting this re-evaluates whether To is editable; assigning Nothing leaves the current
    ''' read-only state unchanged.
    ''' </summary>
    Public Property Conversation As GeneralDefinitions.Struct_Conversation
        Get
            Return _conversation
        End Get
        Set(value As GeneralDefinitions.Struct_Conversation)
            _conversation = value
            SetTextBox_ToReadOnlyState()
        End Set
    End Property

    Public Sub New()
        ' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        TextBox_CC.ReadOnly = True

        CreateDataFields()
        ' Sets OK for the initial empty boxes before any TextChanged fires.
        UpdateOkButtonEnableState()
    End Sub

    Private Sub TextBoxTo_TextChanged(sender As Object, e As EventArgs) Handles TextBox_To.TextChanged
        UpdateOkButtonEnableState()
    End Sub

    Private Sub TextBox_BCC_TextChanged(sender As Object, e As EventArgs) Handles TextBox_BCC.TextChanged
        UpdateOkButtonEnableState()
    End Sub

    Private Sub TextBox_CC_TextChanged(sender As Object, e As EventArgs) Handles TextBox_CC.TextChanged
        UpdateOkButtonEnableState()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' With no conversation the dialog only closes. Outbound mail or fax sends To and BCC;
        ' every other type sends only BCC, matching To being read-only for those types.
        If Conversation IsNot Nothing Then
            Select Case Conversation.ConversationType
                Case ConversationType.OutboundEMail,
                     ConversationType.OutboundFax
                    Api.SendMessageConversation_ChangeOutboundMailFaxRecipients(Conversation, TextBox_To.Text, TextBox_BCC.Text)
                Case Else
                    ' Inboud conversations(s)!
                    Api.SendMessageConversation_ChangeInboundMailFaxRecipients(Conversation, TextBox_BCC.Text)
            End Select
        End If

        Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Close()
    End Sub

    Private Sub UpdateOkButtonEnableState()
        ' AndAlso stops at the first invalid list, so all three must pass for OK to be enabled.
        Button_OK.Enabled = (TextBox_To.MailAddressListIsValid() AndAlso TextBox_CC.MailAddressListIsValid() AndAlso TextBox_BCC.MailAddressListIsValid())
    End Sub

    Private Sub SetTextBox_ToReadOnlyState()
        If Conversation IsNot Nothing Then
            Select Case Conversation.ConversationType
                Case ConversationType.OutboundEMail,
                     ConversationType.OutboundFax
                    TextBox_To.ReadOnly = False
                Case Else
                    TextBox_To.ReadOnly = True
            End Select
        End If
    End Sub

    Private Sub CreateDataFields()
        ' The label text is looked up by key and set on the UI thread; a failure is logged and
        ' leaves the label as it was.
        Me.InvokeIfRequired(
        Sub()
            Try
                Label_Info.Text = wellevex.Localization.Localizer.Localize("MailReceiversFormInfoText")
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

End Class
