' Fills e-mail templates by replacing percent-delimited placeholders with values from a
' conversation record and the agent API, and separately reads the rest of a stream into a byte
' array. Placeholders that no step handles stay in the text as written.
Imports VellaTo

Friend Module EMailEditorHelpers

    Public Function ReplaceTemplateVariables(ByVal EMailConversation As GeneralDefinitions.Struct_Conversation, ByVal Template As String, ByVal API As wellevex.Agent.AgentAPI) As String
        Try
            ' An empty template is returned unchanged; replacements run in this fixed order, and a
            ' missing value turns its placeholder into an empty string.
            If Template <> String.Empty Then
                Template = Template.Replace("%AGENTNAME%", If(API.Agent IsNot Nothing, API.Agent.Name, ""))
                Template = Template.Replace("%AGENTEXTENSION%", If(EMailConversation.Agent IsNot Nothing, EMailConversation.Agent.Extension, ""))
                Template = Template.Replace("%SKILL%", EMailConversation.SkillName)
                Template = Template.Replace("%CALLID%", EMailConversation.ConversationID)
                ' A StartTime equal to its default counts as unset, so the current server time is
                ' used instead.
                Template = Template.Replace("%TIME%", If(EMailConversation.StartTime <> Nothing, CStr(EMailConversation.StartTime), wellevex.ServerTime.Now.ToString))
                Template = Template.Replace("%LANGUAGE%", If(EMailConversation.Language IsNot Nothing, EMailConversation.Language.Name, ""))
                ' DESTINATIONNUMBER, RECIPIENT and FAXNUMBER all take the recipient, while
                ' CALLERNUMBER and SENDER below both take the sender.
                Template = Template.Replace("%DESTINATIONNUMBER%", If(EMailConversation.Recipient IsNot Nothing, EMailConversation.Recipient, ""))
                Template = Template.Replace("%RECIPIENT%", If(EMailConversation.Recipient IsNot Nothing, EMailConversation.Recipient, ""))
                Template = Template.Replace("%CALLERNUMBER%", If(EMailConversation.Sender IsNot Nothing, EMailConversation.Sender, ""))
                Template = Template.Replace("%SENDER%", If(EMailConversation.Sender IsNot Nothing, EMailConversation.Sender, ""))
                Template = Template.Replace("%FAXNUMBER%", If(EMailConversation.Recipient IsNot Nothing, EMailConversation.Recipient, ""))
                Template = Template.Replace("%MODE%", If(EMailConversation.Campaign IsNot Nothing, EMailConversation.Campaign.ConversationType.ToString, ""))

                If EMailConversation.AttachedData IsNot Nothing Then
                    If EMailConversation.AttachedData.Data IsNot Nothing Then
                        For Each Column As GeneralDefinitions.ContactDataElement In EMailConversation.AttachedData.Data.Values
                            If Column.IsVisible Then
                                ' Only visible columns are used, and the key is upper-cased, so
                                ' key "Name" fills %NAME% but not %name%, since Replace is
                                ' case-sensitive.
                                Template = Template.Replace($"%{Column.Key.ToUpper}%", EMailConversation.AttachedData.StringValue(Column.Key))
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        ' If any step throws, the exception is swallowed and the template comes back with only the
        ' replacements made before it.
        Return Template
    End Function

    ''' <summary>
    ''' The bytes from the stream's position to its end.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ReadToEnd(stream As IO.Stream) As Byte()
        Using rest As New IO.MemoryStream
            ' Copying starts at the current position and leaves the source stream at its end.
            stream.CopyTo(rest)
            Return rest.ToArray
        End Using
    End Function
End Module
