' Three agent scripts automate replies and program launches from agent events. One waits three
' seconds after a conversation connects, then sends the last received message on mail channels or
' terminates any other conversation. Another keeps a copy of each incoming message and sends it
' from a one-shot timer two seconds later, using the GUID stored when this agent's mail
' conversation connected. The third starts an external program when an inbound call or voicemail
' connects, and a hold flag blocks a second launch.
Imports System.Timers
Imports VellaTo
Imports MimeKit

Public Class AnswereAllContactsAutomatically
    Inherits myCCAgentScript
    ''' <summary>
    ''' Each received message overwrites this field, and the background task reads it later, so a
    ''' reply uses whichever message arrived last.
    ''' </summary>
    Private MimeMessage As MimeMessage
    Public Overrides Sub my_AgentMimeMessageReceived(MimeMessage As MimeMessage)
        trace.info("my Agent Mime Message:", MimeMessage.Subject)
        Me.MimeMessage = MimeMessage
    End Sub
    Public Overrides Sub my_ConversationStateChanged(Conversation As GeneralDefinitions.Struct_Conversation, PreviousState As GeneralEnums.ConversationState, State As GeneralEnums.ConversationState)
        ' This tests the conversation's own State, not the State argument, and a pool task does
        ' the three-second wait so the callback is not blocked.
        If Conversation.State = GeneralEnums.ConversationState.Connected Then Task.Factory.StartNew(
            Sub()
                System.Threading.Thread.Sleep(3000)
                If Conversation.ChannelType = GeneralEnums.ChannelType.EMail Or Conversation.ChannelType = GeneralEnums.ChannelType.MAPI Then
                    SendMail(MimeMessage, Conversation.GUID)
                    MsgBox("OK")
                Else
                    TerminateConversation(Conversation)

                End If
            End Sub)
    End Sub
End Class

