' Keeps the dispatcher client connections in step with the PBX cluster members of the server
' configuration, and answers ticket queries that arrive over TCP. UpdateDispatchers compares the
' current member list with the previous configuration by Offset. It hands each old/new pair to
' UpdateDispatcher, which connects or disconnects primary and standby dispatcher clients held in
' the shared StandbyDispatcherClient.Dispatchers dictionary, the same dictionary the two broadcast
' methods iterate. The ticket handlers are HandleMessage overloads chosen by message type; each
' queries a ticket service and replies on the TCPConnection the request arrived on. The two
' Awaiter subclasses add no members.
Imports EMailTextcat
Imports wellevex
Imports wellevex.CoreLib
Imports wellevex.EMail
Imports wellevex.EMail.Enums
Imports wellevex.Messaging
Imports wellevex.Messaging.ServerMessageHandlers
Imports wellevex.Tickets
Imports wellevex.Versioning
Imports VellaTo.ConversationManagement
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralEnums.BuddyLinkType
Imports Microsoft.Owin

#Region " Awaiter classes definition "
''' <summary>
''' Adds nothing to Awaiter; only the type itself distinguishes it from other awaiters.
''' </summary>
Public Class QueueAwaiter
    Inherits Awaiter
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Like QueueAwaiter, an empty Awaiter subclass whose meaning comes only from its type.
''' </summary>
Public Class SkillLanguageQueueAwaiter
    Inherits Awaiter
    Public Sub New()
    End Sub
End Class
#End Region

