' Hands inbound conversations, found by their GUID, over to a chosen agent or to an arbitrary
' target. Agent dispatch runs on a background task, so the caller returns at once and any failure
' is only logged. Target dispatch runs on the caller's thread and branches on the conversation
' type. E-mail and fax conversations are reparsed from their stored message before dispatch. Call
' and callback conversations are dispatched directly. If no conversation matches the GUID, nothing
' happens.
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports System.Threading.Tasks
Imports wellevex.Tracing.TraceObjects

Public Module ConversationDispatching

    Public Sub DispatchToAgent(guid As String, agentID As Long, DispatchMode As VellaTo.GeneralEnums.PickMode)
        Try
            ' The work is queued with Task.Factory.StartNew, so the outer Catch only sees
            ' scheduling errors, and the inner Catch logs failures from lookup or dispatch.
            Task.Factory.StartNew(Sub()
                                      Try
                                          Dim c = InboundConversationAdminTasks.GetInboundConversationWithGUID(guid)
                                          If c IsNot Nothing Then
                                              DefaultTrace.Info("Dispatch ", c, " manually to Agent with ID ", agentID)
                                              ' The pick mode is stored on the conversation before
                                              ' the manual dispatch, so the dispatch runs with the
                                              ' requested mode.
                                              c.DispatchMode = DispatchMode
                                              c.DispatchManuallyToAgent(agentID)
                                          End If
                                      Catch ex As Exception
                                          DefaultTrace.Error(ex)
                                      End Try
                                  End Sub)
        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
    End Sub

    Public Sub DispatchToArbitraryTarget(guid As String, target As String, pickMode As VellaTo.GeneralEnums.PickMode)
        Try
            ' Scans every conversation's ID rather than looking it up by key and takes the first
            ' match, or Nothing if none matches.
            Dim c = InboundConversationAdminTasks.InboundConversations.Values.Where(Function(conv) conv.ID = guid).FirstOrDefault()
            If c IsNot Nothing Then
                DefaultTrace.Info("Dispatch ", c, ", Target: ", target, ", Mode: ", pickMode)
                Select Case c.ConversationType
                    Case VellaTo.ConversationType.InboundEMail, ConversationType.InboundFax
                        Dim eMail = CType(c, EMailBase)
                        ' The stored raw message bytes are read from position 0, so MimeKit parses
                        ' the complete message.
                        Using ms = New IO.MemoryStream(eMail.LoadMessage().EMailData.Data) With {.Position = 0}

                            Dim eM = MimeKit.MimeMessage.Load(ms)

                            Using eMailFormatter = New MailFormatter With {.EMail = eM}
                                eMail.DispatchToTarget(eMailFormatter.EMail, target, pickMode)
                            End Using
                        End Using
                    Case VellaTo.ConversationType.InboundCall, VellaTo.ConversationType.CallBack
                        Dim inboundCall = CType(c, Inboundcall)
                        ' Types other than e-mail, fax, call and callback match no Case and are
                        ' not dispatched.
                        inboundCall.TryDispatchToTarget(target, VellaTo.GeneralEnums.PickMode.WithSkill)
                End Select
            End If
        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
    End Sub

End Module
