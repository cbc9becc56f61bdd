' Connects a named wallboard client to its server, keeps the server's agents, conversations,
' skills, languages, ACDs, campaigns and alarms in keyed collections, and turns incoming messages
' into events for the display. The constructor names the trace facilities and starts a background
' load of trace levels. It then builds the collections and a WallboardServerConnection bound to
' this instance, so it must finish before any handler or ApplyFilter runs. Request_Register sends
' the name and version; a Register reply with the same name sets the server time offset and
' IsRegistered, while Unregister clears it and chooses between the Unregister event and the
' disconnected path. Configuration messages are accepted only when this client's name is in the PC
' list, and trace settings from the server or the local store set five trace switches and the
' syslog host, then are saved back.
Option Explicit On
Imports wellevex
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Client
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports VellaTo.WallboardMessaging
Imports wellevex.Tracing
Imports VellaTo.GeneralMessaging

Public Class WBAPI
    Inherits ClientAPI

  ''' <summary>
  ''' Shared log writer whose syslog host UpdateTraceLevels swaps on a background task by closing
  ''' it, setting Host and connecting again.
  ''' </summary>
  Private ReadOnly _logWriter As LogWriter = logWriter.GetLogWriter

#Region "Members"
    ''' <summary>
    ''' Starts as an empty structure and is replaced whole only by a Configuration message whose PC
    ''' list names this client.
    ''' </summary>
    Public Property Configuration As New Struct_WallboardConfiguration
    ''' <summary>
    ''' The configuration handler never leaves this Nothing: a message without displays resets it to
    ''' an empty list.
    ''' </summary>
    Public Property DisplayConfigurations As New List(Of Struct_WallboardDisplayConfiguration)
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised only after a matching Configuration message, and only when both realtime statistics
    ''' objects already exist.
    ''' </summary>
    Public Event ConfigurationChangedEvent As EventHandler
    Public Event RealtimeStatisticsReceived As EventHandler
    ''' <summary>
    ''' Raised for RegistrationTimeOut and PartitionNotFound unregistrations; other reasons take the
    ''' disconnected path instead.
    ''' </summary>
    Public Event Unregister As EventHandler(Of wellevex.UnregisterReason)
    Public Event StatisticsConfigurationChanged As EventHandler(Of StatisticsConfigurationChangedEventArgs)
#End Region

#Region "Constructors"
    Public Sub New(name As String)
      MyBase.New()

      Try
        MyBase.Name = name

        ' These names are set before the Trace object is created from the wallboard facility.
        TraceFacilities.WallboardTraceFacility.Name = "CL-Wallboard:"
        TraceFacilities.DefaultTraceFacility.Name = "CL-Wallboard:"
        TraceFacilities.StatisticsTraceFacility.Name = "CL-WBStatistics:"
        TraceFacilities.DataTraceFacility.Name = "CL-WBData:"
        TraceFacilities.AlarmTraceFacility.Name = "CL-WBAlarm:"

        ' Trace levels load on a thread pool task so the constructor does not wait for the store,
        ' registry or log writer; any exception there is discarded.
        Task.Factory.StartNew(Sub()
                                Try
                                  UpdateTraceLevels()
                                Catch ex As Exception

                                End Try
                              End Sub)

        Trace = New Trace(TraceFacilities.WallboardTraceFacility, TraceSwitches.WallboardTraceSwitch, Version)

        ' The message mapping is registered before the connection below is created, so it is in
        ' place before any message can be read.
        Serializer.MessageSerializer.Initalize(CombinedMessages.CombinedMessageMapping)

        ' ApplyFilter and AddHandlerForAllCollectionEvents work on these collections, so both need
        ' this constructor to have completed.
        Agents = New KeyedCollection(Of DisplayAgent)("Agents")
        Conversations = New KeyedCollection(Of Struct_Conversation)("Conversations")
        Skills = New KeyedCollection(Of Struct_Skill)("Skills")
        SkillQualifications = New KeyedCollection(Of Struct_SkillQualification)("SkillQualifications")
        Languages = New KeyedCollection(Of Struct_Language)("Languages")
        LanguageQualifications = New KeyedCollection(Of Struct_LanguageQualification)("LanguageQualifications")
        ACDs = New KeyedCollection(Of DisplayACD)("ACDs")
        Campaigns = New KeyedCollection(Of DisplayCampaign)("Campaigns")
        Alarms = New KeyedCollection(Of Struct_Alarm)("Alarms")

        ' The connection receives this instance, and its connected and disconnected events are
        ' wired right after it is created.
        ClientServerConnection = New WallboardServerConnection(Me)

        AddHandler ClientServerConnection.ConnectedEvent, AddressOf ClientServerConnection_ConnectedEvent
        AddHandler ClientServerConnection.DisconnectedEvent, AddressOf ClientServerConnection_DisconnectedEvent
      Catch ex As Exception
        ' A failure during construction is only traced and does not reach the caller, so members
        ' after the failing step may stay unset.
        Trace.Error(ex)
      End Try
    End Sub

    ''' <summary>
    ''' Holds the persisted trace settings; UpdateTraceLevels reads it when called without settings
    ''' and saves to it after each update it applies.
    ''' </summary>
    Private ReadOnly TraceSettingsStore As New TraceSettingsStore(Of WallboardMessaging.MSG_Wallboard_TraceSettings)
    ''' <summary>
    ''' ReadOnly and not assigned in this class, so it stays Nothing; UpdateTraceLevels compares
    ''' against it by reference.
    ''' </summary>
    Private ReadOnly CurrentSettings As MSG_Wallboard_TraceSettings