Public Class AutoAnswerEmail
    Inherits myCCAgentScript
    Private Const UseFakeAgents As Boolean = False
    Private _converstationGuid As String

    Private WithEvents Timer As Timer
    Private myMimeMessage As MimeMessage
    Public Overrides Sub my_AgentMimeMessageReceived(MimeMessage As MimeMessage)
        ' A new message object takes the sender, subject, body and the four address lists, so the
        ' field does not hold the passed-in instance.
        myMimeMessage = New MimeMessage With {.Sender = MimeMessage.Sender, .Subject = MimeMessage.Subject, .Body = MimeMessage.Body}
        myMimeMessage.From.AddRange(MimeMessage.From)
        myMimeMessage.To.AddRange(MimeMessage.To)
        myMimeMessage.Cc.AddRange(MimeMessage.Cc)
        myMimeMessage.Bcc.AddRange(MimeMessage.Bcc)

        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: Mime Message received:", myMimeMessage.Subject)
        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: Sender: ", myMimeMessage.Sender)
        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: From: ", myMimeMessage.From)
        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: To: ", myMimeMessage.To)
        ' A new message cancels any pending timer, so only the latest one is sent, two seconds
        ' after it arrives. AutoReset False makes the timer fire once, and the WithEvents field
        ' wires Timer_Elapsed to each new timer.
        If Timer IsNot Nothing Then
            Timer.Stop()
            Timer.Dispose()
        End If
        Timer = New Timer()
        Timer.Interval = 2000
        Timer.AutoReset = False
        Timer.Start()

    End Sub

    Public Overrides Sub my_ConversationStateChanged(Conversation As GeneralDefinitions.Struct_Conversation, ByVal PreviousState As VellaTo.GeneralEnums.ConversationState, ByVal State As VellaTo.GeneralEnums.ConversationState)
        If Conversation IsNot Nothing Then
            If Conversation.Agent = Me.Agent Then
                If Conversation.ChannelType = GeneralEnums.ChannelType.EMail OrElse Conversation.ChannelType = GeneralEnums.ChannelType.MAPI Then
                    If Conversation.State = GeneralEnums.ConversationState.Connected Then
                        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: Connected with GUID: ", Conversation.GUID)
                        ' Only a Connected mail conversation of this agent sets the GUID, and it
                        ' persists until another such conversation replaces it.
                        _converstationGuid = Conversation.GUID
                    End If
                End If
            End If
        End If

        ' This uses the State argument for any conversation and cancels a pending send on
        ' Disconnecting or Hangup.
        Select Case State
            Case GeneralEnums.ConversationState.Disconnecting, GeneralEnums.ConversationState.Hangup
                If Timer IsNot Nothing Then
                    Timer.Stop()
                    Timer.Dispose()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' This runs on a thread-pool thread and sends with whichever GUID was stored last.
    ''' </summary>
    Private Sub Timer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles Timer.Elapsed
        SendMail(myMimeMessage, _converstationGuid)
        trace.info("My Agent ", Me.Agent, " - AutoAnswerEmmail: Sent mail with conversation GUID: ", _converstationGuid)
    End Sub

End Class

Public Class MinoTo
    Inherits myCCAgentScript
    ''' <summary>
    ''' One flag serves all conversations: it is set on hold and cleared when an inbound call or
    ''' voicemail is unregistered.
    ''' </summary>
    Private _wasOnHold As Boolean = False
    Private Property wasOnHold As Boolean
        Get
            Return _wasOnHold
        End Get
        Set(value As Boolean)
            _wasOnHold = value
            trace.info("WasOnHold set to -> ", value)
        End Set
    End Property
    Private Sub MakeIt(ByVal currentInboundCall As GeneralDefinitions.Struct_Conversation)
        Try
            Dim cmdLine As String = String.Empty

            trace.info("Recepient: ", currentInboundCall.Recipient)
            trace.info("Sender: ", currentInboundCall.Sender)
            ' Recipient 100 maps to -h 11, and 200 and 400 map to -h 13; any other recipient
            ' leaves cmdLine empty, so nothing starts. Sender 0301234 gives Substring(3) 1234 as
            ' the -r value, while a sender under three characters throws and is traced by the
            ' outer Catch.
            Select Case currentInboundCall.Recipient
                Case "100"
                    cmdLine = "G:\BRANEREX\X11051.exe -h 11 -r " & CleanArgument(currentInboundCall.Sender.Substring(3))
                Case "200"
                    cmdLine = "G:\BRANEREX\X11051.exe -h 13 -r " & CleanArgument(currentInboundCall.Sender.Substring(3))
                Case "400"
                    cmdLine = "G:\BRANEREX\X11051.exe -h 13 -r " & CleanArgument(currentInboundCall.Sender.Substring(3))
                Case Else

            End Select

            If cmdLine <> String.Empty Then

                Try
                    ' The program runs hidden and is not waited on; a launch failure is traced
                    ' here and does not reach the outer Catch.
                    Shell(cmdLine, AppWinStyle.Hide, False)
                Catch ex As Exception
                    trace.info(ex)
                End Try

            End If

            trace.info("Command in Shell: ", cmdLine)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Shared Function CleanArgument(value As String) As String
        ' Strips double quotes, spaces and tabs so the value stays one unquoted argument.
        Return value.Replace("""", String.Empty).Replace(" ", String.Empty).Replace(vbTab, String.Empty)
    End Function

    Public Overrides Sub my_ConversationUnregistered(Conversation As GeneralDefinitions.Struct_Conversation)
        Try
            trace.info("my Conversation Removed: ", Conversation)

            If Conversation.ConversationType = ConversationType.InboundCall OrElse Conversation.ConversationType = ConversationType.VoiceMail Then
                wasOnHold = False
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub my_ConversationStateChanged(Conversation As GeneralDefinitions.Struct_Conversation, ByVal PreviousState As VellaTo.GeneralEnums.ConversationState, ByVal State As VellaTo.GeneralEnums.ConversationState)
        Try
            trace.info("my Conversation State Changed:", Conversation, " State changed ", PreviousState.ToString, " -> ", State.ToString)
            If Conversation.ConversationType = ConversationType.InboundCall OrElse Conversation.ConversationType = ConversationType.VoiceMail Then
                Select Case Conversation.State
                    Case GeneralEnums.ConversationState.Connected

                        ' A call returning from hold finds wasOnHold set, so the program starts
                        ' only on the first connection.
                        If Not wasOnHold Then MakeIt(Conversation)

                    Case GeneralEnums.ConversationState.OnHold
                        wasOnHold = True

                End Select
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
End Class
