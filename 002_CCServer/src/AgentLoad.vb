' Computes, once at construction, a load score for one agent against a set of ACDs or campaigns, a
' language and a conversation type, using the realtime figures in
' GlobalElements.RealtimeAgentStatistics. Each constructor stores its inputs and then runs
' CalculateACDLoadValues or CalculateCampaignLoadValues. These call CalculateLoad for each
' strategy flag, CalculateActivityLoad for each item, an idle-only fallback when nothing matched,
' and finally CalculateLanguageLoad. All of these share _loadValues, _activityLoad and AllWeights
' as running sums, which SkillLoad later combines and divides by the summed weights. Nothing is
' recomputed afterwards, so an instance reflects the statistics at the moment it was built.
Imports wellevex.DataFlow.C1Router
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums

Public Class AgentLoad
   ''' <summary>
   ''' Maps a language ID to the agent's qualification in that language; it is filled by
   ''' CalculateLanguageLoad and read by LanguageLoad and LanguageQualification.
   ''' </summary>
   Private ReadOnly _languageLoad As New Dictionary(Of Integer, Struct_Load)
   ''' <summary>
   ''' Running sum of the wrapup and activity terms from CalculateActivityLoad; SkillLoad starts
   ''' from this value.
   ''' </summary>
   Private _activityLoad As Double = 0


   Public ReadOnly Agent As Agent
   ''' <summary>
   ''' Running load sums per conversation type. Every write uses the conversationType field, so at
   ''' most that one key is ever present.
   ''' </summary>
   Private ReadOnly _loadValues As New Dictionary(Of VellaTo.ConversationType, Double)
   ''' <summary>
   ''' Set only by the ACD constructors, which leave campaigns as Nothing; the campaign constructors
   ''' do the reverse.
   ''' </summary>
   Private ReadOnly acds As IEnumerable(Of VellaTo.GeneralDefinitions.Struct_ACD)
   Private ReadOnly campaigns As IEnumerable(Of VellaTo.GeneralDefinitions.Struct_Campaign)
   Private ReadOnly language As VellaTo.GeneralDefinitions.Struct_Language
   Private ReadOnly conversationType As VellaTo.ConversationType
   ' Wird anstelle von 1 verwendet, um einen Prozentsatz zu berechnen.
   Private AllWeights As Double = 0

   ''' <summary>
   ''' Wraps the single ACD in a list and runs the same calculation as the list overload. All fields
   ''' must be assigned before CalculateACDLoadValues, because it reads every one of them.
   ''' </summary>
   Sub New(agent As Agent, acd As VellaTo.GeneralDefinitions.Struct_ACD, language As VellaTo.GeneralDefinitions.Struct_Language, conversationType As VellaTo.ConversationType)
       Me.Agent = agent
       Me.language = language
       acds = New List(Of VellaTo.GeneralDefinitions.Struct_ACD) From {acd}
       Me.conversationType = conversationType
       CalculateACDLoadValues()
   End Sub

   Sub New(agent As Agent, acds As IEnumerable(Of VellaTo.GeneralDefinitions.Struct_ACD), language As VellaTo.GeneralDefinitions.Struct_Language, conversationType As VellaTo.ConversationType)
       Me.Agent = agent
       Me.language = language
       Me.acds = acds
       Me.conversationType = conversationType
       CalculateACDLoadValues()
   End Sub


   ''' <summary>
   ''' Campaign counterpart of the ACD constructors; the fields are set before
   ''' CalculateCampaignLoadValues runs.
   ''' </summary>
   Sub New(agent As Agent, campaign As VellaTo.GeneralDefinitions.Struct_Campaign, language As VellaTo.GeneralDefinitions.Struct_Language, conversationType As VellaTo.ConversationType)
       Me.Agent = agent
       Me.language = language
       Me.conversationType = conversationType
       campaigns = New List(Of VellaTo.GeneralDefinitions.Struct_Campaign) From {campaign}
       CalculateCampaignLoadValues()
   End Sub

   Sub New(agent As Agent, campaigns As IEnumerable(Of VellaTo.GeneralDefinitions.Struct_Campaign), language As VellaTo.GeneralDefinitions.Struct_Language, conversationType As VellaTo.ConversationType)
       Me.Agent = agent
       Me.language = language
       Me.conversationType = conversationType
       Me.campaigns = campaigns
       CalculateCampaignLoadValues()
   End Sub

   ''' <summary>
   ''' Adds the matching _loadValues entry to _activityLoad and divides by AllWeights when that is
   ''' positive; count is only ever 0 or 1 because dictionary keys are unique. Example with no
   ''' activity terms: weights 2, 3 and 1 give AllWeights 6, and terms 0.2, 1.5 and 0.25 sum to
   ''' 1.95, so the result is 1.95 / 1 / 6 = 0.325. If no entry matches, the activity sum is
   ''' returned without normalization; on an exception the error is traced and 0 is returned.
   ''' </summary>
   Public Function SkillLoad(conversationType As VellaTo.ConversationType) As Double
       Try
           Dim load As Double = _activityLoad
           Dim count As Integer = 0
           If _loadValues.Count > 0 Then
               For Each KeyValuePair In _loadValues
                   If KeyValuePair.Key = conversationType Then
                       load += KeyValuePair.Value
                       count += 1
                   End If
               Next
               If count = 0 Then Return load
               If AllWeights > 0 Then Return load / count / AllWeights
               Return load / count
           End If
           Return load

       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try

       Return 0
   End Function

   ''' <summary>
   ''' Returns the recorded qualification for the constructor's language, as a Double, or 0 if
   ''' CalculateLanguageLoad recorded none.
   ''' </summary>
   Public ReadOnly Property LanguageLoad As Double
       Get
           If _languageLoad IsNot Nothing AndAlso _languageLoad.ContainsKey(language.ID) Then
               Return _languageLoad.Item(language.ID).Load
           Else
               Return 0
           End If
       End Get
   End Property
   ''' <summary>
   ''' Uses the same lookup as LanguageLoad but returns the integer level, defaulting to 1 when
   ''' nothing was recorded.
   ''' </summary>
   Public ReadOnly Property LanguageQualification As Integer
       Get
           If _languageLoad IsNot Nothing AndAlso _languageLoad.ContainsKey(language.ID) Then
               Return _languageLoad.Item(language.ID).Level
           Else
               Return 1
           End If
       End Get
   End Property

   ''' <summary>
   ''' The strategy bits are tested independently. For example, a composition of Inbound and EMail
   ''' calls CalculateLoad twice, once with InboundCallStrategy and once with EMail_Strategy, and
   ''' both calls add into the same _loadValues entry. An exception inside the loop skips the
   ''' remaining ACDs and also CalculateLanguageLoad.
   ''' </summary>
   Private Sub CalculateACDLoadValues()
       Try
           Dim foundStrategy As Boolean = False
           For Each acd In acds
               If acd.StrategyComposition.ContainsKey(conversationType) Then
                   If (acd.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Inbound) = VellaTo.GeneralEnums.StrategyType.Inbound Then
                       foundStrategy = True
                       CalculateLoad(acd.Skill, acd.InboundCallStrategy, conversationType)
                   End If

                   If (acd.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Outbound) = VellaTo.GeneralEnums.StrategyType.Outbound Then
                       foundStrategy = True
                       CalculateLoad(acd.Skill, acd.OutboundCallStrategy, conversationType)
                   End If

                   If (acd.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Fax) = VellaTo.GeneralEnums.StrategyType.Fax Then
                       foundStrategy = True
                       CalculateLoad(acd.Skill, acd.Fax_Strategy, conversationType)
                   End If

                   If (acd.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.EMail) = VellaTo.GeneralEnums.StrategyType.EMail Then
                       foundStrategy = True
                       CalculateLoad(acd.Skill, acd.EMail_Strategy, conversationType)
                   End If

                   If (acd.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.WebChat) = VellaTo.GeneralEnums.StrategyType.WebChat Then
                       foundStrategy = True
                       CalculateLoad(acd.Skill, acd.WebChat_Strategy, conversationType)
                   End If

                   ' Guarantees an entry for this type even when none of the five bits was set, so
                   ' SkillLoad divides by AllWeights instead of returning the bare activity sum.
                   If Not _loadValues.ContainsKey(conversationType) Then _loadValues.Add(conversationType, 0)
               End If

               ' The ElseIf chain adds activity terms at most once per ACD, however many bits are
               ' set. With several ACDs, the terms and their weights are added once for each
               ' qualifying ACD.
               If acd.AgentActivityStrategyComposition <> VellaTo.GeneralEnums.StrategyType.NotUsed Then
                   If (acd.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Inbound) = VellaTo.GeneralEnums.StrategyType.Inbound Then
                       foundStrategy = True
                       CalculateActivityLoad(acd)
                   ElseIf (acd.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Outbound) = VellaTo.GeneralEnums.StrategyType.Outbound Then
                       foundStrategy = True
                       CalculateActivityLoad(acd)
                   ElseIf (acd.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Fax) = VellaTo.GeneralEnums.StrategyType.Fax Then
                       foundStrategy = True
                       CalculateActivityLoad(acd)
                   ElseIf (acd.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.EMail) = VellaTo.GeneralEnums.StrategyType.EMail Then
                       foundStrategy = True
                       CalculateActivityLoad(acd)
                   ElseIf (acd.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.WebChat) = VellaTo.GeneralEnums.StrategyType.WebChat Then
                       foundStrategy = True
                       CalculateActivityLoad(acd)
                   End If
               End If
           Next

           ' Fallback when no ACD contributed: the agent is scored on idle time alone, with weight
           ' 1. AllWeights is still zero on this path, so SkillLoad returns the raw idle value.
           If Not foundStrategy Then calculateLongestIdelLoad(New VellaTo.Struct_StrategyComposition With {.LongestIdleTime = 1, .TotalHandlingTime = 0, .TotalNumberHandled = 0}, conversationType)

           CalculateLanguageLoad()
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub

   ''' <summary>
   ''' Differs from the ACD version in two ways: it skips compositions equal to NotUsed, and it
   ''' creates no zero entry. So a campaign that matches only through its activity composition
   ''' leaves SkillLoad returning the unnormalized activity sum.
   ''' </summary>
   Private Sub CalculateCampaignLoadValues()
       Try
           Dim foundStrategy As Boolean = False
           For Each campaign In campaigns
               If campaign.StrategyComposition.ContainsKey(conversationType) Then
                   If campaign.StrategyComposition(conversationType) <> VellaTo.GeneralEnums.StrategyType.NotUsed Then
                       If (campaign.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Inbound) = VellaTo.GeneralEnums.StrategyType.Inbound Then
                           foundStrategy = True
                           CalculateLoad(campaign.Skill, campaign.InboundCallStrategy, conversationType)
                       End If
                       If (campaign.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Outbound) = VellaTo.GeneralEnums.StrategyType.Outbound Then
                           foundStrategy = True
                           CalculateLoad(campaign.Skill, campaign.OutboundCallStrategy, conversationType)
                       End If
                       If (campaign.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.Fax) = VellaTo.GeneralEnums.StrategyType.Fax Then
                           foundStrategy = True
                           CalculateLoad(campaign.Skill, campaign.FaxStrategy, conversationType)
                       End If
                       If (campaign.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.EMail) = VellaTo.GeneralEnums.StrategyType.EMail Then
                           foundStrategy = True
                           CalculateLoad(campaign.Skill, campaign.EMailStrategy, conversationType)
                       End If
                       If (campaign.StrategyComposition(conversationType) And VellaTo.GeneralEnums.StrategyType.WebChat) = VellaTo.GeneralEnums.StrategyType.WebChat Then
                           foundStrategy = True
                           CalculateLoad(campaign.Skill, campaign.WebChatStrategy, conversationType)
                       End If
                   End If
               End If
               If campaign.AgentActivityStrategyComposition <> VellaTo.GeneralEnums.StrategyType.NotUsed Then
                   If (campaign.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Inbound) = VellaTo.GeneralEnums.StrategyType.Inbound Then
                       foundStrategy = True
                       CalculateActivityLoad(campaign)
                   ElseIf (campaign.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Outbound) = VellaTo.GeneralEnums.StrategyType.Outbound Then
                       foundStrategy = True
                       CalculateActivityLoad(campaign)
                   ElseIf (campaign.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.Fax) = VellaTo.GeneralEnums.StrategyType.Fax Then
                       foundStrategy = True
                       CalculateActivityLoad(campaign)
                   ElseIf (campaign.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.EMail) = VellaTo.GeneralEnums.StrategyType.EMail Then
                       foundStrategy = True
                       CalculateActivityLoad(campaign)
                   ElseIf (campaign.AgentActivityStrategyComposition And VellaTo.GeneralEnums.StrategyType.WebChat) = VellaTo.GeneralEnums.StrategyType.WebChat Then
                       foundStrategy = True
                       CalculateActivityLoad(campaign)
                   End If
               End If

           Next

           If Not foundStrategy Then calculateLongestIdelLoad(New VellaTo.Struct_StrategyComposition With {.LongestIdleTime = 1, .TotalHandlingTime = 0, .TotalNumberHandled = 0}, conversationType)

           CalculateLanguageLoad()
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub

   ''' <summary>
   ''' Records the agent's qualification in the configured language as both level and load, keyed by
   ''' the entry's LanguageID; an existing key is kept as it is. If the lookup throws, the error is
   ''' traced and the properties return 0 and 1.
   ''' </summary>
   Private Sub CalculateLanguageLoad()
       Try
           If Agent IsNot Nothing Then
               Dim languageEntry = Agent.EffectiveLanguages(language.ID)
               If Me._languageLoad.ContainsKey(languageEntry.LanguageID) = False Then
                   Dim load As New Struct_Load
                   load.Level = languageEntry.Qualification
                   load.Load = languageEntry.Qualification
                   Me._languageLoad.Add(languageEntry.LanguageID, load)
               End If
           End If
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub

   ''' <summary>
   ''' Returns 1 for an unregistered agent whose strategy has RegisterAgentsAsLast set. Otherwise it
   ''' returns LongestIdleTime divided by the seconds since the agent's last terminated
   ''' conversation, so 20 s idle at weight 1 gives 0.05. Unlike CalculateLoad, the value is not
   ''' capped, no weight is added, and exceptions propagate to the caller's handler.
   ''' </summary>
   Private Sub calculateLongestIdelLoad(Strategy As VellaTo.Struct_StrategyComposition, conversationType As VellaTo.ConversationType)
       If Agent IsNot Nothing Then
           Dim load As Double = 0
           Dim value As Double = 0

           If Me.Agent.IsRegistered = False AndAlso Strategy.RegisterAgentsAsLast Then
               load = 1
           Else
               value = 1 / (wellevex.ServerTime.Now - GlobalElements.RealtimeAgentStatistics.LastTerminatedConversation(Me.conversationType, Me.Agent, Me.acds, {Me.language})).TotalSeconds
               load += Strategy.LongestIdleTime * value
           End If

           If _loadValues.ContainsKey(Me.conversationType) Then
               _loadValues(Me.conversationType) += load
           Else
               _loadValues.Add(Me.conversationType, load)
           End If
       End If
   End Sub

   ''' <summary>
   ''' Adds three weighted shares. Each weight also goes into AllWeights, so that SkillLoad can turn
   ''' the sum into a fraction; an unregistered agent with RegisterAgentsAsLast set gets a flat 1
   ''' and adds no weights.
   ''' </summary>
   Private Sub CalculateLoad(Skill As VellaTo.GeneralDefinitions.Struct_Skill, Strategy As VellaTo.Struct_StrategyComposition, conversationType As VellaTo.ConversationType)
       Try
           If Agent IsNot Nothing Then
               Dim load As Double = 0
               Dim value As Double = 0

               If Me.Agent.IsRegistered = False AndAlso Strategy.RegisterAgentsAsLast Then
                   load = 1
               Else
                   With GlobalElements.RealtimeAgentStatistics
                       ' Count share: the agent's connected conversations over the skill's
                       ' presented plus connected ones. Example: 40 presented and 10 connected,
                       ' with 5 connected for the agent and weight 2, gives 2 * 5 / 50 = 0.2.
                       value = .Presented(Skill, conversationType) + .Connected(Skill, CType(conversationType, Integer)) ' value = number of am questions during this shift

                       If value > 0 Then
                           Dim connected As Integer = .Connected(Agent, conversationType)

                           load += Strategy.TotalNumberHandled * connected / value
                       End If

                       ' The weight is counted even when the skill had no conversations and the
                       ' share was skipped, which lowers the normalized result.
                       AllWeights += Strategy.TotalNumberHandled

                       ' Duration share: the agent's connected time on the skill over the skill's
                       ' connected plus presented time.
                       value = (.ConnectedDuration(Skill, conversationType) + .PresentedDuration(Skill, conversationType)).TotalSeconds
                       If value > 0 Then
                           load += Strategy.TotalHandlingTime * (.ConnectedDuration(Agent, Skill, conversationType).TotalSeconds / value)
                       End If
                       AllWeights += Strategy.TotalHandlingTime

                       ' Idle term: the inverse of the seconds since the last terminated
                       ' conversation, capped at 1, so 4 s gives 0.25 and anything under 1 s gives
                       ' 1. A non-positive value skips both the term and its weight.
                       value = 1 / (wellevex.ServerTime.Now - .LastTerminatedConversation(Me.conversationType, Me.Agent, Skill, Me.language)).TotalSeconds
                       If value > 1 Then value = 1
                       If value > 0 Then
                           load += Strategy.LongestIdleTime * value
                           AllWeights += Strategy.LongestIdleTime
                       End If
                   End With
               End If

               ' Writes under the configured conversation type, so contributions from several
               ' strategies and ACDs add up in one entry.
               If _loadValues.ContainsKey(Me.conversationType) Then
                   _loadValues(Me.conversationType) += load
               Else
                   _loadValues.Add(Me.conversationType, load)
               End If
           End If
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub

   ''' <summary>
   ''' Uses the agent's overall time split, not per skill: each weight is multiplied by the share of
   ''' total time not spent in that state. Example: activity 60 s, wrapup 30 s, presented 10 s and
   ''' connected 100 s give a total of 200 s. Wrapup weight 1 then adds 170 / 200 = 0.85 and
   ''' activity weight 2 adds 2 * 140 / 200 = 1.4; both weights count even when the total is zero.
   ''' </summary>
   Private Sub CalculateActivityLoad(ACD As VellaTo.GeneralDefinitions.Struct_ACD)
       Try
           If Agent IsNot Nothing Then
               Dim totalduration As TimeSpan
               With GlobalElements.RealtimeAgentStatistics
                   totalduration = .ActivityDuration(Agent) + .WrapupDuration(Agent) + .PresentedDuration(Agent) + .ConnectedDuration((Agent))
                   If totalduration > TimeSpan.Zero Then
                       _activityLoad += ACD.TotalWrapupTimeWeight * (totalduration - .WrapupDuration(Agent)).TotalSeconds / totalduration.TotalSeconds
                       _activityLoad += ACD.TotalActivityTimeWeight * (totalduration - .ActivityDuration(Agent)).TotalSeconds / totalduration.TotalSeconds
                   End If
                   AllWeights += ACD.TotalWrapupTimeWeight
                   AllWeights += ACD.TotalActivityTimeWeight
               End With
           End If
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub

   Private Sub CalculateActivityLoad(Campaign As VellaTo.GeneralDefinitions.Struct_Campaign)
       Try
           If Agent IsNot Nothing Then
               Dim totalduration As TimeSpan
               With GlobalElements.RealtimeAgentStatistics
                   totalduration = .ActivityDuration(Agent) + .WrapupDuration(Agent) + .PresentedDuration(Agent) + .ConnectedDuration((Agent))
                   If totalduration > TimeSpan.Zero Then
                       _activityLoad += Campaign.TotalWrapupTimeWeight * (totalduration - .WrapupDuration(Agent)).TotalSeconds / totalduration.TotalSeconds
                       _activityLoad += Campaign.TotalActivityTimeWeight * (totalduration - .ActivityDuration(Agent)).TotalSeconds / totalduration.TotalSeconds
                   End If
                   AllWeights += Campaign.TotalWrapupTimeWeight
                   AllWeights += Campaign.TotalActivityTimeWeight
               End With
           End If
       Catch ex As Exception
           GlobalElements.ServerTrace.Error(ex)
       End Try
   End Sub
   ''' <summary>
   ''' Level and Load both receive the same qualification value in CalculateLanguageLoad.
   ''' </summary>
   Private Class Struct_Load
       Public Level As Integer
       Public Load As Double
   End Class
End Class