#End Region

#Region "Methods"
    ''' <summary>
    ''' Writes the filtered subset of the seven data collections and the timestamps into
    ''' filteredData, then asks each realtime statistics object to apply the same filter.
    ''' </summary>
    Public Overloads Sub ApplyFilter(filter As VellaTo.GeneralDefinitions.MCCFilter, filteredData As FilteredWallboardData)
      Try
        'Apply filter
        Dim sw As New Stopwatch
        sw.Start()
        ' Eight tasks, one per target, run in parallel and WaitAll blocks until all finish; each
        ' catches and traces its own exception, so one failing collection neither stops the others
        ' nor makes WaitAll throw.
        Task.WaitAll(Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of DisplayAgent).ApplyFilter(Agents, filter, filteredData.Agents)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of Struct_Conversation).ApplyFilter(Conversations, filter, filteredData.Conversations)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of Struct_Skill).ApplyFilter(Skills, filter, filteredData.Skills)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of Struct_Language).ApplyFilter(Languages, filter, filteredData.Languages)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of DisplayCampaign).ApplyFilter(Campaigns, filter, filteredData.Campaigns)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of DisplayACD).ApplyFilter(ACDs, filter, filteredData.ACDs)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               KeyedCollection(Of Struct_Alarm).ApplyFilter(Alarms, filter, filteredData.Alarms)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub),
                     Task.Factory.StartNew(Sub()
                                             Try
                                               TimeStamps.ApplyFilter(filter, filteredData.TimeStamps)
                                             Catch ex As Exception
                                               Trace.Error(ex)
                                             End Try
                                           End Sub))
        sw.Stop()
        ' Ticks are 100 ns, so dividing by 10000 gives milliseconds: 35,000 ticks trace as 3.5 ms.
        Trace.Verbose("Wallboard data filtered in ", sw.Elapsed.Ticks / 10000, " ms")
        ' Reset clears the elapsed time so the statistics measurement below starts from zero.
        sw.Reset()

        sw.Start()
        Try
          ' The ?. operator skips statistics not yet received; both calls share one Try, so an
          ' exception from the conversation statistics also skips the agent statistics.
          RealtimeConversationStatistics?.ApplyFilter(filter)
          RealtimeAgentStatistics?.ApplyFilter(filter)
        Catch ex As Exception
          Trace.Error(ex)
        End Try
        sw.Stop()
        Trace.Verbose("Wallboard statistics filtered in ", sw.Elapsed.Ticks / 10000, " ms")
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End Sub

