' Keeps this agent client's view of other agents and conversations limited to what it may see, and
' counts them by state. Incoming skill/language target updates are resolved against the cached
' Skills and Languages dictionaries before they are stored and announced. When the agent's own
' data changes, Update_AgentData either asks the server again for logged-in agents and
' conversations or recomputes each conversation's visibility and responsibility flags locally. The
' counters only read those cached flags, so they are as current as the last filter pass.
' Conversation visibility combines skill and language qualification with the agent profile's
' visibility settings.
Option Strict On

Imports wellevex.Agent.CallHelper
Imports wellevex.Client.GeneralDefinitions.DirectMarketing
Imports wellevex.Messaging
Imports wellevex.Tickets.Messages
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated

Partial Public Class AgentAPI
    Inherits Client.ClientAPI

#Region " Public skill"

    ''' <summary>
    ''' Resolves the message's skill and language IDs to cached entries. An update whose skill or
    ''' language is unknown locally is dropped without any event.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargetUpdate)

        ' Skill und Language updaten nicht die Message selbst
        Dim Skill As Struct_Skill = Skills.TryGetValue(CStr(Message.SkillID))
        Dim Language As Struct_Language = Languages.TryGetValue(CStr(Message.LanguageID))

        If Skill IsNot Nothing AndAlso Language IsNot Nothing Then

            ' Stores the target for this cluster, skill and language combination.
            SkillLanguageTargets.AddOrUpdate(Message.ClusterID, Skill, Language, Message.Target)

            Try
                ' The event carries the whole target collection, not only the changed entry. A
                ' failing handler is logged so it cannot abort message handling.
                RaiseEvent my_AgentSkillLanguageTargetsChanged(Me, New AgentSkillLanguagTargetsEventArgs() With {.Agent = Agent, .SkillLanguageTargets = SkillLanguageTargets})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Counts only agents whose cached MatchesLocalVisibilityFilter flag is set. The flag is not
    ''' recomputed here.
    ''' </summary>
    Public Function AgentCount() As Integer
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter).Count
    End Function

    Public Function WrapupAgents() As Integer
        ' An agent is in wrap-up while its Wrapup flag is set or while WrapupUntil is at or after
        ' server time. For example, WrapupUntil 10:05 at server time 10:04 still counts.
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter AndAlso (AG.Wrapup OrElse AG.WrapupUntil >= ServerTime.Now)).Count
    End Function

    Public Function UnavailableAgents() As Integer
        ' Combines the wrap-up condition with Activity (pause), so an agent who is both paused and
        ' in wrap-up is counted once.
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter AndAlso ((AG.Wrapup OrElse AG.WrapupUntil >= ServerTime.Now) OrElse AG.Activity = True)).Count
    End Function

    Public Function PauseAgents() As Integer
        ' Activity being True is treated as pause, the same way UnavailableAgents uses it.
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter AndAlso AG.Activity).Count
    End Function

    Public Function ConnectedAgents() As Integer
        ' An agent is connected if any of its channels is Active or its effective line state is
        ' Active. An agent with several active channels still counts once.
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter AndAlso ((From Channel In AG.Channels.Values Where Channel.State = ChannelState.Active).Count > 0 OrElse AG.EffectiveLineState = ChannelState.Active)).Count
    End Function

    Public Function PresentedAgents() As Integer
        ' An agent is presented when any channel is dialing or ringing, or when the effective line
        ' state is ringing or dialing.
        Return (From AG In Agents.Values Where AG.MatchesLocalVisibilityFilter AndAlso (((From Channel In AG.Channels.Values Where (Channel.State = ChannelState.Dialing Or Channel.State = ChannelState.Ringing)).Count > 0 OrElse AG.EffectiveLineState = ChannelState.Ringing) Or AG.EffectiveLineState = ChannelState.Dialing)).Count
    End Function

    ''' <summary>
    ''' Null or logged-out agents are hidden. Without an own agent, every logged-in agent is shown.
    ''' Otherwise the own record is shown and others depend on Agent.IsSimilarTo. Any exception
    ''' hides the agent.
    ''' </summary>
    Private Function ShowAgent(ByVal AG As Struct_Agent) As Boolean
        Try
            If AG Is Nothing Then Return False
            If AG.Login = False Then Return False
            If Agent Is Nothing Then Return True 'We are no agent 
            If AG.ID = ID Then Return True 'Great, thats me
            Return Agent.IsSimilarTo(AG)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

