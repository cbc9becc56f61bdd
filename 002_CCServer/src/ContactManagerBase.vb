' Base for a per-campaign contact cache. It holds a keyed queue of contacts, the campaign, and the
' time of the last refill, and leaves loading, updating, moving and flushing to subclasses.
' GetNumberOfContactsToRefill works out how many contacts a refill should add from the campaign
' state. GetNextContactFromCache hands out one contact at a time, and SendCachedContacts reports
' to admins how many new and redial contacts are waiting.
Imports wellevex
Imports wellevex.Collections
Imports VellaTo
Imports VellaTo.GeneralDefinitions


Public MustInherit Class ContactManagerBase

  Protected _cachedContacts As KeyedList(Of Struct_Contact)
  Private _Campaign As Campaign
  ''' <summary>
  ''' Starting one day in the past means the first refill check takes the forced-refresh branch
  ''' whenever CacheRefreshTimeSpan is under a day.
  ''' </summary>
  Protected _lastCacheRefillTime As DateTime = ServerTime.Now.AddDays(-1.0)
  Protected Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.CampaignTraceFacility, wellevex.Tracing.TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly())) With {
    .Head = "Cache - "
  }

  Public ReadOnly Property CachedContacts As KeyedList(Of Struct_Contact)
    Get
      Return _cachedContacts
    End Get
  End Property

  Public ReadOnly Property Campaign As Campaign
    Get
      Return _Campaign
    End Get
  End Property

  Public Sub ResetCacheFillTime()
    ' Sets the same one-day-back value again, so the next refill check sees the refresh timer as
    ' elapsed under the same condition.
    Me._lastCacheRefillTime = ServerTime.Now.AddDays(-1.0)
  End Sub

  Public Sub New(ByVal campaign As Campaign)
    Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.CampaignTraceFacility, wellevex.Tracing.TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly())) With {.Head = "Cache - "}
    Me._Campaign = campaign
    Me._cachedContacts = New KeyedList(Of Struct_Contact)()
  End Sub

  Public MustOverride Sub UpdateContact(ByVal contact As Struct_Contact)
  Public MustOverride Sub MoveContactToCampaign(ByVal contact As Struct_Contact, ByVal campaignName As String)
  Public MustOverride Sub ResetReachedContacts()
  Public MustOverride Sub Close()

  Public MustOverride Sub FlushCache()
  Public MustOverride Sub ForceCacheFill()

  ''' <summary>
  ''' Checks in order: campaign open, agents present (PredictiveBroadcast exempt), dialer ready, forced
  ''' refresh, then fill level. The result is negative when the cache holds more than CacheSize.
  ''' This method never updates _lastCacheRefillTime.
  ''' </summary>
  Protected Function GetNumberOfContactsToRefill() As Integer
    Trace.Verbose("Cache Size: ", Campaign.CacheSize(), ", Number of contacts in cache: ", _cachedContacts.Count, ", Agent count: ", Campaign.AgentCount)

    If (Not Campaign.Open) Then
      Trace.Verbose("Campaign is not open. Will refill 0 contacts.")
      Return 0
    End If

    If Campaign.AgentCount <= 0 AndAlso Not Campaign.ConversationType = ConversationType.PredictiveBroadcast Then
      Trace.Verbose("Not enough agents available. Will refill 0 contacts.")
      Return 0
    End If

    Dim isDialerConversation As Boolean = Campaign.ConversationType = ConversationType.PredictiveDialer OrElse Campaign.ConversationType = ConversationType.PredictiveBroadcast
    Dim dialerLinesAvailable As Boolean = PowerDialerGeneral.DialerLines IsNot Nothing AndAlso PowerDialerGeneral.DialerLines.Count() > 0

    ' PreviewDialer passes without dialer lines, PredictiveDialer and PredictiveBroadcast need at least one line, and
    ' every other type gets 0.
    If (Not isDialerConversation OrElse Not dialerLinesAvailable) AndAlso Not Campaign.ConversationType = ConversationType.PreviewDialer Then
      Trace.Verbose("Dialer is not ready. Will refill 0 contacts.")
      Return 0
    End If

    ' The free space in the cache, for example CacheSize 100 with 30 cached gives 70.
    Dim cacheCapacity = Campaign.CacheSize() - CachedContacts.Count
    If ServerTime.Now - _lastCacheRefillTime > Campaign.CacheRefreshTimeSpan Then
      Trace.Verbose("Force refresh timer elapsed. Will refill ", cacheCapacity, " contacts")
      Return cacheCapacity
    End If

    If Campaign.ConversationType = ConversationType.PredictiveDialer Or Campaign.ConversationType = ConversationType.PreviewDialer Then
      ' With 3 agents the threshold is 30: 30 cached contacts trigger a refill, 31 do not.
      If Not CachedContacts.Count > (Campaign.AgentCount * 10) Then
        Trace.Verbose("Ratio of contacts in cache to available agents is too low. Will refill ", cacheCapacity, " contacts")
        Return cacheCapacity
      End If
    ElseIf Campaign.ConversationType = ConversationType.PredictiveBroadcast Then
      ' The threshold is a quarter of the cache: with CacheSize 100, a refill happens at 25 or
      ' fewer.
      If CachedContacts.Count <= Campaign.CacheSize() * 0.25 Then
        Trace.Verbose("Ratio of contacts in cache to campaign cache size is too low. Will refill ", cacheCapacity, " contacts")
        Return cacheCapacity
      End If
    End If

    Trace.Verbose("Cache has enough contacts for the moment. Will refill 0 contacts.")
    Return 0
  End Function

  Public Function GetNextContactFromCache() As Struct_Contact
    Dim funcReturn As Struct_Contact = Nothing

    ' If the queue is empty, funcReturn stays Nothing, and callers get Nothing.
    _cachedContacts.TryDequeue(funcReturn)

    Trace.Info("Cache -> ", "GetNextContactFromCache returned ", funcReturn)
    Trace.Info("Cache -> ", "Contact count after selection: ", _cachedContacts.Count)
    Return funcReturn
  End Function

  Public Sub SendCachedContacts()
    Dim CachedMSG As New VellaTo.CampaignMessaging.MSG_Campaign_CachedData
    CachedMSG.SkillID = Campaign.ID
    ' Each count makes its own pass over the cached values, split by the IsRedialer flag.
    CachedMSG.CachedNew = _cachedContacts.Values.Where(Function(C) C.IsRedialer = False).Count
    CachedMSG.CachedRedialers = _cachedContacts.Values.Where(Function(C) C.IsRedialer = True).Count
   SendMessagesToAll.Admin_SendAll(CachedMSG)
  End Sub

End Class