#Region "Handle Messages"
    Public Overloads Sub HandleMessage(message As wallboardmessaging.MSG_Wallboard_Register)
      ' Register replies are matched by exact, case-sensitive name; a reply for another name
      ' changes nothing.
      If message.Name = Name Then
        ' The offset is local UTC now minus the server's time: local 10:00:05 against server
        ' 10:00:00 gives a TimeDiff of +5 seconds.
        ServerTime.TimeDiff = Now.ToUniversalTime - message.ServerTime
        IsRegistered = True
        ServerIP = ClientServerConnection.ServerIP

        Update_TraceHeads()
      End If
    End Sub

    Public Overloads Sub HandleMessage(message As MSG_RealtimeStatistics)
      ' The base handler runs before either event is raised; StatisticsConfigurationChanged fires
      ' only when the message carries a configuration, RealtimeStatisticsReceived for every
      ' message.
      MyBase.HandleMessage(message)

      If message.StatisticsConfiguration IsNot Nothing Then RaiseEvent StatisticsConfigurationChanged(Me, New StatisticsConfigurationChangedEventArgs With {.Configuration = message.StatisticsConfiguration})
      RaiseEvent RealtimeStatisticsReceived(Me, EventArgs.Empty)
    End Sub

    Public Overloads Sub HandleMessage(message As MSG_ServerTime)
      ' Recomputes the same offset as the Register handler, so each server time message keeps it
      ' current.
      ServerTime.TimeDiff = Now.ToUniversalTime - message.Time
    End Sub

    Public Overloads Sub HandleMessage(message As WallboardMessaging.MSG_Wallboard_Configuration)
      ' A message with no configuration or no PC list is ignored.
      If Not message.Configuration Is Nothing AndAlso Not message.Configuration.PCs Is Nothing Then
        ' The PC list and the name are both upper-cased, so the match ignores case but needs a
        ' whole entry; entries are not trimmed, so in "WB1, WB2" the second entry is " WB2" and
        ' does not match "WB2".
        Dim pcdata() As String = message.Configuration.PCs.ToUpper.Split(","c)

        If pcdata.Contains(Name.ToUpper) Then
          Configuration = message.Configuration

          If Not message.Displays Is Nothing Then
            DisplayConfigurations = message.Displays
          Else
            DisplayConfigurations = New List(Of Struct_WallboardDisplayConfiguration)
          End If

          'apparantly the Realtimeconv/agstats are not always raised in time, so client faces null reference exception
          'so let's fire this event when needed
          If RealtimeAgentStatistics IsNot Nothing AndAlso RealtimeConversationStatistics IsNot Nothing Then
            ' If either statistics object is still Nothing, the configuration is stored without
            ' this event, and this class raises it nowhere else.
            RaiseEvent ConfigurationChangedEvent(Me, EventArgs.Empty)
          End If
        End If
      End If
    End Sub

    Public Overloads Sub HandleMessage(message As wallboardmessaging.MSG_Wallboard_Unregister)
      Trace.Info("Unregister received with reason ", message.Reason)

      ' Registration is cleared for every reason before the reason decides the next step.
      IsRegistered = False

      'APIENG-1332 If the clientserver doesn't respond to register we try to reconnect and register.
      'This will stop the client err message
      If message.Reason = wellevex.UnregisterReason.RegistrationTimeOut Then
        ' ConnectAllowed is switched off before the Unregister event is raised, so subscribers
        ' already see it off.
        ClientServerConnection.ConnectAllowed = False
        RaiseUnregisterEvent(message.Reason)
        'APIENG-1319 If we aren't connected to a ClientServer still, we  reconnect to try to find one
      ElseIf message.Reason = wellevex.UnregisterReason.PartitionNotFound Then
        ' Same two steps as the timeout branch.
        ClientServerConnection.ConnectAllowed = False
        RaiseUnregisterEvent(message.Reason)
      Else
        ' Any other reason leaves ConnectAllowed unchanged and passes the reason to the
        ' disconnected path.
        RaiseDisconnectedEvent(message.Reason)
      End If

    End Sub

    Public Overloads Sub HandleMessage(message As MSG_Wallboard_TraceSettings)
      ' Applied on a thread pool task so the message handler returns at once; errors are traced.
      Task.Factory.StartNew(Sub()
                              Try
                                UpdateTraceLevels(message)

                              Catch ex As Exception
                                Trace.Error(ex)
                              End Try
                            End Sub)
    End Sub

    ''' <summary>
    ''' Exceptions thrown by Unregister subscribers are traced here instead of propagating into the
    ''' message handler.
    ''' </summary>
    Protected Sub RaiseUnregisterEvent(reason As wellevex.UnregisterReason)
      Try
        RaiseEvent Unregister(Me, reason)
      Catch ex As Exception
        Trace.Error(ex)
      End Try

    End Sub
