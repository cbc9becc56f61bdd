' Pulls inbound messages from POP3 mailboxes and turns each one into a registered, routed, stored
' and queued conversation of the generic mail type. RetrieveMail visits the global mailbox and
' then each non-dummy ACD's mailbox, and hands each one to RetrieveMailbox. RetrieveMailbox
' downloads messages one at a time, drops duplicates, applies skill and language routing, saves
' the message and deletes it from the server. RequeueStored rebuilds conversations for stored
' messages that are still in an open working state. Subclasses such as FaxRetriever set the
' contact type and both configuration delegates in their constructor, so these must be set before
' any retrieval runs.
Imports wellevex.Tracing
Imports wellevex.EMail
Imports wellevex.Tickets
Imports MailKit
Imports MailKit.Net.Pop3
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.EMail
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Tickets.EMailConfiguration
Imports MimeKit
Imports System.ComponentModel
Imports wellevex
Imports System.Collections.Concurrent

''' <summary>
''' TMail needs a parameterless constructor because both retrieval paths create a fresh mail object
''' per message with New TMail and then drive it through Register or Requeue and Queue.
''' </summary>
Public MustInherit Class EMailRetrieverBase(Of TMail As {EMailBase, New})
    ''' <summary>
    ''' Shared by every mailbox pass of this retriever; UpdateTraceHead rewrites its Head per
    ''' mailbox, so entries traced during a pass carry that mailbox's description.
    ''' </summary>
    Protected ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ACDTraceFacility, wellevex.Tracing.TraceSwitches.ACDTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)

    Protected Property ContactType As VellaTo.ConversationType
    ''' <summary>
    ''' Get the global mailbox configuration
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Property GlobalMailConfiguration As Func(Of MailConfiguration)

    ''' <summary>
    ''' Maps an ACD to its own configuration; only its POPServer part is used, either on its own or
    ''' merged into the global settings.
    ''' </summary>
    Protected Property GetMailConfiguration As Func(Of ACD, MailConfiguration)

    ''' <summary>
    ''' Polls the global mailbox first and then each non-dummy ACD mailbox in turn. RetrieveMailbox
    ''' handles its own errors, so the outer catch only fires when a configuration delegate throws,
    ''' and that ends the remaining ACDs for this round.
    ''' </summary>
    Public Sub RetrieveMail()
        Try
            ' The global mailbox has no ACD and skill 0, so its mails take skill and language only
            ' from filters.
            RetrieveMailbox(Nothing, GlobalMailConfiguration.Invoke.POPServer)

            For Each A As ACD In ACDAdminTasks.NonDummyACDs
                Dim ACDPopConfig = GetMailConfiguration.Invoke(A).POPServer
                ' With specific settings the ACD's POP settings are used as they are; otherwise
                ' the global settings are combined with the ACD's settings. In both cases ACD.ID
                ' goes in as the fixed skill.
                If ACDPopConfig.UseSpecificSettings Then
                    RetrieveMailbox(A, ACDPopConfig, A.ID)
                Else
                    RetrieveMailbox(A, GlobalMailConfiguration.Invoke.POPServer.CombineSettings(ACDPopConfig), A.ID)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SkillID 0 means no fixed skill, so the skill comes from the mail itself.
    ''' </summary>
    ''' <summary>
    ''' Queues again the stored messages of this retriever's type that were still open when the
    ''' server stopped (arrived, drafted, parked or reviewed); one already registered is skipped.
    ''' </summary>
    Public Sub RequeueStored()
        Try
            ' Fax retrievers read stored fax tickets and all others read e-mail tickets, so each
            ' subclass requeues only its own channel.
            Dim channel = If(ContactType = VellaTo.ConversationType.InboundFax, ChannelType.Fax, ChannelType.EMail)
            Dim openStates = {WorkingState.Arrived, WorkingState.Drafted, WorkingState.Parked, WorkingState.Reviewed}
            Dim stored = TicketAdminTasks.MailFaxTicketService.GetTicketMessages(channel)
            If stored Is Nothing Then Return
            ' ToList takes a snapshot, and the inner Try keeps one broken message from stopping
            ' the rest.
            For Each EMailMessage In stored.Where(Function(m) openStates.Contains(m.State)).ToList()
                Try
                    ' A GUID already present among inbound conversations is live again, so
                    ' requeueing it would create a duplicate.
                    If InboundConversationAdminTasks.InboundConversations.ContainsKey(EMailMessage.GUID) Then Continue For
                    ' The stored MIME data is looked up again by GUID with the same open states;
                    ' missing data or an empty payload is logged and skipped.
                    Dim data = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(channel, openStates, EMailMessage.GUID).FirstOrDefault()
                    If data Is Nothing OrElse data.Data Is Nothing Then
                        Trace.Info("No stored data for ", EMailMessage.GUID)
                        Continue For
                    End If
                    Trace.Info("Requeue stored ", EMailMessage.GUID)
                    Dim Mail As New TMail
                    Mail.Requeue(EMailMessage, data.Data.ToMimeMessage())
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RetrieveMailbox(ACD As Struct_ACD, PopConfiguration As MailServerSettings)
        RetrieveMailbox(ACD, PopConfiguration, 0)
    End Sub

    ''' <summary>
    ''' SkillID 0 leaves the skill to the mail's own routing; a non-zero value replaces the routed
    ''' skill when saving, but only when both a skill and a language were found.
    ''' </summary>
    Public Sub RetrieveMailbox(ACD As Struct_ACD, PopConfiguration As MailServerSettings, SkillID As Integer)
        Try
            UpdateTraceHead(If(ACD Is Nothing, "Global", ACD.Name), PopConfiguration)

            If PopConfiguration Is Nothing OrElse Not PopConfiguration.IsValid Then
                Trace.Info("No valid POP Configuration")
            Else

                ' The Using block disposes the client even when an exception leaves the loop
                ' early.
                Using PopClient As Pop3Client = PopConfiguration.TryCreatePopClient
                    Try
                        Dim MailCount = PopClient.Count

                        If MailCount = 0 Then
                            Trace.Info("Mailbox is empty")
                        Else
                            Trace.Info("Mailbox has ", MailCount, " messages")

                            ' POP3 message numbers stay fixed for the whole session, because
                            ' DeleteMessage only marks a message, so deleting inside the loop does
                            ' not shift later indices.
                            For MailIndex As Integer = 0 To MailCount - 1
                                ' These start empty so the generic catch below can still report
                                ' whatever ID and headers were read before a failure.
                                Dim MessageID As String = String.Empty
                                Dim Headers As New HeaderList
                                Try
                                    Headers = PopClient.GetMessageHeaders(MailIndex)
                                    MessageID = Headers(HeaderId.MessageId).CleanMimeMessageID

                                    Trace.Info("Mailbox message No.: ", MailIndex, " MessageID: ", MessageID, " size is: ", PopClient.GetMessageSize(MailIndex), " Max Mail size allowed: ", ServerDataAdminTasks.MCCServerData.MaxMailSize)

                                    ' The limit is inclusive: with MaxMailSize 10000 a 10000-byte
                                    ' message is fetched, while a 10001-byte one is only reported
                                    ' to the admin.
                                    If PopClient.GetMessageSize(MailIndex) <= ServerDataAdminTasks.MCCServerData.MaxMailSize Then
                                        Dim Message As MimeMessage = PopClient.GetMessage(MailIndex)

                                        Dim Mail As TMail = Nothing
                                        Try
                                            If Message IsNot Nothing Then
                                                Trace.Info("Queue Mail ", MessageID)
                                                ' A Message-ID that already belongs to a live
                                                ' conversation means an earlier pass queued this
                                                ' mail, so it is only deleted from the server. An
                                                ' empty ID never counts as a duplicate.
                                                If Not String.IsNullOrEmpty(MessageID) AndAlso InboundConversationAdminTasks.InboundConversations.Values.Any(Function(c) c.ConversationID = MessageID) Then
                                                    Trace.Info("Message is already queued")
                                                    PopClient.DeleteMessage(MailIndex)
                                                Else
                                                    ' The server's Message-ID becomes the conversation
                                                    ' ID for later duplicate checks, while a new GUID
                                                    ' gives the mail its own internal ID.
                                                    Mail = New TMail With {.ConversationID = MessageID, .ID = Guid.NewGuid.ToString}

                                                    Mail.UpdateTraceHead()

                                                    ' Registration comes before routing and saving,
                                                    ' which is why both catch blocks below unregister
                                                    ' the mail when a later step throws.
                                                    Mail.Register()

                                                    'If ton is a configured address and ACD and ton fits, add skill to email.
                                                    'Otherwise leave empty. 
                                                    'In that case getnewacd will give the normal routing.
                                                    'If skill is set in email and ACD has a filter it take precedence.
                                                    If ACD IsNot Nothing Then
                                                        ' The ACD's ID is added as a skill first;
                                                        ' ApplyFilters runs afterwards and, as the comment
                                                        ' above says, filter results take precedence.
                                                        Mail.AddSkill(ACD.ID)
                                                    End If

                                                    'Try to find skill and language.
                                                    'Filters take precedence if there are any.
                                                    Mail.ApplyFilters(Message)

                                                    ' Missing parts are saved as 0. For example, with a
                                                    ' routed skill, a language and SkillID 7, the mail
                                                    ' is saved under skill 7; with no routed skill it is
                                                    ' saved under skill 0 and its language ID.
                                                    If Mail.FirstSkill IsNot Nothing AndAlso Mail.Language IsNot Nothing Then
                                                        If SkillID = 0 Then
                                                            Mail.SaveMessage(Mail.FirstSkill.ID, Mail.LanguageID, Message, Nothing)
                                                        Else
                                                            Mail.SaveMessage(SkillID, Mail.LanguageID, Message, Nothing)
                                                        End If
                                                    ElseIf Mail.FirstSkill Is Nothing Then
                                                        Mail.SaveMessage(0, Mail.LanguageID, Message, Nothing)
                                                    ElseIf Mail.Language Is Nothing Then
                                                        Mail.SaveMessage(Mail.FirstSkill.ID, 0, Message, Nothing)
                                                    Else
                                                        Mail.SaveMessage(0, 0, Message, Nothing)
                                                    End If

                                                    ' The message is deleted only after SaveMessage
                                                    ' succeeded; if saving throws, this line is skipped
                                                    ' and the mail stays on the server to be fetched
                                                    ' again next pass.
                                                    PopClient.DeleteMessage(MailIndex)

                                                    ' Queued last, so only a saved message that is
                                                    ' already marked for deletion enters routing.
                                                    Mail.Queue()
                                                End If
                                            End If
                                        Catch ex1 As System.IO.IOException
                                            ' The mail is unregistered here because it was
                                            ' registered but never queued; the message itself
                                            ' stays on the server.
                                            Trace.Info(ex1.Message)
                                            If Mail IsNot Nothing Then
                                                Mail.DisconnectReason = DisconnectReason.SendCommandFailed
                                                Mail.Unregister(UnregisterReason.IOException)
                                            End If
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                            If Mail IsNot Nothing Then
                                                Mail.DisconnectReason = DisconnectReason.SendCommandFailed
                                                Mail.Unregister(UnregisterReason.IOException)
                                            End If
                                        End Try
                                    Else
                                        Try
                                            ' Oversized messages are never deleted, so the admin
                                            ' is warned again on every pass until the mail is
                                            ' removed by hand. The report downloads the full
                                            ' message to read its ID and header summary.
                                            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.ErrorMailSizeToBig, PopClient.GetMessage(MailIndex).MessageId, CreateHeaderString(PopClient.GetMessage(MailIndex), PopClient.GetMessageSize(MailIndex)), Nothing)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End If
                                Catch ex As Pop3ProtocolException
                                    Try
                                        ' These per-message catches keep the loop going, so one
                                        ' bad message does not stop the rest of the mailbox.
                                        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.RetreivingMailProtocolException, ex.Message, Nothing)
                                    Catch Ex1 As Exception
                                        Trace.Error(Ex1)
                                    End Try
                                    Trace.Error(ex.Message)
                                Catch ex As Pop3CommandException
                                    Try
                                        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.ParsingMail, ex.Message, Nothing)
                                    Catch ex1 As Exception
                                        Trace.Error(ex1)
                                    End Try
                                    Trace.Info(ex.Message)
                                Catch ex1 As Exception
                                    Try
                                        ' Unexpected errors are reported together with the trace
                                        ' head and every header read before the failure.
                                        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.ParsingMail, MessageID, OTOS(ex1.Message), {OTOS(ex1.Message), OTOS(Trace.Head), GetHeaderString(Headers)})
                                    Catch ex2 As Exception
                                        Trace.Error(ex2)
                                    End Try
                                    Trace.Error(ex1)
                                End Try
                            Next
                        End If

                        ' Disconnect(True) sends QUIT, and under POP3 the messages marked with
                        ' DeleteMessage are removed from the server only at that point.
                        PopClient.Disconnect(True)
                    Catch ex As Pop3ProtocolException
                        ' Session-level failures such as login or connection errors end the whole
                        ' mailbox pass, not just one message.
                        Trace.Error(ex.Message)
                    Catch ex As Pop3CommandException
                        Trace.Info(ex.Message)
                    Catch ex As UnauthorizedAccessException
                        Trace.Info(ex.Message)
                    Catch ex As System.Security.SecurityException
                        Trace.Info(ex.Message)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Using
            End If
        Catch ex As System.IO.IOException
            Trace.Info(ex.Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the admin report for an oversized mail: a size line, then From, To, ID and Subject
    ''' lines, each separated by a tab.
    ''' </summary>
    Private Function CreateHeaderString(Message As MimeMessage, MailSize As Integer) As String
        Dim HeaderString As String = String.Empty
        Try
            If Message IsNot Nothing Then
                'max mail size, mail size
                HeaderString &= String.Format("Size: {0}{1} Max: {2}", vbTab, MailSize, ServerDataAdminTasks.MCCServerData.MaxMailSize)
                With Message
                    'from
                    If .From IsNot Nothing Then
                        Dim FromString As String = String.Empty
                        Dim FromAddress As String = String.Empty
                        For Each item In .From
                            FromString &= item.ToString + ","
                            FromAddress &= item.ToString + ","
                        Next

                        ' The trailing comma is cut off, so two senders a and b become "a,b".
                        If FromString.Length > 0 Then FromString = Mid(FromString, 1, FromString.Length - 1)
                        If FromAddress.Length > 0 Then FromAddress = Mid(FromAddress, 1, FromAddress.Length - 1)

                        HeaderString &= String.Format("{0}From: {1}{2}[{3}]", Environment.NewLine, vbTab, FromString, FromAddress)
                    End If

                    'to
                    If .To IsNot Nothing Then
                        Dim ToString As String = String.Empty
                        Dim ToAddress As String = String.Empty
                        For Each item In .To
                            ToString &= item.ToString + ","
                            ToAddress &= item.ToString + ","
                        Next

                        If ToString.Length > 0 Then ToString = Mid(ToString, 1, ToString.Length - 1)
                        If ToAddress.Length > 0 Then ToAddress = Mid(ToAddress, 1, ToAddress.Length - 1)

                        HeaderString &= String.Format("{0}To: {1}{2}[{3}]", Environment.NewLine, vbTab, ToString, ToAddress)
                    End If

                    'message ID
                    If .MessageId IsNot Nothing Then HeaderString &= String.Format("{0}ID: {1}{1}{2}", Environment.NewLine, vbTab, .MessageId)

                    'subject
                    If .Subject IsNot Nothing Then HeaderString &= String.Format("{0}{0}Subject: {1}{2}", Environment.NewLine, vbTab, .Subject)
                End With
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' On error, whatever was built up to that point is returned.
        Return HeaderString
    End Function

    ''' <summary>
    ''' Gives a head such as "Global InboundFax user host:port SSL: " followed by the server state,
    ''' or just the description and type when no configuration exists.
    ''' </summary>
    Private Sub UpdateTraceHead(MailboxDescription As String, PopConfiguration As MailServerSettings)
        Try
            Dim TraceHead As String = String.Format("{0} {1}", OTOS(MailboxDescription), ContactType)
            If PopConfiguration IsNot Nothing Then
                TraceHead &= String.Format(" {0} {1}:{2} ", OTOS(PopConfiguration.User), OTOS(PopConfiguration.Host), OTOS(PopConfiguration.Port))
                TraceHead &= If(PopConfiguration.EnableSSL, "SSL: ", ": ")
            Else
                TraceHead &= ": "
            End If
            Trace.Head = TraceHead & ServerDataAdminTasks.ServerStateTraceHead()
        Catch ex As Exception
            Trace.Error(ex)
            ' A fixed head keeps tracing usable even when building the head fails.
            Trace.Head = "EMailRetrieverBase: "
        End Try
    End Sub

    ''' <summary>
    ''' Update trace head with non-variable entries
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateTraceHead()
        Try
            Trace.Head = String.Format("{0}: ", ContactType) & ServerDataAdminTasks.ServerStateTraceHead()
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "EMailRetrieverBase: "
        End Try
    End Sub

    ''' <summary>
    ''' Formats each header as "Id:Value" followed by a newline; any failure yields an empty string
    ''' instead of breaking the error report.
    ''' </summary>
    Private Function GetHeaderString(Headers As HeaderList) As String
        Try
            Dim HeaderString As String = String.Empty

            For Each Header In Headers
                HeaderString &= String.Format("{0}:{1}{2}", Header.Id, Header.Value, Environment.NewLine)
            Next

            Return HeaderString
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return String.Empty
    End Function

End Class

''' <summary>
'''  The FaxRetriever just takes the faxes, places them into the database, create an internal InboundFax object and queues it.
''' </summary>
''' <remarks></remarks>
Public Class FaxRetriever : Inherits EMailRetrieverBase(Of InboundFax)

    ''' <summary>
    ''' Must set the contact type and both configuration delegates here, because the base methods
    ''' invoke them unconditionally. Faxes use the global fax configuration and each ACD's fax
    ''' configuration.
    ''' </summary>
    Sub New()
        ContactType = ConversationType.InboundFax
        GlobalMailConfiguration = Function() ServerDataAdminTasks.MCCServerData.FaxConfiguration
        GetMailConfiguration = Function(ACD) ACD.Fax_Configuration
        UpdateTraceHead()
    End Sub

End Class
