' Keeps the shared inbound conversation list ordered by a composite position index, reports
' per-skill waiting counts and wait times, and runs a loop thread that hands queued conversations
' to agents. Callers ask for a run through DistributeConversations, which only sets an
' AutoResetEvent. The loop thread wakes and passes the whole
' InboundConversationAdminTasks.InboundConversations list to _DistributeConversations, recomputes
' per-ACD queue positions, then signals PowerDialerGeneral.GetNextAgentForCampaigns. The
' statistics functions read the same shared list, and if reading it throws they count again from
' zero.
Imports System.Threading
Imports System.Reflection
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports System.String
Imports wellevex
Friend Module InboundConversationDistribution

    ''' <summary>
    ''' Weights for the position index fields: priority counts most, then VIP class, then
    ''' conversation class, each 100 times the next. A smaller index is placed earlier in the list.
    ''' Example: Priority 1 adds 1e17, VIP class priority 4 adds (4+1)*1e15 = 5e15, and conversation
    ''' class priority 4 adds 5e13.
    ''' </summary>
    Private Const PrioPAR As Int64 = 100000000000000000
    Private Const VipPAR As Int64 = 1000000000000000
    Private Const PCPAR As Int64 = 10000000000000


    ''' <summary>
    ''' Created unsignalled, so the loop thread blocks on its first WaitOne until something calls
    ''' Set. Each Set releases one wait, and several Sets made before that wait merge into a single
    ''' run.
    ''' </summary>
    Private DistributionLock As New Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Adds the weighted fields and a time term into one Int64. Returns 0 for Nothing. If any step
    ''' throws, the sum built so far is returned. Example: Priority 2, VIP class priority 150
    ''' (capped to 99, plus 1 = 100) and no conversation class gives 2e17 + 1e17 + 99*1e13, plus the
    ''' SecondsBetween value.
    ''' </summary>
    Private Function GetPositionIndex(InboundContact As InboundConversation) As Int64
        Dim PositionIndex As Int64 = 0
        Try
            If InboundContact IsNot Nothing Then
                ' Int64 holds about 9.22e18, so only Priority values up to 92 fit with the other
                ' terms. A larger value overflows, VB throws OverflowException, and the catch
                ' returns the 0 accumulated so far.
                PositionIndex = PositionIndex + InboundContact.Priority * PrioPAR

                If InboundContact.VIPClass IsNot Nothing Then
                    ' The class priority is capped at 99 and then shifted by one, giving 1 to 100
                    ' steps of VipPAR. A missing VIP class takes 99 steps, so it sorts like class
                    ' priority 98 and ahead of 99 or higher.
                    PositionIndex = PositionIndex + (If(InboundContact.VIPClass.Priority > 99, 99, InboundContact.VIPClass.Priority) + 1) * VipPAR
                Else
                    PositionIndex = PositionIndex + 99 * VipPAR
                End If
                If InboundContact.ConversationClass IsNot Nothing Then
                    ' Same cap-and-shift rule as the VIP term, in steps of PCPAR. A missing
                    ' conversation class also takes 99 steps.
                    PositionIndex = PositionIndex + (If(InboundContact.ConversationClass.Priority > 99, 99, InboundContact.ConversationClass.Priority) + 1) * PCPAR
                Else
                    PositionIndex = PositionIndex + 99 * PCPAR
                End If
                ' When all the weighted fields are equal, the value SecondsBetween returns for
                ' StartTime decides the order.
                PositionIndex = PositionIndex + SecondsBetween(#1/1/2010#, InboundContact.StartTime, 9999999999999)
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return PositionIndex
    End Function

    ''' <summary>
    ''' Recomputes the index, then inserts the conversation before the first entry whose index is
    ''' strictly greater, so equal indexes keep arrival order. If the list is empty or nothing is
    ''' greater, the conversation is appended. Example: with existing indexes 5, 8, 8, 12, a new 8
    ''' goes in at list position 3, just ahead of 12. With Reposition the old entry is removed
    ''' first, so the conversation is not listed twice.
    ''' </summary>
    Public Sub PositionInboundContact(ContactToPosition As InboundConversation, Optional Reposition As Boolean = False)
        Try
            If Reposition Then
                InboundConversationAdminTasks.InboundConversations.Remove(ContactToPosition)
            End If
            ContactToPosition.PositionIndex = GetPositionIndex(ContactToPosition)

            Dim bPositionFound As Boolean = False
            Dim index As Integer = 0
            ' index is incremented for Nothing entries as well, so it always matches the slot that
            ' Insert expects in the full list.
            For Each ContactOnPosition As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                If ContactOnPosition IsNot Nothing Then
                    ACDTrace.Info(ContactToPosition.TraceHead,
                                  Environment.NewLine + "MyPositionIndex   " +
                                  ContactToPosition.PositionIndex.ToString("000,000,000,000,000,000,000") +
                                  Environment.NewLine + "YourPositionIndex " +
                                  ContactOnPosition.PositionIndex.ToString("000,000,000,000,000,000,000"))
                    If ContactOnPosition.PositionIndex > ContactToPosition.PositionIndex Then
                        Try
                            ' Inserting changes the list being enumerated. Exit For follows
                            ' immediately so the enumerator is not advanced over the changed list.
                            InboundConversationAdminTasks.InboundConversations.Insert(index, ContactToPosition)
                            bPositionFound = True
                            ACDTrace.Info(ContactToPosition.TraceHead,
                                          " conversation (re)added to InboundConversations, position ", index, ", #(", InboundConversationAdminTasks.InboundConversations.Count, ")")
                        Catch ex As Exception
                            ACDTrace.Error(ex)
                        End Try
                        Exit For
                    End If
                End If
                index += 1
            Next
            ' Reached when no entry has a larger index, including when the list is empty.
            If bPositionFound = False Then
                InboundConversationAdminTasks.InboundConversations.Add(ContactToPosition)
                ACDTrace.Info(ContactToPosition.TraceHead,
                              " Conversation (re)added to InboundConversations, #(", InboundConversationAdminTasks.InboundConversations.Count, ")")
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the conversation with this ID to a given queue position inside its own ACD, ignoring
    ''' PositionIndex. It removes the conversation, recomputes the positions of the rest, and
    ''' inserts it before the same-ACD conversation that now holds that position. If no conversation
    ''' holds it, the conversation is appended. Example: with positions 1, 2 and 3, asking for 2
    ''' puts it ahead of the current 2, which becomes 3 after the final recalculation.
    ''' </summary>
    Public Sub PositionInboundContact(guid As String, position As Integer)
        Try
            Dim vConv As Struct_Conversation = Nothing
            For Each conv As Struct_Conversation In InboundConversationAdminTasks.InboundConversations.Values
                If conv.ID = guid Then
                    vConv = conv
                    Exit For
                End If
            Next
            If vConv IsNot Nothing Then
                InboundConversationAdminTasks.InboundConversations.Remove(vConv)
                ' Recalculated after removal so the Position values of the remaining conversations
                ' close the gap before the target slot is looked up.
                CalculateContactsQueuePositions()
                Dim repositioned As Boolean = False
                Dim index As Integer = 0
                ' Only conversations of the same ACD are considered. Position 0 means the
                ' conversation has no queue slot, so it cannot be the target.
                For Each ContactOnPosition As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values.Where(Function(C) C.ACD IsNot Nothing AndAlso C.ACD Is vConv.ACD)
                    If ContactOnPosition.Position <> 0 Then
                        If ContactOnPosition.Position = position Then
                            repositioned = True
                            ' Insert needs an index into the whole list, not the filtered
                            ' sequence, hence IndexOf over Values.ToList(). Exit For stops the
                            ' filtered enumeration over the list it has just changed.
                            InboundConversationAdminTasks.InboundConversations.Insert(InboundConversationAdminTasks.InboundConversations.Values.ToList().IndexOf(ContactOnPosition), vConv)
                            Exit For
                        End If
                    End If
                    index += 1
                Next
                If repositioned = False Then
                    InboundConversationAdminTasks.InboundConversations.Add(vConv)
                End If
                CalculateContactsQueuePositions()
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts conversations of this skill and channel that are registered, not manually created,
    ''' not DialIn, have an ACD, and are Waiting or Connecting. Returns -1 only when something
    ''' outside the retry loop throws.
    ''' </summary>
    Public Function GetNumberOfWaitingConversations(skillID As Integer, channelType As ChannelType) As Integer
        Try
            Dim NumberOfWaitingConversations As Integer = 0
            Dim GoAhead As Boolean = True

            ' Each pass resets the counter, so an interrupted pass never leaves a partial count
            ' behind.
            Do
                Try
                    GoAhead = True
                    NumberOfWaitingConversations = 0
                    For Each C As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                        If C IsNot Nothing _
                            AndAlso C.IsRegistered() _
                            AndAlso C.ChannelType = channelType _
                            AndAlso C.IsManuallyCreated = False _
                            AndAlso Not C.ConversationType = ConversationType.DialIn Then 'Outbound & HandoverExtern
                            ' An error on one conversation, such as a Nothing Skill, is logged and
                            ' that conversation is skipped without restarting the count.
                            Try
                                If C IsNot Nothing _
                                    AndAlso C.ACD IsNot Nothing _
                                    AndAlso C.Skill.ID = skillID _
                                    AndAlso (C.State = ConversationState.Waiting OrElse C.State = ConversationState.Connecting) Then
                                    NumberOfWaitingConversations = NumberOfWaitingConversations + 1
                                End If
                            Catch ex As Exception : ACDTrace.Error(ex) : End Try
                        End If
                    Next
                Catch ex As Exception
                    ' An exception from the enumeration itself, such as the shared list changing
                    ' while it is read, lands here. The loop then counts again from zero and
                    ' repeats until a pass completes.
                    GoAhead = False
                    ACDTrace.Info("Recalculate conversations in skills.")
                End Try
            Loop Until GoAhead

            ACDTrace.Info("SkillID ", skillID, " ChannelType ", channelType, " has ", NumberOfWaitingConversations, " waiting conversations")
            Return NumberOfWaitingConversations

        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Uses the same filter and retry loop as GetNumberOfWaitingConversations but sums
    ''' QueuedTimeSpan instead. Example: waits of 10 s and 50 s give 60 s. With no match, or if
    ''' anything outside the loop throws, it returns zero.
    ''' </summary>
    Public Function GetTotalWaitTime(skillID As Integer, channelType As ChannelType) As TimeSpan
        Try
            Dim TotalWaitTime As New TimeSpan(0, 0, 0)
            Dim GoAhead As Boolean = True

            Do
                Try
                    GoAhead = True
                    TotalWaitTime = New TimeSpan(0, 0, 0)
                    For Each C As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                        If C IsNot Nothing _
                            AndAlso C.IsRegistered() _
                            AndAlso C.ChannelType = channelType _
                            AndAlso C.IsManuallyCreated = False _
                            AndAlso Not C.ConversationType = ConversationType.DialIn Then 'Outbound & HandoverExtern
                            Try
                                If C IsNot Nothing _
                                    AndAlso C.ACD IsNot Nothing _
                                    AndAlso C.Skill.ID = skillID _
                                    AndAlso (C.State = ConversationState.Waiting OrElse C.State = ConversationState.Connecting) Then
                                    TotalWaitTime += C.QueuedTimeSpan
                                End If
                            Catch ex As Exception
                                ACDTrace.Error(ex)
                            End Try
                        End If

                    Next
                Catch ex As Exception
                    GoAhead = False
                    ACDTrace.Info("Recalculate conversations in skills.")
                End Try
            Loop Until GoAhead

            ACDTrace.Info("SkillID ", skillID, " ChannelType ", channelType, " has total wait time [sec] ", TotalWaitTime.TotalSeconds)

            Return TotalWaitTime

        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return New TimeSpan(0, 0, 0)
    End Function

    ''' <summary>
    ''' Counts and sums in the same pass, so both numbers come from one consistent read of the list.
    ''' Calling the two functions above would read it twice.
    ''' </summary>
    Public Function GetAverageWaitTime(skillID As Integer, channelType As ChannelType) As TimeSpan
        Try
            Dim NumberOfWaitingConversations As Integer = 0
            Dim TotalWaitTime As New TimeSpan(0, 0, 0)
            Dim GoAhead As Boolean = True

            Do
                Try
                    GoAhead = True
                    NumberOfWaitingConversations = 0
                    TotalWaitTime = New TimeSpan(0, 0, 0)
                    For Each C As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                        If C IsNot Nothing _
                            AndAlso C.IsRegistered() _
                            AndAlso C.ChannelType = channelType _
                            AndAlso C.IsManuallyCreated = False _
                            AndAlso Not C.ConversationType = ConversationType.DialIn Then 'Outbound & HandoverExtern
                            Try
                                If C IsNot Nothing _
                                    AndAlso C.ACD IsNot Nothing _
                                    AndAlso C.Skill.ID = skillID _
                                    AndAlso (C.State = ConversationState.Waiting OrElse C.State = ConversationState.Connecting) Then
                                    NumberOfWaitingConversations = NumberOfWaitingConversations + 1
                                    TotalWaitTime += C.QueuedTimeSpan
                                End If
                            Catch ex As Exception
                                ACDTrace.Error(ex)
                            End Try
                        End If

                    Next
                Catch ex As Exception
                    GoAhead = False
                    ACDTrace.Info("Recalculate conversations in skills.")
                End Try
            Loop Until GoAhead

            Dim AverageWaitTime As New TimeSpan(0, 0, 0)
            If NumberOfWaitingConversations > 0 Then
                ' The average is rounded to whole seconds by CInt, which rounds halves to even.
                ' Example: waits of 10, 20 and 35 s give 65/3 = 21.67, so 22 s. A count of zero
                ' gives zero instead of dividing.
                AverageWaitTime = New TimeSpan(0, 0, CInt(TotalWaitTime.TotalSeconds / NumberOfWaitingConversations))
            Else
                AverageWaitTime = New TimeSpan(0, 0, 0)
            End If

            ACDTrace.Info("SkillID ", skillID, " ChannelType ", channelType, " has average wait time [sec] ", AverageWaitTime.TotalSeconds)

            Return AverageWaitTime

        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return New TimeSpan(0, 0, 0)
    End Function

    ''' <summary>
    ''' Walks the distinct priorities of registered conversations in ascending order and returns the
    ''' largest one strictly below CurrentPriority, or 0 if there is none. Example: with priorities
    ''' {1, 3, 7}, a current priority of 5 gives 3, 1 gives 0, and 10 gives 7. If it throws, the
    ''' function ends without Return and yields Int32's default 0.
    ''' </summary>
    Public Function GetNextBestPriority(CurrentPriority As Int32) As Int32
        Try
            Dim PrioList As SortedList(Of Int32, Int32) = GetPrioritiesList()

            Dim prefPriority As Int32 = 0
            For Each sysPriority As Integer In PrioList.Values
                If sysPriority >= CurrentPriority Then
                    Return prefPriority
                Else
                    prefPriority = sysPriority
                End If
            Next
            Return prefPriority
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function


    ''' <summary>
    ''' The sorted list is used as an ordered set, with key and value both the priority. Duplicates
    ''' are skipped through ContainsKey. An empty list or a failed read returns whatever was
    ''' collected so far.
    ''' </summary>
    Public Function GetPrioritiesList() As SortedList(Of Int32, Int32)
        Dim PrioritiesSortedList As New SortedList(Of Int32, Int32)
        Try
            Try
                For Each C As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                    If C IsNot Nothing AndAlso C.IsRegistered() Then
                        If Not PrioritiesSortedList.ContainsKey(C.Priority) Then
                            PrioritiesSortedList.Add(C.Priority, C.Priority)
                        End If
                    End If
                Next
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
            Return PrioritiesSortedList
        Catch ex As Exception
            ServerTrace.Error(ex)
            Return PrioritiesSortedList
        End Try
    End Function

    ''' <summary>
    ''' One distribution pass over the given conversations, all stamped with the run's start time.
    ''' The number of available agents acts as a budget that drops by one per successful dispatch.
    ''' Once it reaches 0, every remaining eligible conversation is marked undeliverable without
    ''' trying an agent.
    ''' </summary>
    Private Sub _DistributeConversations(ConversationsToDistribute As IEnumerable(Of InboundConversation))
        ACDTrace.Verbose("Start Distribution run")
        Dim TraceHead As String = "DISTRUBUTION: "
        Try
            Dim NrConversationsToDistribute As Integer = ConversationsToDistribute.Count
            Dim conversationDistributionStartTime As DateTime = wellevex.ServerTime.Now
            ACDTrace.Info(TraceHead, "Start conversation distribution at ", conversationDistributionStartTime, " (", NrConversationsToDistribute, ")")

            If NrConversationsToDistribute > 0 Then
                ' Agents whose last state change came after the run started are not counted. The
                ' count covers agents available on any channel, not per conversation channel.
                Dim numberOfAgentsAvailable As Integer = AgentAdminTasks.GetLoggedInAgents.Where(Function(a) a.LastStateChangeTime <= conversationDistributionStartTime AndAlso a.IsAvailableForAtLeastOneChannelType()).Count
                For Each IC As InboundConversation In ConversationsToDistribute
                    ACDTrace.Info(TraceHead, "Number of agents available for at least one channel type: ", numberOfAgentsAvailable)
                    If IC IsNot Nothing Then
                        ACDTrace.Info(IC.Info)

                        ' TraceHead is replaced per conversation, so the later trace lines carry
                        ' that conversation and its current Position.
                        TraceHead = String.Format("DISTRUBUTION: {0} ({1}): ", IC.ToString, IC.Position)

                        Try
                            ' Callbacks and dial-ins on an open ACD that have no responsible
                            ' agents yet get their agent list refreshed before the
                            ' responsible-agent check below.
                            If IC.HasACDOpen Then
                                If (IC.ConversationType = ConversationType.CallBack OrElse IC.ConversationType = ConversationType.DialIn) AndAlso
                                        IC.ResponsibleAgents.Count = 0 AndAlso
                                        IC.IsForDistribution = True Then
                                    IC.UpdateAgentList()
                                End If
                            End If
                            ' A callback not yet due, or one an agent already has, is left alone, as its start-time tick leaves it.
                            If IC.IsForDistribution = True AndAlso Not ((IC.ConversationType = ConversationType.CallBack OrElse IC.ConversationType = ConversationType.WebCallBack) AndAlso (IC.Agent IsNot Nothing OrElse IC.CallBackStartTime > conversationDistributionStartTime)) Then
                                ' An agent counts if it is in no activity, or in an activity whose
                                ' type is not skipped in escalation. An agent in an activity with
                                ' no ActivityType does not count.
                                If IC.ResponsibleAgents.Where(Function(AG) AG.Activity = False OrElse (AG.ActivityType IsNot Nothing AndAlso AG.ActivityType.SkipInEscalation = False)).Count > 0 Then
                                    ACDTrace.Verbose("Try Select Agent Distribution")
                                    ' Short-circuits: with a budget of 0,
                                    ' TrySelectAgentAndDispatch is never called and the
                                    ' conversation goes straight to the undeliverable state.
                                    If numberOfAgentsAvailable > 0 AndAlso
                                              TrySelectAgentAndDispatch(IC, conversationDistributionStartTime, TraceHead) Then
                                        ACDTrace.Verbose("Successfully Selected Agent Distribution")
                                        numberOfAgentsAvailable -= 1
                                    Else
                                        ACDTrace.Info(TraceHead, "No agents available.")
                                        InboundHelpers.setUndeliverableConversationState(IC, conversationDistributionStartTime)
                                    End If
                                Else
                                    ACDTrace.Verbose("No Agent Responsible Distribution")
                                    ACDTrace.Info(TraceHead, "No responsible agent available")
                                    Select Case IC.ConversationType
                                        ' With no responsible agent, supervised conversations of
                                        ' these types wait for a supervisor. One already
                                        ' WaitingForAgent stays in that state, stamped with this
                                        ' run's time, and any other goes to DistributionFailure.
                                        ' Types not listed here keep their state.
                                        Case ConversationType.InboundEMail, ConversationType.InboundCall, ConversationType.WebChat, ConversationType.InboundFax, ConversationType.WebCallback, ConversationType.OutboundEMail
                                            If IC.IsSupervised Then
                                                IC.SetState(ConversationState.WaitingSuperwised, conversationDistributionStartTime)
                                            Else
                                                If IC.State = ConversationState.WaitingForAgent Then
                                                    IC.SetState(ConversationState.WaitingForAgent, conversationDistributionStartTime)
                                                Else
                                                    IC.SetState(ConversationState.DistributionFailure, conversationDistributionStartTime)
                                                End If
                                            End If
                                        ' Dial-ins and callbacks go back to Waiting so a later run
                                        ' can try them again.
                                        Case ConversationType.DialIn, ConversationType.CallBack
                                            IC.SetState(ConversationState.Waiting, conversationDistributionStartTime)
                                    End Select
                                End If
                            Else
                                ACDTrace.Verbose("Not For Distribution Distribution")
                                ACDTrace.Info(TraceHead, "Conversation is not for distribution")
                            End If
                        Catch ex As InvalidOperationException
                            ACDTrace.Error(TraceHead, ex)
                            DistributeConversations()
                        Catch ex As Exception
                            ACDTrace.Error(TraceHead, ex)
                        End Try
                    End If
                Next
            End If

            ACDTrace.Info("DISTRUBUTION: ", "Conversation distribution takes ", (wellevex.ServerTime.Now - conversationDistributionStartTime).TotalMilliseconds, " ms")
        Catch ex As Exception
            ACDTrace.Error("DISTRUBUTION: ", ex)
        Finally
            ACDTrace.Verbose("Stop Distribution")
        End Try
    End Sub

    ''' <summary>
    ''' True only when the conversation accepts the agent that GetNextAgent picked. A refused
    ''' dispatch or any exception returns False, and the caller then marks the conversation
    ''' undeliverable.
    ''' </summary>
    Private Function TrySelectAgentAndDispatch(Conversation As InboundConversation, ConversationDistributionStartTime As DateTime, TraceHead As String) As Boolean
        Try
            Dim SelectedAgent As Agent = Conversation.GetNextAgent(ConversationDistributionStartTime)
            ACDTrace.Info(TraceHead, "SelectedAgent: ", SelectedAgent)
            If Conversation.TryDispatchToAgent(SelectedAgent) Then
                ACDTrace.Info(TraceHead, "Dispatch to ", SelectedAgent, " succeeded")
                Return True
            End If
        Catch ex As Exception
            ACDTrace.Error("DISTRUBUTION: ", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A new Thread is a foreground thread by default, so it keeps the process running until its
    ''' loop ends. Each call starts another loop on the same event, and each Set wakes only one of
    ''' them.
    ''' </summary>
    Public Sub StartConversationDistributionThread()
        Try
            Dim DistributeContactsThread As New Threading.Thread(Sub()
                                                                     Try
                                                                         RunConversationDistributionLoop()
                                                                     Catch ex As Exception
                                                                         ACDTrace.Error(ex)
                                                                     End Try
                                                                 End Sub)
            DistributeContactsThread.Name = "Conversation distribution"
            DistributeContactsThread.Start()
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each wake-up runs exactly one distribution pass and then recalculates queue positions.
    ''' ServerStopped is checked only after a pass, which is why StopDistribution must set the event
    ''' to let the thread see it. An exception inside a pass is logged and the loop keeps waiting.
    ''' </summary>
    Private Sub RunConversationDistributionLoop()
        Try
            Dim iLoopCount As Integer = 0
            Do
                Try
                    iLoopCount += 1
                    ACDTrace.Info("Wait distribution loop ", iLoopCount)
                    DistributionLock.WaitOne()
                    ACDTrace.Info("Start distribution loop ", iLoopCount)
                    ' Passes the live list, so the pass sees changes made while it runs. This is
                    ' what the InvalidOperationException handler above deals with.
                    _DistributeConversations(InboundConversationAdminTasks.InboundConversations.Values)
                    CalculateContactsQueuePositions()
                    ' Signalled after every pass, whether or not anything was dispatched.
                    PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                    ACDTrace.Info("Distribution loop STOPPED", iLoopCount)
                Catch ex As Exception
                    ACDTrace.Error(ex)
                End Try
            Loop Until ServerStopped
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does not block and does not run distribution itself. It records the calling method's name
    ''' from StackFrame(1) for tracing and returns before the pass starts.
    ''' </summary>
    Public Sub DistributeConversations()
        Try
            ACDTrace.Info("Distribute conversations, called by: ", New StackFrame(1, True).GetMethod.Name)
            DistributionLock.Set()
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only wakes the loop thread. The thread ends after that pass only if ServerStopped is already
    ''' True, otherwise it goes back to waiting.
    ''' </summary>
    Public Sub StopDistribution()
        Try
            ACDTrace.Info("StopDistribution")
            DistributionLock.Set()
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Every state listed here counts as not waiting and gets no queue position. Any state not
    ''' listed, including a newly added one, counts as waiting: so does a supervised mail waiting
    ''' for a supervisor (WaitingSuperwised), offered to one who logs on.
    ''' </summary>
    Public Function ConversationInWaiting(InboundConversation As InboundConversation) As Boolean
        ' States absent from this list, such as Waiting, Connecting and WaitingForAgent, return
        ' True. WaitingPAR is listed, so it returns False.
        Return InboundConversation.State <> ConversationState.Connected And
                InboundConversation.State <> ConversationState.Presenting And
                InboundConversation.State <> ConversationState.Transfered_to_Mailbox And
                InboundConversation.State <> ConversationState.IVR_Connection_Terminated_by_IVR And
                InboundConversation.State <> ConversationState.IVR_Complete And
                InboundConversation.State <> ConversationState.DelayForIVR And
                InboundConversation.State <> ConversationState.AbandonedByCaller And
                InboundConversation.State <> ConversationState.DistributionFailure And
                InboundConversation.State <> ConversationState.Connection_Terminated_by_Caller And
                InboundConversation.State <> ConversationState.Connection_Terminated_by_Agent And
                InboundConversation.State <> ConversationState.Abandoned_by_Agent And
                InboundConversation.State <> ConversationState.Connection_Terminated_by_Supervisor And
                InboundConversation.State <> ConversationState.SupervisorScrapped And
                InboundConversation.State <> ConversationState.NoAgentResponded And
                InboundConversation.State <> ConversationState.ServerAborted And
                InboundConversation.State <> ConversationState.Failed And
                InboundConversation.State <> ConversationState.Aborted And
                InboundConversation.State <> ConversationState.Terminated And
                InboundConversation.State <> ConversationState.Completed And
                InboundConversation.State <> ConversationState.Unknown And
                InboundConversation.State <> ConversationState.WaitingPAR And
                InboundConversation.State <> ConversationState.Reviewing And
                InboundConversation.State <> ConversationState.Correcting And
                InboundConversation.State <> ConversationState.Park And
                InboundConversation.State <> ConversationState.OnHold
    End Function


    ''' <summary>
    ''' For each ACD, walks its conversations in list order and numbers the waiting, registered ones
    ''' 1, 2, 3 and so on, using a fresh dictionary per ACD. Every other conversation of that ACD
    ''' gets 0. Example: A waiting, B connected, C waiting gives A=1, B=0, C=2. A conversation with
    ''' no ACD matches none of the ACDs, so its Position is left as it was.
    ''' </summary>
    Private Sub CalculateContactsQueuePositions()
        Try
            For Each acd As ACD In ACDAdminTasks.AllACDs.Values
                Dim position As New Dictionary(Of InboundConversation, Integer)
                For Each C As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values.Where(Function(conv) conv.ACD Is acd)
                    If C IsNot Nothing Then
                        Try
                            ' ContactPosition returns the same dictionary it was given, with this
                            ' conversation added or bumped when it qualifies.
                            position = ContactPosition(C, position)

                            If position.ContainsKey(C) Then
                                C.Position = position(C)
                            Else
                                C.Position = 0
                            End If
                        Catch ex As Exception
                            ACDTrace.Error(ex)
                        End Try
                    End If
                Next
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A conversation is numbered only if it is waiting, registered, not unregistered and has an
    ''' ACD. A new entry gets Count + 1, the next free number in this ACD. An entry already present,
    ''' which happens only if the conversation is listed twice, is raised by one instead.
    ''' </summary>
    Private Function ContactPosition(inboundConversation As InboundConversation, position As Dictionary(Of InboundConversation, Integer)) As Dictionary(Of InboundConversation, Integer)
        Try
            If inboundConversation IsNot Nothing Then
                Dim TraceHead As String = "Position calculation: (" + inboundConversation.ConversationID + ") "
                If ConversationInWaiting(inboundConversation) Then
                    If inboundConversation.IsRegistered And Not inboundConversation.isUnregistered Then
                        If inboundConversation.ACD IsNot Nothing Then
                            ACDTrace.Info(TraceHead, "Skill: ", inboundConversation.ACD.Name)
                            If position.ContainsKey(inboundConversation) Then
                                ACDTrace.Info(TraceHead, "Update Position")
                                position(inboundConversation) += 1
                                ACDTrace.Info(TraceHead, "Position updated: ", position(inboundConversation))
                            Else
                                position.Add(inboundConversation, position.Count + 1)
                                ACDTrace.Info(TraceHead, "Position created: ", position(inboundConversation))
                            End If
                            ACDTrace.Info(TraceHead, "Position fixed: ", position(inboundConversation))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try

        Return position
    End Function

    ''' <summary>
    ''' Returns the first conversation in list order that matches, or Nothing when none does or the
    ''' search throws.
    ''' </summary>
    Friend Function FindVirtualConversation(externalParty As String, skill As Struct_Skill, language As Struct_Language) As InboundConversation
        Try
            Dim result As InboundConversation = Nothing
            result = InboundConversationAdminTasks.InboundConversations.Values.Where(Function(c) isVirtualConversation(c, externalParty, skill, language)).FirstOrDefault

            Return result
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Dial-ins match the external party on Sender, callbacks on Recipient, and every other type
    ''' returns False. Skill and language are compared by reference only when both are given. If
    ''' either is Nothing, the party match alone is enough. If anything throws, the function ends
    ''' without Return and yields False.
    ''' </summary>
    Private Function isVirtualConversation(inboundConversation As InboundConversation, externalParty As String, skill As Struct_Skill, language As Struct_Language) As Boolean
        Try
            If inboundConversation.ConversationType = ConversationType.DialIn Then
                If inboundConversation.Sender = externalParty Then
                    If skill IsNot Nothing AndAlso language IsNot Nothing Then
                        Return inboundConversation.Skill Is skill AndAlso inboundConversation.Language Is language
                    Else
                        Return True
                    End If
                End If
            ElseIf inboundConversation.ConversationType = ConversationType.CallBack Then
                If inboundConversation.Recipient = externalParty Then
                    If skill IsNot Nothing AndAlso language IsNot Nothing Then
                        Return inboundConversation.Skill Is skill AndAlso inboundConversation.Language Is language
                    Else
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try

    End Function

End Module