#Region " Dispatcher Configuration class "
''' <summary>
''' All members work on the shared StandbyDispatcherClient.Dispatchers dictionary, whose keys are
''' the server names compared in UpdateDispatcher.
''' </summary>
Public Module DispatcherConfiguration

    ''' <summary>
    ''' Sends one message to every known dispatcher, primary and standby alike. Each send has
    ''' its own Try, so an exception from one dispatcher does not stop delivery to the others.
    ''' </summary>
    Public Sub SendDispatcherMessage_ALL(ByVal Message As MessageBase)
        ' The loop itself sits outside the Try, so only failures of individual sends are caught;
        ' an exception while reading Dispatchers goes to the caller.
        For Each item In StandbyDispatcherClient.Dispatchers.Values
            Try
                item.SendMessage(Message)
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Asks every dispatcher to send its configuration, tagged with the source of the change.
    ''' One Try covers the whole loop.
    ''' </summary>
    Public Sub SendDispatcherConfigMessage_ALL(ByVal ChangeSource As ServerStateChangeSource)
        ' Because the Try wraps the loop, the first SendConfig that throws skips every dispatcher
        ' after it, unlike SendDispatcherMessage_ALL.
        Try
            For Each item In StandbyDispatcherClient.Dispatchers.Values
                item.SendConfig(ChangeSource)
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Diffs the current MCCServerData member list against the previous configuration by Offset and
    ''' calls UpdateDispatcher once per affected member: (old, new) for a kept Offset, (Nothing,
    ''' new) for an added one, (old, Nothing) for a removed one. Example: old Offsets {1, 2} and new
    ''' {2, 3} give (old 2, new 2), then (Nothing, new 3), then (old 1, Nothing). Kept members are
    ''' passed on even if nothing in them changed.
    ''' </summary>
    Public Sub UpdateDispatchers(ByVal oldServerConfiguration As Struct_ServerConfiguration)

        Try
            If MCCServerData.PBXClusterMembers IsNot Nothing Then

                For Each pbxServer In MCCServerData.PBXClusterMembers
                    ' The old entry is looked up by Offset and, when found, passed as the
                    ' previous state; otherwise the member is handled as newly added.
                    If (oldServerConfiguration.PBXClusterMembers IsNot Nothing) AndAlso GetPBXClusterMemberByOffset(oldServerConfiguration.PBXClusterMembers, pbxServer.Offset) IsNot Nothing Then
                        Dim oldPbxServer = GetPBXClusterMemberByOffset(oldServerConfiguration.PBXClusterMembers, pbxServer.Offset)
                        If oldPbxServer IsNot Nothing Then
                            UpdateDispatcher(oldPbxServer, pbxServer)
                        End If
                    Else
                        UpdateDispatcher(Nothing, pbxServer)
                    End If
                Next
                ' The second pass looks for old members whose Offset no longer appears in the
                ' current list; these are the removals.
                If oldServerConfiguration.PBXClusterMembers IsNot Nothing Then
                    For Each pbxServer In oldServerConfiguration.PBXClusterMembers
                        Dim bFound As Boolean = False
                        For Each pbxServer2 In MCCServerData.PBXClusterMembers
                            ' Nothing entries in the current list are skipped here rather than
                            ' matched.
                            If pbxServer2 IsNot Nothing AndAlso pbxServer2.Offset = pbxServer.Offset Then
                                bFound = True
                                Exit For
                            End If
                        Next
                        If Not bFound Then
                            UpdateDispatcher(pbxServer, Nothing)
                        End If
                    Next
                End If
            Else
                ' With no current list at all, every old member is treated as removed, so the
                ' dispatchers for all of them are disconnected.
                If oldServerConfiguration.PBXClusterMembers IsNot Nothing Then
                    For Each pbxServer In oldServerConfiguration.PBXClusterMembers
                        UpdateDispatcher(pbxServer, Nothing)
                    Next
                End If
            End If

        Catch ex As Exception
            ' One exception ends the whole update, leaving the remaining members unprocessed.
            AdminTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' A linear scan that returns the first member with the given Offset, so with duplicate Offsets
    ''' the earliest wins. No match yields Nothing; a Nothing list or entry raises an exception that
    ''' is logged and also yields Nothing.
    ''' </summary>
    Private Function GetPBXClusterMemberByOffset(ByVal Members As List(Of Struct_PBXClusterMember), ByVal Offset As Long) As Struct_PBXClusterMember
        Try
            For Each _pbx In Members
                If _pbx.Offset = Offset Then
                    Return _pbx
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Applies one member change to the primary (PBXServer) and standby (PBXStandby) names
    ''' independently, with the same rule for each. If the new name is set and is not yet a
    ''' Dispatchers key, the old name's client is disconnected when present, and a new client is
    ''' created and connected. If the new name is already a key, nothing happens even when the old
    ''' name differs. If the new name is empty, the old one is disconnected. Example: old "A" and an
    ''' unknown new "B" disconnect A, then connect B.
    ''' </summary>
    Private Sub UpdateDispatcher(ByVal oldPbxServer As Struct_PBXClusterMember, ByVal pbxServer As Struct_PBXClusterMember)
        ' Without the dictionary there is nothing to compare against, so no connect or disconnect
        ' is attempted.
        If StandbyDispatcherClient.Dispatchers Is Nothing Then
            Exit Sub
        End If


        ' Replacing a missing side with a fresh member lets the name checks below read PBXServer
        ' and PBXStandby without null guards.
        If oldPbxServer Is Nothing Then

            oldPbxServer = New Struct_PBXClusterMember
        End If

        If pbxServer Is Nothing Then
            pbxServer = New Struct_PBXClusterMember
        End If

        Try
            If Not String.IsNullOrEmpty(pbxServer.PBXServer) Then
                If Not StandbyDispatcherClient.Dispatchers.ContainsKey(pbxServer.PBXServer) Then
                    If Not String.IsNullOrEmpty(oldPbxServer.PBXServer) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(oldPbxServer.PBXServer) Then
                        StandbyDispatcherClient.Dispatchers(oldPbxServer.PBXServer).Disconnect()

                    End If
                    If Not String.IsNullOrEmpty(pbxServer.PBXServer) Then

                        If Not StandbyDispatcherClient.Dispatchers.ContainsKey(pbxServer.PBXServer) Then
                            ' The client gets the server name and the member's Offset, and it is
                            ' connected straight after construction.
                            Dim _StandbyDispatcherClient As New StandbyDispatcherClient(pbxServer.PBXServer, pbxServer.Offset)
                            _StandbyDispatcherClient.Connect()
                        End If
                    End If
                End If
            Else
                If Not String.IsNullOrEmpty(oldPbxServer.PBXServer) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(oldPbxServer.PBXServer) Then
                    StandbyDispatcherClient.Dispatchers(oldPbxServer.PBXServer).Disconnect()

                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        ' Standby handling has its own Try, so a failure on the primary name does not prevent it.
        Try
            If Not String.IsNullOrEmpty(pbxServer.PBXStandby) Then
                If Not StandbyDispatcherClient.Dispatchers.ContainsKey(pbxServer.PBXStandby) Then
                    If Not String.IsNullOrEmpty(oldPbxServer.PBXStandby) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(oldPbxServer.PBXStandby) Then
                        StandbyDispatcherClient.Dispatchers(oldPbxServer.PBXStandby).Disconnect()

                    End If
                    If Not String.IsNullOrEmpty(pbxServer.PBXStandby) Then

                        If Not StandbyDispatcherClient.Dispatchers.ContainsKey(pbxServer.PBXStandby) Then
                            ' The standby client is created with the same Offset as the primary.
                            Dim _StandbyDispatcherClient As New StandbyDispatcherClient(pbxServer.PBXStandby, pbxServer.Offset)
                            _StandbyDispatcherClient.Connect()
                        End If
                    End If
                End If
            Else

                If Not String.IsNullOrEmpty(oldPbxServer.PBXStandby) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(oldPbxServer.PBXStandby) Then
                    StandbyDispatcherClient.Dispatchers(oldPbxServer.PBXStandby).Disconnect()

                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub


