' Keeps the module-level list of inbound conversations and offers removal, bulk unregistration and
' lookup by ID string. Lookups scan the shared Conversations or InboundConversations collections
' in order and return the first match. Each method logs and swallows any exception, so callers get
' Nothing or no effect instead of an error. UnregisterAllContacts walks Conversations, not
' InboundConversations, and then empties both collections, so no lookup here finds anything after
' it returns.
Imports wellevex.Licensing.LicensingFramework.Messages
Imports wellevex.ServerCall.Services.SMS
Imports VellaTo
Imports wellevex.Licensing
Imports wellevex.EMail

Module InboundConversationAdminTasks
    Public Sub RemoveInboundContact(ByVal inboundConversation As InboundConversation)
        Try
            ' The Contains check on Values makes removing an object that is not in the list a
            ' silent no-op; only an actual removal is traced, together with the new count.
            If InboundConversations.Values.Contains(inboundConversation) Then
                InboundConversations.Remove(inboundConversation)
                ACDTrace.Info("Removed ", inboundConversation, " from InboundConversations, #(", InboundConversations.Count, ")")
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by every caller of this module; ReadOnly fixes only the reference, so the list itself
    ''' is still added to, removed from and cleared.
    ''' </summary>
    Public ReadOnly InboundConversations As New KeyedList(Of InboundConversation)

    ''' <summary>
    ''' Unregisters all conversations. Gets all active conversations and unregisters them with unregisterreason.
    ''' </summary>
    ''' <param name="unregisterreason"></param>
    Public Sub UnregisterAllContacts(ByVal UnregisterReason As wellevex.UnregisterReason)
        Try
            ServerTrace.Info("Unregister all Conversations, reason: ", unregisterreason)
            ' Each conversation gets its own Try, so one failing Unregister or Close is logged and
            ' the loop moves on to the rest.
            For Each inboundConversation As Conversation In Conversations.Values
                Try
                    inboundConversation.Unregister(unregisterreason)

                    ' This is an exact type comparison, so only objects whose runtime type is
                    ' Inboundcall itself have their TCP connection closed; derived types such as
                    ' WebCallBackCall are skipped here.
                    If inboundConversation.GetType = GetType(Inboundcall) Then
                        If CType(inboundConversation, Inboundcall).TCPConnection IsNot Nothing Then
                            CType(inboundConversation, Inboundcall).TCPConnection.Close(0)
                        End If
                    End If
                Catch ex As Exception
                    ACDTrace.Error(ex)
                End Try
            Next
            ServerTrace.Info("Number of InboundConversations: ", InboundConversations.Count, ", clear InboundConversations")
            ' Both collections are cleared regardless of how many unregistrations failed in the
            ' loop above.
            Conversations.Clear()
            InboundConversations.Clear()

        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub


    Public Function GetInboundConversationWithGUID(ByVal guid As String) As InboundConversation
        Try
            ' A null or empty ID skips the search and falls through to Return Nothing.
            If Not String.IsNullOrEmpty(guid) Then
                ' With duplicate IDs the first match in enumeration order wins; no match gives
                ' Nothing.
                Return InboundConversations.Values.Where(Function(c) c.ID = guid).FirstOrDefault
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function


    Public Function GetConversationWithGUID(ByVal guid As String) As Conversation
        Try
            If Not String.IsNullOrEmpty(guid) Then
                Return Conversations.Values.Where(Function(c) c.ID = guid).FirstOrDefault
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetEMailBaseWithGUID(ByVal guid As String) As EMailBase
        Try
            Dim inboundConversation = GetInboundConversationWithGUID(guid)
            ' TryCast yields Nothing when a conversation is found but is not an EMailBase, so
            ' callers cannot tell a missing ID from a different kind of conversation.
            Return If(inboundConversation Is Nothing, Nothing, TryCast(inboundConversation, EMailBase))
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

End Module
