' Keeps a process-wide registry of live conversations keyed by ID, and answers lookups and queue
' statistics from it. AddContact and RemoveContact are the only members here that change the
' registry; everything else reads the shared dictionary and filters it by agent, state, skill,
' language or type. The lookup and list methods catch exceptions, log them, and return Nothing or
' an empty list. The counting overloads let exceptions reach the caller. The average-time
' overloads turn skill and language names into objects through SkillAdminTasks and
' LanguageAdminTasks, then delegate to RealtimeConversationStatistics.AverageDuration, using
' Alerting for wait time and Connected for connect time.
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.ConversationType

Public Module ConversationAdminTasks
    ''' <summary>
    ''' Shared by every caller across threads and keyed by the conversation's ID, so it holds at
    ''' most one conversation per ID. The concurrent dictionary lets adds, removes and queries run
    ''' at the same time without a lock.
    ''' </summary>
    Public ReadOnly Conversations As New Collections.Concurrent.ConcurrentDictionary(Of String, Conversation)

    Public Sub AddContact(conversation As Conversation)
        Try
            ' TryAdd returns False when the ID is already present, so a second conversation with
            ' the same ID is silently ignored and the first stays registered. A Nothing
            ' conversation or ID raises an exception, which the Catch logs.
            If Conversations.TryAdd(conversation.ID, conversation) Then
                ServerTrace.Info("Added ", conversation, " to Conversations, #(", Conversations.Count, ")")
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveContact(conversation As Conversation)
        Try
            ' Removal is by ID, not by reference: whichever conversation is stored under this ID
            ' is removed and logged, even if it is a different instance from the one passed in. A
            ' Nothing conversation or an empty ID does nothing.
            If Not conversation Is Nothing Then
                Dim outconv As Conversation = Nothing
                If Not String.IsNullOrEmpty(conversation.ID) Then
                    If Conversations.TryRemove(conversation.ID, outconv) Then
                        ServerTrace.Info("Removed ", outconv, " from Conversations, #(", Conversations.Count, ")")
                    End If
                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Function GetConversationList() As List(Of VellaTo.GeneralDefinitions.Struct_Conversation)
        Dim applist As New List(Of VellaTo.GeneralDefinitions.Struct_Conversation)
        Try
            ' Values is a snapshot copy of the dictionary, so the returned list does not follow
            ' later adds or removes. On failure the caller gets an empty list rather than Nothing.
            applist.AddRange(Conversations.Values)
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return applist
    End Function

    Public Function GetConversation(agent As Agent, id As String) As Conversation
        Try
            Dim conv As Conversation = Nothing
            ' The Boolean result is not needed, because conv stays Nothing when the ID is unknown,
            ' and that fails the check below.
            Conversations.TryGetValue(id, conv)
            ' A conversation is returned only to the agent it is assigned to. A match that belongs
            ' to another agent yields Nothing, just like an unknown ID.
            If conv IsNot Nothing AndAlso conv.Agent = agent Then
                ServerTrace.Info("Agent: ", agent.Name, ", Conversation ID: ", conv.ID)
                Return conv
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetConversations(agent As Agent) As IEnumerable(Of Conversation)

        Try
            ' ToList materializes the query, so the caller holds a fixed list. If the query
            ' throws, the method returns Nothing instead of an empty sequence, so callers must
            ' check for Nothing.
            Return (From conversation In Conversations.Values Where conversation.Agent = agent).ToList
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ' Gets conversations for the given agent and state
    Public Function GetConversations(agent As Agent, state As ConversationState) As IEnumerable(Of Conversation)
        Try
            Return (From conversation In Conversations.Values Where conversation.Agent = agent AndAlso conversation.State = state).ToList
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

#Region "WebChat ConversationsAdmin"

    Public Function GetEMailBase(id As String) As EMailBase
        Try
            Dim conv As Conversation = Nothing
            Conversations.TryGetValue(id, conv)
            ' TryCast yields Nothing both when the ID is unknown and when the conversation stored
            ' there is not an EMailBase, so callers cannot tell the two cases apart.
            Return TryCast(conv, EMailBase)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetWebChat(id As String) As WebChat
        Try
            Dim conv As Conversation = Nothing
            If Conversations.TryGetValue(id, conv) Then
                ' As in GetEMailBase, a conversation of another type stored under this ID returns
                ' Nothing.
                Return TryCast(conv, WebChat)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetWebCallBackCall(id As String) As WebCallBackCall
        Try
            Dim conv As Conversation = Nothing
            If Conversations.TryGetValue(id, conv) Then
                Return TryCast(conv, WebCallBackCall)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

#End Region

#Region "QueueStatistics"

    Public Function GetNumberOfConversations() As Integer
        ' Counts every registered conversation, whatever its skill, language, state or type.
        Return Conversations.Count
    End Function

    Public Function GetNumberOfConversations(skill As String) As Integer
        ' Conversations without a skill are skipped rather than throwing. Unlike the lookups
        ' above, these counters have no Try block, so any exception reaches the caller.
        Return Conversations.Values.Where(Function(conversation As Conversation) conversation.Skill IsNot Nothing AndAlso conversation.Skill.Name = skill).Count
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String) As Integer
        ' And binds tighter than AndAlso, so this reads: Skill present AndAlso (name matches And
        ' Language present) AndAlso language name matches. Language.Name is read only when
        ' Language is not Nothing. Example: a conversation with skill "Sales" and no language
        ' gives True AndAlso (True And False), which is False, so it is not counted and
        ' Language.Name is never touched.
        Return Conversations.Values.Where(Function(conversation As Conversation) conversation.Skill IsNot Nothing AndAlso conversation.Skill.Name = skill And conversation.Language IsNot Nothing AndAlso conversation.Language.Name = language).Count
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String, conversationType As ConversationType) As Integer
        ' Same grouping as above, with the type test joined by And to the language-name test. Both
        ' are evaluated only after Skill and Language are known to be present.
        Return Conversations.Values.Where(Function(conversation As Conversation) conversation.Skill IsNot Nothing AndAlso conversation.Skill.Name = skill And conversation.Language IsNot Nothing AndAlso conversation.Language.Name = language And conversation.ConversationType = conversationType).Count
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String, conversationState As ConversationState) As Integer
        Return Conversations.Values.Where(Function(conversation As Conversation) conversation.Skill IsNot Nothing AndAlso conversation.Skill.Name = skill And conversation.Language IsNot Nothing AndAlso conversation.Language.Name = language And conversation.State = conversationState).Count
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String, conversationState As ConversationState, conversationType As ConversationType) As Integer
        ' The state and type tests join the language-name test in the last AndAlso group, so all
        ' three run only for conversations that have both a skill and a language.
        Return Conversations.Values.Where(Function(conversation As Conversation) conversation.Skill IsNot Nothing AndAlso conversation.Skill.Name = skill And conversation.Language IsNot Nothing AndAlso conversation.Language.Name = language And conversation.State = conversationState And conversation.ConversationType = conversationType).Count
    End Function

    ''' <summary>
    ''' Average wait-time (ringing) for all skills and languages
    ''' </summary>
    Public Function GetAVGWaitTime() As TimeSpan
        ' Wait time is the average duration of the Alerting state across all conversations. It is
        ' computed by RealtimeConversationStatistics, not from the dictionary here.
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Alerting)
    End Function

    ''' <summary>
    ''' Average wait-time (ringing) for the given skills and all languages
    ''' </summary>
    Public Function GetAVGWaitTime(skillName As String) As TimeSpan
        ' The first skill whose name matches is used. When no skill matches, FirstOrDefault gives
        ' Nothing, and that Nothing is passed on to AverageDuration as is.
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Alerting, skill)
    End Function

    ''' <summary>
    ''' Average wait-time (ringing) for the given skill and language
    ''' </summary>
    Public Function GetAVGWaitTime(skillName As String, languageName As String) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        ' Language names are resolved the same way as skill names, and Nothing is passed on for an
        ' unknown name.
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Alerting, skill, language)
    End Function

    ''' <summary>
    ''' Average wait-time (ringing) for the given skill and language of conversationtype
    ''' </summary>
    Public Function GetAVGWaitTime(skillName As String, languageName As String, conversationType As ConversationType) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        ' This overload of AverageDuration takes the conversation type before the skill and
        ' language.
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Alerting, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' Average connect-time (conversation) for all skills and languages
    ''' </summary>
    Public Function GetAVGConnectTime() As TimeSpan
        ' Connect time uses the Connected state where wait time uses Alerting; otherwise these
        ' overloads mirror the wait-time ones.
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Connected)
    End Function

    ''' <summary>
    ''' Average connect-time (conversation) for the given skill and all languages
    ''' </summary>
    Public Function GetAVGConnectTime(skillName As String) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, skill)
    End Function

    ''' <summary>
    ''' Average connect-time (conversation) for the given skill and language
    ''' </summary>
    Public Function GetAVGConnectTime(skillName As String, languageName As String) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, skill, language)
    End Function

    ''' <summary>
    ''' Average connect-time (conversation) for the given skill and language of conversationtype
    ''' </summary>
    Public Function GetAVGConnectTime(skillName As String, languageName As String, conversationType As ConversationType) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        Return RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' Average duration of the given conversation state for the given skill and language
    ''' </summary>
    ''' <param name="skillName">Name of the skill</param>
    ''' <param name="languageName">Name of the language</param>
    Public Function GetAVGTime(skillName As String, languageName As String, conversationState As ConversationState) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        ' The caller chooses the state here, so passing Alerting gives the same result as
        ' GetAVGWaitTime(skillName, languageName), and passing Connected matches
        ' GetAVGConnectTime(skillName, languageName).
        Return RealtimeConversationStatistics.AverageDuration(conversationState, skill, language)
    End Function

    Public Function GetAVGTime(skillName As String, languageName As String, conversationState As ConversationState, conversationType As ConversationType) As TimeSpan
        Dim skill = SkillAdminTasks.Skills.Values.Where(Function(SK) SK.Name = skillName).FirstOrDefault
        Dim language = LanguageAdminTasks.Languages.Values.Where(Function(LG) LG.Name = languageName).FirstOrDefault
        ' With Alerting or Connected as the state, this returns the same value as the matching
        ' typed GetAVGWaitTime or GetAVGConnectTime overload.
        Return RealtimeConversationStatistics.AverageDuration(conversationState, conversationType, skill, language)
    End Function

#End Region

End Module