End Module
#End Region


#Region " Ticket Message Handlers "
''' <summary>
''' HandleMessage overloads are selected by the message type; every reply goes back on the
''' TCPConnection that carried the request.
''' </summary>
Module TicketMessageHandlers

#Region " MSG_Find_Tickets "
    ''' <summary>
    ''' Runs in a new Task, so the caller returns at once; the reply is sent later, and exceptions
    ''' stay inside the task, where they are logged. The working-state filter is fixed to Closed,
    ''' and agents are passed as an extra filter.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As Tickets.Messages.MSG_Find_Tickets, ByVal TCPConnection As TCPConnection)
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim foundTickets As IEnumerable(Of wellevex.Tickets.Ticket)
                                      foundTickets = TicketAdminTasks.TicketService.GetTickets(
                                              Message.TicketIDs,
                                              Message.LowerTimeBound,
                                              Message.UpperTimeBound,
                                              Message.ChannelType,
                                              Message.Skills,
                                              Message.Languages,
                                              Message.Sender,
                                              New WorkingState() {Tickets.WorkingState.Closed},
                                              Message.Agents)
                                      ' A Nothing result becomes an empty list, so a successful
                                      ' query always yields an MSG_Tickets reply, which the client
                                      ' matches to its request through RequestID = FindID.
                                      If foundTickets Is Nothing Then
                                          foundTickets = New List(Of wellevex.Tickets.Ticket)
                                      End If


                                      Dim response As New Tickets.Messages.MSG_Tickets With {
                                      .RequestID = Message.FindID,
                                      .Tickets = foundTickets}
                                      TCPConnection.SendMessage(response)

                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)

    End Sub
#End Region