#Region " Visible"
    ''' <summary>
    ''' originalAgent is the state before the update. When it is Nothing there is nothing to
    ''' compare, so only the local filters are refreshed.
    ''' </summary>
    Private Sub Update_AgentData(originalAgent As Client.GeneralDefinitions.DisplayAgent)
        Try
            ' Reloads the own agent from the Agents dictionary by its own ID first, so Agent holds
            ' the new state for the comparisons below.
            Update_Agent(Agents.TryGetValue(CStr(ID)))
            If originalAgent IsNot Nothing Then

                ' Reports are requested only on the change from non-supervisor to supervisor.
                ' Losing supervisor rights triggers nothing here.
                If Agent.EffectiveAgentProfile.IsSupervisor AndAlso originalAgent.EffectiveAgentProfile.IsSupervisor = False Then
                    Request_ReportDesigns()
                    Request_Reports()
                End If
                ' A change in skill or language responsibility leads to fresh server requests
                ' instead of local filtering. In that branch the filters are not recomputed here.
                If Not (Struct_SkillQualificationEntry.SkillResponsibilityIsUnchanged(originalAgent.EffectiveSkills, Agent.EffectiveSkills) AndAlso Struct_LanguageQualificationEntry.LanguageResponsibilityIsUnchanged(originalAgent.EffectiveLanguages, Agent.EffectiveLanguages)) Then
                    'My skill/language qualifications have changed, inform the manager about new potentially usable conversations
                    MyBase.Request_LoggedInAgents()
                    MyBase.Request_ConversationsDictionary()
                Else
                    ' Agent filters are refreshed before conversation filters.
                    Update_Agent_Filters()
                    Update_Conversation_Filters()
                End If

            Else
                Update_Agent_Filters()
                Update_Conversation_Filters()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

