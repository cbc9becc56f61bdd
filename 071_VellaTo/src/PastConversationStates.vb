' Keeps the history of a conversation's state entries (start and end time, state, agent, skill,
' language and conversation ID) in one list that every member works on. Entries arrive through the
' Add overloads and AddRange, and the First, Last and RemoveLast methods pick entries by their
' position in that list, not by comparing timestamps. The query overloads AND a state with any mix
' of agent, skill, language and conversation ID. Any tests whether a match exists and Count
' tallies matches. First and Last return a StartTime, or DateTime.MinValue when nothing matches,
' and All yields the matching entries. The distinct-value helpers and the isAbandoned checks are
' built on these same filters, so a change to how one field is compared reaches all of them.
Imports OEMSettings




''' <summary>
''' Serialized with protobuf. The only tagged member is the entry list, which is also the class's
''' only state, so a serialized copy carries the whole history in list order.
''' </summary>
<protobuf.ProtoContract>
Public Class PastConversationStates
    ''' <summary>
    ''' Private store of every entry, created inline so it is never Nothing on a fresh instance. Its
    ''' order is what First, Last, RemoveLast and SetStateStartTime rely on.
    ''' </summary>
    <protobuf.ProtoMember(1)> Private Property Cycle As New ThreadSafeList(Of GeneralDefinitions.Struct_ConversationStateEntry)
    ''' <summary>
    ''' Rewrites the StartTime of the most recent entry in the given state and leaves older entries
    ''' of that state unchanged. It does nothing when the state is absent. Example: with Connected
    ''' at 10:00 and then Connected at 10:30, SetStateStartTime(Connected, 10:45) changes only the
    ''' second entry, so Last(Connected) gives 10:45 while First(Connected) still gives 10:00.
    ''' </summary>
    Public Sub SetStateStartTime(state As GeneralEnums.ConversationState, time As DateTime)
        If Any(state) Then
            ' Enumerable.Last with a predicate throws when nothing matches, which is why the Any
            ' check above must use the same condition as this predicate.
            Cycle.Last(Function(CycleEntry) CycleEntry.State = state).StartTime = time
        End If
    End Sub

    ''' <summary>
    ''' Appends the entries one by one through the seven-field Add, in input order. Each stored
    ''' entry is a new object built from the passed entry's fields, not the passed object itself. An
    ''' empty sequence adds nothing, and a Nothing sequence throws when the loop starts.
    ''' </summary>
    Public Sub AddRange(entries As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry))
        For Each entry In entries
            Add(entry.StartTime, entry.EndTime, entry.State, entry.Agent, entry.Skill, entry.Language, entry.ConversationID)
        Next
    End Sub
    ''' <summary>
    ''' Same copy-by-fields path as AddRange, for a single entry.
    ''' </summary>
    Public Sub Add(entry As GeneralDefinitions.Struct_ConversationStateEntry)
        Add(entry.StartTime, entry.EndTime, entry.State, entry.Agent, entry.Skill, entry.Language, entry.ConversationID)
    End Sub

    ''' <summary>
    ''' Every Add overload funnels into this one. It checks neither the times, the state nor
    ''' duplicates, so an entry added twice is counted twice by Count and returned twice by All.
    ''' </summary>
    Public Sub Add(startTime As DateTime, endTime As DateTime, state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ConversationID As String)
        ' Every field comes straight from the parameters with no default filled in. A Nothing
        ' agent, skill or language is stored as is, and the distinct helpers further down skip it.
        Cycle.Add(New GeneralDefinitions.Struct_ConversationStateEntry() With {.EndTime = endTime, .State = state, .StartTime = startTime, .ConversationID = ConversationID, .Agent = agent, .Skill = skill, .Language = language})
    End Sub
    ''' <summary>
    ''' Existence test on state alone. The guarded First, Last and RemoveLast overloads and
    ''' SetStateStartTime call it before reading a match. The parameterless isAbandoned is built
    ''' entirely from it.
    ''' </summary>
    Public Function Any(state As GeneralEnums.ConversationState) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state)
    End Function
    ''' <summary>
    ''' Each Any overload ANDs the state with the given fields, compared with the = operator of
    ''' their types. There is no wildcard value, so to ignore a field you pick the overload that
    ''' lacks it.
    ''' </summary>
    Public Function Any(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' Counts matches in a full pass, counting repeated entries each time. Example: DialPending,
    ''' Connected, DialPending gives Count(DialPending) = 2 and Count(Connected) = 1.
    ''' </summary>
    Public Function Count(state As GeneralEnums.ConversationState) As Integer
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state).Count
    End Function
    Public Function Count(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill).Count
    End Function
    Public Function Count(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language).Count
    End Function
    Public Function Count(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).Count
    End Function
    ''' <summary>
    ''' Returns the start time of the first entry in the list, whatever its state. Unlike the
    ''' filtered First overloads it has no Any guard, so its result on an empty list rests on what
    ''' FirstOrDefault yields for the entry type.
    ''' </summary>
    Public Function First() As DateTime
        Return Cycle.FirstOrDefault.StartTime
    End Function
    ''' <summary>
    ''' Returns the StartTime of the earliest matching entry by list position, or DateTime.MinValue
    ''' when none matches, so callers must treat MinValue as "not found". The Any check keeps
    ''' StartTime from being read off FirstOrDefault's default. Every filtered First and Last
    ''' overload follows this guard-then-search shape, which costs two passes over the list.
    ''' Example: DialPending 10:00, Connected 10:02, DialPending 10:10 gives First(DialPending) =
    ''' 10:00.
    ''' </summary>
    Public Function First(state As GeneralEnums.ConversationState) As DateTime
        If Any(state) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As DateTime
        If Any(state, skill) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, language) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, skill, language) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    ''' <summary>
    ''' Mirror of First using LastOrDefault: it takes the latest match by position and still returns
    ''' StartTime, not EndTime. With the list above, Last(DialPending) = 10:10 and Last(TimeOut) =
    ''' DateTime.MinValue.
    ''' </summary>
    Public Function Last(state As GeneralEnums.ConversationState) As DateTime
        If Any(state) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As DateTime
        If Any(state, skill) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, language) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, skill, language) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    ''' <summary>
    ''' Removes the latest entry in the given state and does nothing when there is none. The guard
    ''' matters because Enumerable.Last throws on an empty sequence. Example: DialPending 10:00,
    ''' Connected 10:02, DialPending 10:10 loses the 10:10 entry, after which Last(DialPending)
    ''' returns 10:00.
    ''' </summary>
    Public Sub RemoveLast(state As GeneralEnums.ConversationState)
        If Any(state) Then
            Dim e = Cycle.Where(Function(CycleEntry) CycleEntry.State = state).Last
            Cycle.Remove(e)
        End If
    End Sub
    ''' <summary>
    ''' Same removal, narrowed to the skill. The Any guard and the Where must use the same filter,
    ''' or Last could be reached with no match and throw.
    ''' </summary>
    Public Sub RemoveLast(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill)
        If Any(state, skill) Then
            Dim e = Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill).Last
            Cycle.Remove(e)
        End If
    End Sub
    Public Sub RemoveLast(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language)
        If Any(state, language) Then
            Dim e = Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language).Last
            Cycle.Remove(e)
        End If
    End Sub
    Public Sub RemoveLast(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language)
        If Any(state, skill, language) Then
            Dim e = Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).Last
            Cycle.Remove(e)
        End If
    End Sub

    ''' <summary>
    ''' The agent overloads repeat the Any, First and Last families with an extra agent condition,
    ''' combined with skill and language in the same AND pattern.
    ''' </summary>
    Public Function Any(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Language = language)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' As First(state), but only for entries with this agent; MinValue means no such entry.
    ''' </summary>
    Public Function First(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent) As DateTime
        If Any(state, agent) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As DateTime
        If Any(state, agent, skill) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, agent, language) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function First(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, agent, skill, language) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    ''' <summary>
    ''' Latest StartTime for this agent in this state, by list position, or MinValue.
    ''' </summary>
    Public Function Last(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent) As DateTime
        If Any(state, agent) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As DateTime
        If Any(state, agent, skill) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, agent, language) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As DateTime
        If Any(state, agent, skill, language) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function

    ''' <summary>
    ''' Each filtered All returns a deferred Where query, not a snapshot. It is re-evaluated on
    ''' every enumeration, so entries added or removed in between show up. Use ToList when a fixed
    ''' set is needed.
    ''' </summary>
    Public Function All(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Language = language)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' Overloads without a state parameter match entries in any state.
    ''' </summary>
    Public Function All(agent As GeneralDefinitions.Struct_Agent) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Agent = agent)
    End Function
    Public Function All(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function All(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Agent = agent AndAlso CycleEntry.Language = language)
    End Function
    Public Function All(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Agent = agent AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    Public Function All(state As GeneralEnums.ConversationState) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Language = language)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' Returns the stored list itself, typed as IEnumerable, rather than a copy. Enumerating it
    ''' reflects later changes, and a caller that casts it back reaches the live history.
    ''' </summary>
    Public Function All() As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle
    End Function
    Public Function All(skill As GeneralDefinitions.Struct_Skill) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Skill = skill)
    End Function
    Public Function All(language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Language = language)
    End Function
    Public Function All(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' The conversation-ID overloads let one conversation's states be judged apart from others kept
    ''' in the same history; the isAbandoned(ID...) checks are built on them.
    ''' </summary>
    Public Function Any(state As GeneralEnums.ConversationState, ID As String) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, ID As String, skill As GeneralDefinitions.Struct_Skill) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID AndAlso CycleEntry.Skill = skill)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, ID As String, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID AndAlso CycleEntry.Language = language)
    End Function
    Public Function Any(state As GeneralEnums.ConversationState, ID As String, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID AndAlso CycleEntry.Skill = skill AndAlso CycleEntry.Language = language)
    End Function
    ''' <summary>
    ''' Earliest StartTime for this state within one conversation, or MinValue.
    ''' </summary>
    Public Function First(state As GeneralEnums.ConversationState, ID As String) As DateTime
        If Any(state, ID) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    ''' <summary>
    ''' Latest StartTime for this state within one conversation, or MinValue.
    ''' </summary>
    Public Function Last(state As GeneralEnums.ConversationState, ID As String) As DateTime
        If Any(state, ID) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    ''' <summary>
    ''' Removes only the latest entry of this state for the given conversation; the same state in
    ''' other conversations stays.
    ''' </summary>
    Public Sub RemoveLast(state As GeneralEnums.ConversationState, ID As String)
        If Any(state, ID) Then
            Dim e = Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID).Last
            Cycle.Remove(e)
        End If
    End Sub
    Public Function Any(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, ID As String) As Boolean
        Return Cycle.Any(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.ConversationID = ID)
    End Function
    ''' <summary>
    ''' State, agent and conversation must all match; MinValue when none does.
    ''' </summary>
    Public Function First(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, ID As String) As DateTime
        If Any(state, agent, ID) Then
            Return Cycle.FirstOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.ConversationID = ID).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function Last(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, ID As String) As DateTime
        If Any(state, agent, ID) Then
            Return Cycle.LastOrDefault(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.ConversationID = ID).StartTime
        Else
            Return DateTime.MinValue
        End If
    End Function
    Public Function All(state As GeneralEnums.ConversationState, agent As GeneralDefinitions.Struct_Agent, ID As String) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.Agent = agent AndAlso CycleEntry.ConversationID = ID)
    End Function
    ''' <summary>
    ''' Every state this agent has within one conversation, in list order.
    ''' </summary>
    Public Function All(agent As GeneralDefinitions.Struct_Agent, ID As String) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.Agent = agent AndAlso CycleEntry.ConversationID = ID)
    End Function
    Public Function All(state As GeneralEnums.ConversationState, ID As String) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.State = state AndAlso CycleEntry.ConversationID = ID)
    End Function
    ''' <summary>
    ''' Whole history of one conversation in list order, across all states, agents, skills and
    ''' languages.
    ''' </summary>
    Public Function All(ID As String) As IEnumerable(Of GeneralDefinitions.Struct_ConversationStateEntry)
        Return Cycle.Where(Function(CycleEntry) CycleEntry.ConversationID = ID)
    End Function
    ''' <summary>
    ''' Empties the history. Afterwards every Any is False, every Count is 0 and the guarded First
    ''' and Last give MinValue. The parameterless isAbandoned then returns True, because no outcome
    ''' or DialPending entry is left.
    ''' </summary>
    Public Sub Clear()
        Cycle.Clear()
    End Sub
    ''' <summary>
    ''' Builds a new list of distinct agents in order of first appearance, skipping entries without
    ''' an agent. The caller owns the result, so changing it leaves the history alone. Out.Contains
    ''' tests with the type's Equals, not the = operator the filters use, and each Contains is a
    ''' linear search of Out.
    ''' </summary>
    Public Function Agents() As IEnumerable(Of GeneralDefinitions.Struct_Agent)
        Dim Out As New List(Of GeneralDefinitions.Struct_Agent)
        For Each CycleEntry In Cycle
            If Not CycleEntry.Agent Is Nothing Then
                If Not Out.Contains(CycleEntry.Agent) Then
                    Out.Add(CycleEntry.Agent)
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' Same distinct scan for skills across all entries.
    ''' </summary>
    Public Function Skills() As IEnumerable(Of GeneralDefinitions.Struct_Skill)
        Dim Out As New List(Of GeneralDefinitions.Struct_Skill)
        For Each CycleEntry In Cycle
            If Not CycleEntry.Skill Is Nothing Then
                If Not Out.Contains(CycleEntry.Skill) Then
                    Out.Add(CycleEntry.Skill)
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' Distinct skills seen with this agent. The agent is matched with =, then Nothing skills are
    ''' dropped and repeats skipped. Example: entries (A, s1), (A, Nothing), (B, s2), (A, s1) give
    ''' just s1 for agent A.
    ''' </summary>
    Public Function Skills(agent As GeneralDefinitions.Struct_Agent) As IEnumerable(Of GeneralDefinitions.Struct_Skill)
        Dim Out As New List(Of GeneralDefinitions.Struct_Skill)
        For Each CycleEntry In Cycle
            If CycleEntry.Agent = agent Then
                If Not CycleEntry.Skill Is Nothing Then
                    If Not Out.Contains(CycleEntry.Skill) Then
                        Out.Add(CycleEntry.Skill)
                    End If
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' As above, but the entry's language must also equal the given one before its skill is
    ''' considered.
    ''' </summary>
    Public Function Skills(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As IEnumerable(Of GeneralDefinitions.Struct_Skill)
        Dim Out As New List(Of GeneralDefinitions.Struct_Skill)
        For Each CycleEntry In Cycle
            If CycleEntry.Agent = agent Then
                If CycleEntry.Language = language Then
                    If Not CycleEntry.Skill Is Nothing Then
                        If Not Out.Contains(CycleEntry.Skill) Then
                            Out.Add(CycleEntry.Skill)
                        End If
                    End If
                End If
            End If
        Next
        Return Out

    End Function
    ''' <summary>
    ''' Distinct languages that are not Nothing, in first-seen order, in a new list.
    ''' </summary>
    Public Function Languages() As IEnumerable(Of GeneralDefinitions.Struct_Language)
        Dim Out As New List(Of GeneralDefinitions.Struct_Language)
        For Each CycleEntry In Cycle
            If Not CycleEntry.Language Is Nothing Then
                If Not Out.Contains(CycleEntry.Language) Then
                    Out.Add(CycleEntry.Language)
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' Distinct languages seen with this agent, first-seen order.
    ''' </summary>
    Public Function Languages(agent As GeneralDefinitions.Struct_Agent) As IEnumerable(Of GeneralDefinitions.Struct_Language)
        Dim Out As New List(Of GeneralDefinitions.Struct_Language)
        For Each CycleEntry In Cycle
            If CycleEntry.Agent = agent Then
                If Not CycleEntry.Language Is Nothing Then
                    If Not Out.Contains(CycleEntry.Language) Then
                        Out.Add(CycleEntry.Language)
                    End If
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' Languages seen for this agent and skill together, each listed once.
    ''' </summary>
    Public Function Languages(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As IEnumerable(Of GeneralDefinitions.Struct_Language)
        Dim Out As New List(Of GeneralDefinitions.Struct_Language)
        For Each CycleEntry In Cycle
            If CycleEntry.Agent = agent Then
                If CycleEntry.Skill = skill Then
                    If Not CycleEntry.Language Is Nothing Then
                        If Not Out.Contains(CycleEntry.Language) Then
                            Out.Add(CycleEntry.Language)
                        End If
                    End If
                End If
            End If
        Next
        Return Out
    End Function
    ''' <summary>
    ''' Yields one ConversationID per entry, not distinct values, so a conversation with three
    ''' entries appears three times. The Select is deferred and reflects the list when enumerated;
    ''' apply Distinct when a set of conversations is needed.
    ''' </summary>
    Public Function IDs() As IEnumerable(Of String)
        Return Cycle.Select(Function(C) C.ConversationID)
    End Function
    ''' <summary>
    ''' Treats the whole history as abandoned unless one of the seventeen outcome states below
    ''' appears, or DialPending appears without CustomerConnected. An exception inside the Try falls
    ''' through to End Function, so the result is Boolean's default, False. Examples: [DialPending]
    ''' gives False, [DialPending, CustomerConnected] gives True, an empty history gives True, and
    ''' any Connected entry gives False whatever else is present.
    ''' </summary>
    Public Function isAbandoned() As Boolean
        Try
            ' The chain uses Or rather than OrElse, so all seventeen Any scans run every time,
            ' even after one is True.
            If Any(GeneralEnums.ConversationState.Connected) Or _
                    Any(GeneralEnums.ConversationState.TimeOut) Or _
                    Any(GeneralEnums.ConversationState.NoAgent) Or _
                    Any(GeneralEnums.ConversationState.NoAgentAvailable) Or _
                    Any(GeneralEnums.ConversationState.NotAllowed) Or _
                    Any(GeneralEnums.ConversationState.Banned) Or _
                    Any(GeneralEnums.ConversationState.CalendarClosed) Or _
                    Any(GeneralEnums.ConversationState.Closed) Or _
                    Any(GeneralEnums.ConversationState.CodecMismatch) Or _
                    Any(GeneralEnums.ConversationState.HolidayClosed) Or _
                    Any(GeneralEnums.ConversationState.ManualClosed) Or _
                    Any(GeneralEnums.ConversationState.Rejected) Or _
                    Any(GeneralEnums.ConversationState.RejectTooBig) Or _
                    Any(GeneralEnums.ConversationState.TooLongWaiting) Or _
                    Any(GeneralEnums.ConversationState.TooManyWaiting) Or _
                    Any(GeneralEnums.ConversationState.TransferExternal) Or _
                    Any(GeneralEnums.ConversationState.TransferInternal) Then
                ' Any listed state present means not abandoned, whatever else the history holds.
                Return False
            ElseIf Not Any(GeneralEnums.ConversationState.CustomerConnected) AndAlso Any(GeneralEnums.ConversationState.DialPending) Then
                ' DialPending without any CustomerConnected is also not abandoned. With
                ' CustomerConnected present, or with no DialPending at all, control falls to the
                ' Else.
                Return False
            Else
                ' Reached when no outcome state exists and the dial case did not apply, an empty
                ' history included.
                Return True
            End If
        Catch ex As Exception
            ' to catch disposing of states
        End Try
    End Function
    ''' <summary>
    ''' Same rule as isAbandoned(), applied only to entries with this conversation ID, so other
    ''' conversations in the history do not affect it. Example: conversation a has Connected while b
    ''' has only CustomerConnected; isAbandoned(a) is False and isAbandoned(b) is True.
    ''' </summary>
    Public Function isAbandoned(ID As String) As Boolean
        Try
            If Any(GeneralEnums.ConversationState.Connected, ID) Or _
                    Any(GeneralEnums.ConversationState.TimeOut, ID) Or _
                    Any(GeneralEnums.ConversationState.NoAgent, ID) Or _
                    Any(GeneralEnums.ConversationState.NoAgentAvailable, ID) Or _
                    Any(GeneralEnums.ConversationState.NotAllowed, ID) Or _
                    Any(GeneralEnums.ConversationState.Banned, ID) Or _
                    Any(GeneralEnums.ConversationState.CalendarClosed, ID) Or _
                    Any(GeneralEnums.ConversationState.Closed, ID) Or _
                    Any(GeneralEnums.ConversationState.CodecMismatch, ID) Or _
                    Any(GeneralEnums.ConversationState.HolidayClosed, ID) Or _
                    Any(GeneralEnums.ConversationState.ManualClosed, ID) Or _
                    Any(GeneralEnums.ConversationState.Rejected, ID) Or _
                    Any(GeneralEnums.ConversationState.RejectTooBig, ID) Or _
                    Any(GeneralEnums.ConversationState.TooLongWaiting, ID) Or _
                    Any(GeneralEnums.ConversationState.TooManyWaiting, ID) Or _
                    Any(GeneralEnums.ConversationState.TransferExternal, ID) Or _
                    Any(GeneralEnums.ConversationState.TransferInternal, ID) Then
                ' In this overload, an outcome state for the ID gives False.
                Return False
            ElseIf Not Any(GeneralEnums.ConversationState.CustomerConnected, ID) AndAlso Any(GeneralEnums.ConversationState.DialPending, ID) Then
                ' DialPending without CustomerConnected for the ID also gives False, as does an
                ' exception being caught.
                Return False
            Else
                ' Also the result for an ID with no entries at all, since neither earlier branch
                ' can match.
                Return True
            End If

        Catch ex As Exception
            ' to catch disposing of states
        End Try

    End Function
    ''' <summary>
    ''' Same rule, narrowed through the Any(state, ID, skill) overloads to entries matching both the
    ''' conversation ID and the skill. Entries of that conversation under a different skill are
    ''' ignored, so a conversation connected under one skill can still count as abandoned for
    ''' another.
    ''' </summary>
    Public Function isAbandoned(ID As String, skill As GeneralDefinitions.Struct_Skill) As Boolean
        Try
            If Any(GeneralEnums.ConversationState.Connected, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.TimeOut, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.NoAgent, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.NoAgentAvailable, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.NotAllowed, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.Banned, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.CalendarClosed, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.Closed, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.CodecMismatch, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.HolidayClosed, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.ManualClosed, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.Rejected, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.RejectTooBig, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.TooLongWaiting, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.TooManyWaiting, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.TransferExternal, ID, skill) Or _
                    Any(GeneralEnums.ConversationState.TransferInternal, ID, skill) Then
                Return False
            ElseIf Not Any(GeneralEnums.ConversationState.CustomerConnected, ID, skill) AndAlso Any(GeneralEnums.ConversationState.DialPending, ID, skill) Then
                Return False
            Else
                ' Also the result for an ID and skill pair that has no entries.
                Return True
            End If

        Catch ex As Exception
            ' to catch disposing of states
        End Try

    End Function
    ''' <summary>
    ''' Language variant of the same check, using the Any(state, ID, language) overloads. Each of
    ''' the four isAbandoned overloads spells out the outcome-state list separately, so a change to
    ''' that list has to be made in all four alike.
    ''' </summary>
    Public Function isAbandoned(ID As String, language As GeneralDefinitions.Struct_Language) As Boolean
        Try
            If Any(GeneralEnums.ConversationState.Connected, ID, language) Or _
                 Any(GeneralEnums.ConversationState.TimeOut, ID, language) Or _
                 Any(GeneralEnums.ConversationState.NoAgent, ID, language) Or _
                 Any(GeneralEnums.ConversationState.NoAgentAvailable, ID, language) Or _
                 Any(GeneralEnums.ConversationState.NotAllowed, ID, language) Or _
                 Any(GeneralEnums.ConversationState.Banned, ID, language) Or _
                 Any(GeneralEnums.ConversationState.CalendarClosed, ID, language) Or _
                 Any(GeneralEnums.ConversationState.Closed, ID, language) Or _
                 Any(GeneralEnums.ConversationState.CodecMismatch, ID, language) Or _
                 Any(GeneralEnums.ConversationState.HolidayClosed, ID, language) Or _
                 Any(GeneralEnums.ConversationState.ManualClosed, ID, language) Or _
                 Any(GeneralEnums.ConversationState.Rejected, ID, language) Or _
                 Any(GeneralEnums.ConversationState.RejectTooBig, ID, language) Or _
                 Any(GeneralEnums.ConversationState.TooLongWaiting, ID, language) Or _
                 Any(GeneralEnums.ConversationState.TooManyWaiting, ID, language) Or _
                 Any(GeneralEnums.ConversationState.TransferExternal, ID, language) Or _
                 Any(GeneralEnums.ConversationState.TransferInternal, ID, language) Then
                Return False
            ElseIf Not Any(GeneralEnums.ConversationState.CustomerConnected, ID, language) AndAlso Any(GeneralEnums.ConversationState.DialPending, ID, language) Then
                Return False
            Else
                ' True also when nothing is recorded for this ID and language.
                Return True
            End If

        Catch ex As Exception
            ' to catch disposing of states
        End Try

    End Function

End Class