#Region " MSG_Find_TicketString "
    ''' <summary>
    ''' Same flow as the MSG_Find_Tickets overload, but the working state comes from the message and
    ''' no agent filter is passed.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As Tickets.Messages.MSG_Find_TicketsByTicketString, ByVal TCPConnection As TCPConnection)
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim foundTickets As IEnumerable(Of wellevex.Tickets.Ticket)
                                      foundTickets = TicketAdminTasks.TicketService.GetTickets(
                                              Message.TicketIDs,
                                              Message.LowerTimeBound,
                                              Message.UpperTimeBound,
                                              Message.ChannelType,
                                              Message.Skills,
                                              Message.Languages,
                                              Message.Sender,
                                              New WorkingState() {Message.WorkingState})
                                      If foundTickets Is Nothing Then
                                          foundTickets = New List(Of wellevex.Tickets.Ticket)
                                      End If


                                      Dim response As New Tickets.Messages.MSG_Tickets With {
                                      .RequestID = Message.FindID,
                                      .Tickets = foundTickets}
                                      TCPConnection.SendMessage(response)

                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)

    End Sub

#End Region

#Region " MSG_Request_Mailcontent  "
    ''' <summary>
    ''' Runs synchronously on the caller's thread, unlike the find handlers. Sources are tried in
    ''' the order chat, phone recordings, then mail/fax, and only the first that returns data is
    ''' sent; when none does, the miss is logged and no reply goes out.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As Tickets.Messages.MSG_Request_ConversationContent, ByVal TCPConnection As TCPConnection)

        Try

            'Chat
            Dim ch As Tickets.Chat = TicketAdminTasks.ChatTicketService.GetFullChats(message.ConversationGUID).FirstOrDefault
            ' A chat match wins even if recordings or mails also exist for the same conversation.
            If ch IsNot Nothing Then
                Dim chm = New Tickets.Messages.MSG_ChatContent
                chm.Chat = ch
                TCPConnection.SendMessage(chm)
            Else
                Dim Result = TicketAdminTasks.PhoneCallTicketService.GetPhoneCallRecordings(message.ConversationGUID)
                ' An empty recordings list is treated like no recordings and falls through to
                ' mail/fax.
                If Result IsNot Nothing AndAlso Result.Count > 0 Then
                    Result = Result
                    Dim calm As Tickets.Messages.MSG_PhonecallContent = New Tickets.Messages.MSG_PhonecallContent
                    calm.ConversationID = message.ConversationGUID
                    calm.Data = Result
                    TCPConnection.SendMessage(calm)
                Else

                    ' Both EMail and Fax data are fetched, yet the reply below is always labelled
                    ' ChannelType.EMail.
                    Dim EMail = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData({ChannelType.EMail, ChannelType.Fax}, message.ConversationGUID)
                    If EMail IsNot Nothing AndAlso EMail.Count > 0 Then
                        'EMail
                        EMail = EMail.Where(Function(E) E.EMailId = message.ID)
                        Dim mfm As Tickets.Messages.MSG_MailFaxContent = New Tickets.Messages.MSG_MailFaxContent
                        mfm.GUID = message.ConversationGUID
                        mfm.ChannelType = ChannelType.EMail
                        mfm.Data = EMail.FirstOrDefault

                        If EMail.FirstOrDefault IsNot Nothing Then
                            mfm.LanguageID = EMail.FirstOrDefault.EMail.LanguageID
                            mfm.SkillID = EMail.FirstOrDefault.EMail.SkillID
                            mfm.Recveived = EMail.FirstOrDefault.EMail.Start
                            mfm.Comments = EMail.FirstOrDefault.EMail.Comments
                            mfm.SenderType = EMail.FirstOrDefault.EMail.SenderType
                        End If

                        TCPConnection.SendMessage(mfm)
                    Else

                        ' The requester receives no response in this case.
                        ServerTrace.Info("No conversation content for conversationID ", message.ConversationGUID, " found")
                    End If

                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region


#Region " MSG_Request_Mailcontent  "
    ''' <summary>
    ''' Same lookup order and reply rules as the MSG_Request_ConversationContent handler; it differs
    ''' in the reply type and in which entry supplies the metadata.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As Tickets.Messages.MSG_Request_CorrespondingConversationContent, ByVal TCPConnection As TCPConnection)
        Try
            'Chat
            Dim ch As Tickets.Chat = TicketAdminTasks.ChatTicketService.GetFullChats(message.ConversationGUID).FirstOrDefault
            If ch IsNot Nothing Then
                Dim chm = New Tickets.Messages.MSG_ChatContent
                chm.Chat = ch
                TCPConnection.SendMessage(chm)
            Else
                Dim Result = TicketAdminTasks.PhoneCallTicketService.GetPhoneCallRecordings(message.ConversationGUID)
                If Result IsNot Nothing AndAlso Result.Count > 0 Then
                    Result = Result
                    Dim calm As Tickets.Messages.MSG_PhonecallContent = New Tickets.Messages.MSG_PhonecallContent
                    calm.ConversationID = message.ConversationGUID
                    calm.Data = Result
                    TCPConnection.SendMessage(calm)
                Else
                    'outbound
                    Dim EMail = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData({ChannelType.EMail, ChannelType.Fax}, message.ConversationGUID)
                    If EMail IsNot Nothing AndAlso EMail.Count > 0 Then

                        'EMail
                        EMail = EMail.Where(Function(E) E.EMailId = message.ID)
                        Dim mfm As Tickets.Messages.MSG_CorrespondingMailFaxContent = New Tickets.Messages.MSG_CorrespondingMailFaxContent
                        mfm.GUID = message.ConversationGUID
                        mfm.ChannelType = ChannelType.EMail
                        ' Data is the first matching entry in source order, which need not be the
                        ' entry chosen below for the metadata.
                        mfm.Data = EMail.FirstOrDefault

                        ' Among entries with the requested ID, picks the one with the latest
                        ' End whose SenderType is not Customer. Its language, skill, start,
                        ' comments and sender type describe the reply. If there is none, those
                        ' fields stay unset while Data may still be filled.
                        Dim lastInbound = EMail.Where(Function(entry) entry.EMail.SenderType <> VellaTo.SenderType.Customer).OrderByDescending(Function(entry) entry.EMail.End).FirstOrDefault
                        If lastInbound IsNot Nothing Then
                            mfm.LanguageID = lastInbound.EMail.LanguageID
                            mfm.SkillID = lastInbound.EMail.SkillID
                            mfm.Recveived = lastInbound.EMail.Start
                            mfm.Comments = lastInbound.EMail.Comments
                            mfm.SenderType = lastInbound.EMail.SenderType
                        End If

                        TCPConnection.SendMessage(mfm)
                    Else
                        ' As in the other content handler, no reply is sent when nothing is found.
                        ServerTrace.Info("No conversation content for conversationID ", message.ConversationGUID, " found")
                    End If

                End If
            End If

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

End Module
#End Region