#Region " Conversations"

    ''' <summary>
    ''' Searches all conversations linearly by ConversationID rather than by dictionary key. Returns
    ''' the first match, or Nothing when there is no match or an exception occurs.
    ''' </summary>
    Public Function GetConversationByCallID(ByVal CallID As String) As Struct_Conversation
        Try
            Return (From Conversation In Conversations.Values Where Conversation.ConversationID = CallID).FirstOrDefault
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Direct dictionary lookup by the GUID key. Nothing is returned on an exception.
    ''' </summary>
    Public Function GetConversationByGUID(ByVal guid As String) As Struct_Conversation
        Try
            Return Conversations.TryGetValue(guid)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public ReadOnly Property ConversationCount() As Integer
        Get
            ' Counts only visible conversations. The overload below counts by state and ignores
            ' visibility.
            Return (From conversation In Conversations.Values Where conversation.MatchesLocalVisibilityFilter).Count
        End Get
    End Property
    Public ReadOnly Property ConversationCount(ByVal conversationState As ConversationState) As Integer
        Get
            ' Unlike the other counters, this one ignores MatchesLocalVisibilityFilter.
            Return (From conversation In Conversations.Values Where conversation.State = conversationState).Count
        End Get
    End Property
    Public ReadOnly Property WaitingConversations() As Integer
        Get
            Return (From conversation In Conversations.Values Where conversation.State = ConversationState.Waiting AndAlso conversation.MatchesLocalVisibilityFilter).Count
        End Get
    End Property

    Public ReadOnly Property ConnectedConversations() As Integer
        Get
            ' Connected, on-hold and conference conversations all count as connected.
            Return (From conversation In Conversations.Values Where (conversation.State = ConversationState.Connected OrElse conversation.State = ConversationState.OnHold OrElse conversation.State = ConversationState.OnHold OrElse conversation.State = ConversationState.Conference) AndAlso conversation.MatchesLocalVisibilityFilter).Count
        End Get
    End Property
    Public ReadOnly Property SignalledConversations() As Integer
        Get
            ' Presenting, offered and originated conversations count as signalled.
            Return (From conversation In Conversations.Values Where (conversation.State = ConversationState.Presenting OrElse conversation.State = ConversationState.Offered OrElse conversation.State = ConversationState.Originated) AndAlso conversation.MatchesLocalVisibilityFilter).Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the greatest age among visible conversations that are waiting, alerting in, offered
    ''' or presenting, or zero if there are none. For example, starts at 10:00 and 10:03 at server
    ''' time 10:10 give 10 minutes.
    ''' </summary>
    Public ReadOnly Property LongestWaitingConversation_Timespan As TimeSpan
        Get
            Try
                Dim ts As TimeSpan = TimeSpan.Zero
                For Each Conv In (From T In Conversations.Values Where (T.MatchesLocalVisibilityFilter AndAlso (T.State = ConversationState.Waiting Or T.State = ConversationState.AlertingIn Or T.State = ConversationState.Offered Or T.State = ConversationState.Presenting)))
                    If ((ServerTime.Now) - Conv.StartTime) > ts Then ts = ((ServerTime.Now) - Conv.StartTime)
                Next
                Return ts
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return TimeSpan.Zero
        End Get
    End Property

    Private Sub Update_Conversation_Filters()
        For Each Conversation As Struct_Conversation In Conversations
            Update_Conversation_Filter(Conversation)
        Next
    End Sub

    ''' <summary>
    ''' Recomputes both flags and raises each change event only when that flag actually flips, so
    ''' passes over unchanged data stay silent. Each event has its own Try, so a failing visibility
    ''' handler does not stop the responsibility event.
    ''' </summary>
    Private Sub Update_Conversation_Filter(ByVal conversation As Struct_Conversation)
        Try
            If conversation Is Nothing Then Return
            Dim OldShowValue As Boolean = conversation.MatchesLocalVisibilityFilter
            Dim OldResponsibilityValue As Boolean = conversation.MatchesLocalResponsibilityFilter
            conversation.MatchesLocalVisibilityFilter = ShowConversation(conversation)
            conversation.MatchesLocalResponsibilityFilter = UsableCallForMe(conversation)

            If OldShowValue <> conversation.MatchesLocalVisibilityFilter Then
                Try
                    RaiseEvent my_ConversationVisibilityChanged(Me, New Client.ConversationEventArgs With {.Conversation = conversation})
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End If

            If OldResponsibilityValue <> conversation.MatchesLocalResponsibilityFilter Then
                Try
                    RaiseEvent my_ConversationResponsabilityChanged(Me, New Client.ConversationEventArgs With {.Conversation = conversation})
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatchability is checked only for the inbound and message types listed. Every other type,
    ''' and any failure, counts as usable.
    ''' </summary>
    Private Function UsableCallForMe(ByVal conversation As Struct_Conversation) As Boolean
        Try
            Select Case conversation.ConversationType
                Case ConversationType.InboundCall, ConversationType.InboundEMail, ConversationType.InboundFax, ConversationType.InternalSMS, ConversationType.InternalTicketComment, ConversationType.TWITTER, ConversationType.Facebook, ConversationType.YouTubeComment, ConversationType.WhatsApp
                    Return Agent.ConversationCanBeDispatchedToAgent(conversation)
            End Select
            Return True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Hidden when there is no own agent, no conversation, or the own agent lacks effective skills
    ''' or languages.
    ''' </summary>
    Private Function ShowConversation(ByVal conversation As Struct_Conversation) As Boolean
        Try
            If Agent Is Nothing Then Return False
            If conversation IsNot Nothing Then
                ' Skill AND Sprache qualifiziert ?

                If Agent.EffectiveSkills Is Nothing OrElse Agent.EffectiveLanguages Is Nothing Then return FALSE
                
                ' A direct skill qualification is tried first. The type-based fallbacks below are
                ' used only when it fails.
                Dim CanSeeSkill As Boolean = Agent.HasSkillQualification(conversation, Integer.MaxValue)
                Dim VisibilitySettingIsRelevant As Boolean = False
                Dim IsOwnConv = conversation.Agent IsNot Nothing AndAlso conversation.Agent.ID = ID

                ' For Undefined the conversation stays hidden. Customer-service associations with
                ' a dummy campaign, and other types with a dummy ACD, pass the skill check but are
                ' then decided by the private visibility setting.
                If CanSeeSkill = False Then
                    Select Case conversation.SkillQualificationType
                        Case SkillQualificationType.Undefined
                            CanSeeSkill = False

                            VisibilitySettingIsRelevant = True
                        Case SkillQualificationType.CustomerServiceAssociation, SkillQualificationType.CustomerServiceAssociationFuture
                            If conversation.Campaign IsNot Nothing AndAlso conversation.Campaign.IsDummy Then
                                CanSeeSkill = True
                                VisibilitySettingIsRelevant = True
                            End If
                        Case Else
                            If conversation.ACD IsNot Nothing AndAlso conversation.ACD.IsDummy Then
                                CanSeeSkill = True
                                VisibilitySettingIsRelevant = True
                            End If
                    End Select
                End If


                Dim CanSeeLanguage As Boolean = False
                ' A conversation without a language stays hidden. A private language skips the
                ' qualification check but sends the decision to the private visibility setting.
                If conversation.Language IsNot Nothing Then
                    If conversation.Language.IsPrivate = False Then
                        CanSeeLanguage = Agent.HasLanguageQualification(conversation.Language, Integer.MaxValue)
                    Else
                        CanSeeLanguage = True
                        VisibilitySettingIsRelevant = True
                    End If
                End If

                Dim CanSeeConversation As Boolean = false
                ' Both the skill check and the language check must pass.
                If CanSeeSkill And CanSeeLanguage = True Then CanSeeConversation = True
                If CanSeeConversation Then
                    If VisibilitySettingIsRelevant Then
                        ' On the fallback path the result is true when the conversation is private
                        ' and at least one PrivateConversationsVisibility entry is enabled. The
                        ' own-conversation shortcut below does not apply here.
                        return Agent.EffectiveAgentProfile.PrivateConversationsVisibility.Any(Function(P) P.Value AndAlso conversation.IsPrivate)
                    Else
                        ' The agent's own conversation is visible once qualified, whatever the
                        ' profile settings.
                        If IsOwnConv Then Return True
                        ' Otherwise the profile needs an enabled entry keyed by the conversation's
                        ' SkillQualificationType.
                        return Agent.EffectiveAgentProfile.QualifiedConversationsVisibility.Any(Function(P) P.Value AndAlso P.Key = conversation.SkillQualificationType)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

#End Region

End Class