#End Region

    Public Overrides Sub Request_Register()
      Try
        Trace.Info("Request register")

        ' The Register reply handler compares against the name sent here.
        Dim message As New MSG_Wallboard_Register With {.Name = Name, .Version = Version}

        SendMessage(message)
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End Sub

    Public Sub Request_ServerTime()
      SendMessage(New MSG_Request_Server_Time)
    End Sub

    ''' <summary>
    ''' Attaches the one handler to all nine collections, including the two qualification
    ''' collections that ApplyFilter does not filter; call it only after construction has created
    ''' them.
    ''' </summary>
    Public Sub AddHandlerForAllCollectionEvents(handler As EventHandler)
      Agents.AddHandlerForAllEvents(handler)
      Conversations.AddHandlerForAllEvents(handler)
      Skills.AddHandlerForAllEvents(handler)
      SkillQualifications.AddHandlerForAllEvents(handler)
      Languages.AddHandlerForAllEvents(handler)
      LanguageQualifications.AddHandlerForAllEvents(handler)
      ACDs.AddHandlerForAllEvents(handler)
      Campaigns.AddHandlerForAllEvents(handler)
      Alarms.AddHandlerForAllEvents(handler)
    End Sub

    Public Sub UpdateTraceLevels(Optional settings As MSG_Wallboard_TraceSettings = Nothing)
      Try
        ' Without settings, the stored settings are read only while CurrentSettings is Nothing;
        ' otherwise the call does nothing.
        If settings Is Nothing Then
          If CurrentSettings Is Nothing Then
            settings = TraceSettingsStore.Read
          Else
            Return
          End If
        End If

        ' Reference check: the same instance as CurrentSettings is not applied again, and with
        ' CurrentSettings Nothing this also returns when the store read yields Nothing.
        If CurrentSettings Is settings Then Return

        ' Settings with a TraceSettings table use its levels and syslog host; without one, logging
        ' falls back to localhost and Verbose on all five switches.
        If settings.TraceSettings IsNot Nothing Then
          Task.Factory.StartNew(Sub()
                                  Try
                                    ' The host comparison ignores case, so the writer is closed
                                    ' and reconnected only when the host name really differs;
                                    ' failures are discarded.
                                    If _logWriter.Host.ToLower <> settings.Sysloghost.ToLower() Then
                                      _logWriter.Close()
                                      _logWriter.Host = settings.Sysloghost
                                      _logWriter.Connect()
                                    End If
                                  Catch

                                  End Try
                                End Sub)
          ' Wallboard drives both the default and wallboard switches; Statistics, Data and Messaging
          ' each drive one switch.
          Registry.UpdateTraceLevel(Tracing.TraceSwitches.DefaultTraceSwitch, settings.TraceSettings.Item(Tracing.Wallboard_TraceKeys.Wallboard))
          Registry.UpdateTraceLevel(TraceSwitches.WallboardTraceSwitch, settings.TraceSettings.Item(Tracing.Wallboard_TraceKeys.Wallboard))
          Registry.UpdateTraceLevel(TraceSwitches.StatisticsTraceSwitch, settings.TraceSettings.Item(Tracing.Wallboard_TraceKeys.Statistics))
          Registry.UpdateTraceLevel(TraceSwitches.DataTraceSwitch, settings.TraceSettings.Item(Tracing.Wallboard_TraceKeys.Data))
          Registry.UpdateTraceLevel(TraceSwitches.WallboardMessagingTraceSwitch, settings.TraceSettings.Item(Tracing.Wallboard_TraceKeys.Messaging))
        Else
          Task.Factory.StartNew(Sub()
                                  Try
                                    ' Same reconnect rule as above, with localhost as the target
                                    ' host.
                                    If _logWriter.Host.ToLower <> "localhost".ToLower Then
                                      _logWriter.Close()
                                      _logWriter.Host = "localhost"
                                      _logWriter.Connect()
                                    End If
                                  Catch ex As Exception
                                  End Try
                                End Sub)
          Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, Diagnostics.TraceLevel.Verbose)
          Registry.UpdateTraceLevel(TraceSwitches.WallboardTraceSwitch, Diagnostics.TraceLevel.Verbose)
          Registry.UpdateTraceLevel(TraceSwitches.StatisticsTraceSwitch, Diagnostics.TraceLevel.Verbose)
          Registry.UpdateTraceLevel(TraceSwitches.DataTraceSwitch, Diagnostics.TraceLevel.Verbose)
          Registry.UpdateTraceLevel(TraceSwitches.WallboardMessagingTraceSwitch, Diagnostics.TraceLevel.Verbose)
        End If

        ' The applied settings, including ones without a trace table, are saved on a background
        ' task so a later call without settings can read them.
        Task.Factory.StartNew(Sub()
                                Try
                                  TraceSettingsStore.Save(settings)
                                Catch ex As Exception
                                  Trace.Error(ex)
                                End Try
                              End Sub)
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End Sub

    Public Overrides Function GetPermittedSkills() As List(Of VellaTo.GeneralDefinitions.Struct_Skill)
      ' Returns Nothing rather than an empty list, so callers must check for Nothing.
      Return Nothing
    End Function

    Public Overrides Function GetPermittedLanguages() As List(Of VellaTo.GeneralDefinitions.Struct_Language)
      ' Same Nothing result as GetPermittedSkills.
      Return Nothing
    End Function

    Public Overrides Function GetPermittedAgents() As List(Of VellaTo.GeneralDefinitions.Struct_Agent)
      Return Nothing
    End Function
#End Region

  ''' <summary>
  ''' Runs none of the setup in the other constructor: Name, Trace, the collections and the server
  ''' connection stay unset, yet the message handlers and ApplyFilter depend on them.
  ''' </summary>
  Public Sub New()
  End Sub
End Class
