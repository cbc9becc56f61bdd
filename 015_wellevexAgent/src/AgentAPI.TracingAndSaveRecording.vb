' Extends the agent client with timer callbacks for the maximum wrap-up time and for being
' unavailable for phone calls, local skill and language changes pushed to the server, and setup of
' trace names, levels and heads. Recordings flow from SaveRecording to a background task that
' reads the wave file, works out its length, decides whether it is stored as a file, and hands a
' save message to the ticket service. The permitted-skill, permitted-language and permitted-agent
' lists all come from the agent's effective skill and language dictionaries. Finalize stops the
' timers and detaches the connection handlers.
Imports System.Collections.Generic
Imports System.Data.SqlTypes
Imports System.Threading
Imports System.Timers
Imports System.Linq
Imports System.Threading.Tasks
Imports wellevex.Client
Imports VellaTo.AlarmSystem
Imports VellaTo.AgentMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.TicketService
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Messaging
Imports wellevex.Tickets.Messages
Imports wellevex.Tickets.Messages.GeneralDefinitions
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.SoftphoneMessaging
Imports VellaTo.SwyxWareRelated
Imports wellevex.Messaging.Misc
Imports wellevex.Email.Messages.GeneralDefinitions

Partial Public Class AgentAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Passes the current server time as both arguments to SetDynamicWrapupUntil before raising the
    ''' event, so the agent state is updated before subscribers react.
    ''' </summary>
    Private Sub MaxWrapupTimeTimer_Elapsed() Handles MaxWrapupTimeTimer.Elapsed
        Try
            Agent.SetDynamicWrapupUntil(ServerTime.Now, ServerTime.Now)
            RaiseEvent my_AgentMaxWrapupTimeElapsed(Me, New AgentMaxWrapupTimeElapsedEventArgs)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A zero or negative interval returns at once without stopping the timer, so an earlier
    ''' countdown keeps running.
    ''' </summary>
    Private Sub StartUnavailableForPhoneCallTimer(interval As Integer)
        Try
            If interval <= 0 Then Exit Sub
            Trace.Info("Start UnavailableForPhoneCallTimer ", interval)
            ' With AutoReset False the timer fires once. Stopping it before setting Interval makes
            ' a repeat call restart the full countdown instead of adding a second one.
            UnavailableForPhoneCallTimer.AutoReset = False
            UnavailableForPhoneCallTimer.Stop()
            UnavailableForPhoneCallTimer.Interval = interval
            UnavailableForPhoneCallTimer.Start()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UnavailableForPhoneCallTimer_Elapsed() Handles UnavailableForPhoneCallTimer.Elapsed
        Try
            Trace.Info("UnavailableForPhoneCallTimer elapsed")
            ' Raised on the timer's thread, so handlers must not assume the caller's thread.
            RaiseEvent my_AgentUnavailableForPhoneCallTimeElapsed(Me, New AgentUnavailableForPhoneCallTimeElapsedEventArgs)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ChangeSkills(newSkillQualificationEntries As Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Try
            ' Unchanged sets send no message. Otherwise the local copy is replaced first and then
            ' the server is told, so both hold the same dictionary.
            If Not Struct_SkillQualificationEntry.SkillSetsEqual(Agent.EffectiveSkills, newSkillQualificationEntries) Then
                Agent.EffectiveSkills = newSkillQualificationEntries

                SendMessage(New MSG_Agent_EffectiveSkills With {.Skills = newSkillQualificationEntries})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ChangeLanguages(newLanguageQualificationEntries As Dictionary(Of Integer, Struct_LanguageQualificationEntry))
        Try
            ' Same pattern as ChangeSkills: no message for an equal language set, and the local
            ' value is updated before it is sent.
            If Not Struct_LanguageQualificationEntry.LanguageSetsEqual(Agent.EffectiveLanguages, newLanguageQualificationEntries) Then
                Agent.EffectiveLanguages = newLanguageQualificationEntries

                SendMessage(New MSG_Agent_EffectiveLanguages With {.Languages = newLanguageQualificationEntries})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitTraceFacilities()
        Try
            ' The default and agent facilities share the "CL-Agent:" prefix, so their lines look
            ' the same in the output.
            TraceFacilities.DefaultTraceFacility.Name = "CL-Agent:"
            TraceFacilities.ScriptTraceFacility.Name = "CL-AgScript:"
            TraceFacilities.LineTraceFacility.Name = "CL-AgLine:"
            TraceFacilities.AgentTraceFacility.Name = "CL-Agent:"
            TraceFacilities.AgentMessagingTraceFacility.Name = "MSG-CL-Agent:"
            TraceFacilities.AlarmTraceFacility.Name = "CL-AgAlarm:"
            TraceFacilities.ReportingTraceFacility.Name = "CL-AgReport:"
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Update_TraceLevels(Optional settings As MSG_Agent_TraceSettings = Nothing)
        Try
            ' A missing argument reads the stored settings only while no current settings exist.
            ' Once CurrentSettings is set, calling with no argument does nothing.
            If settings Is Nothing Then
                If CurrentSettings Is Nothing Then
                    settings = TraceSettingsHandler.Read()
                Else
                    Exit Sub
                End If
            End If

            ' The comparison is by reference, so an equal but separate settings object is still
            ' applied and saved again.
            If Not CurrentSettings Is settings Then
                ' load values into trace switches
                If Not settings.TraceSettings Is Nothing Then
                    ' The default switch and the agent switch both take the Agent key, and the
                    ' softphone switch below reuses the Line key.
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Agent))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.AgentTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Agent))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.DataTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Data))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.LineTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Line))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.ScriptTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Script))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.AgentMessagingTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Messaging))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.SoftPhoneTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Line))
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, settings.TraceSettings(Agent_TraceKeys.Reporting))

                    ' The host comparison ignores case. The writer is closed before the host
                    ' changes and connected only afterwards, so it is never connected to a
                    ' half-set host.
                    If LogWriter.Host.ToLower <> settings.Sysloghost.ToLower Then
                        LogWriter.Close()
                        LogWriter.Host = settings.Sysloghost
                        LogWriter.Connect()
                    End If

                Else
                    ' With no per-key levels in the settings, every switch is set to Verbose and
                    ' logging goes to localhost.
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.AgentTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.DataTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.LineTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.ScriptTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.AgentMessagingTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.SoftPhoneTraceSwitch, Diagnostics.TraceLevel.Verbose)
                    VellaTo.Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, Diagnostics.TraceLevel.Verbose)

                    If LogWriter.Host.ToLower <> "localhost".ToLower Then
                        LogWriter.Close()
                        LogWriter.Host = "localhost"
                        LogWriter.Connect()
                    End If
                End If
                ' Each branch saves the settings it has just applied, including settings read from
                ' the handler on first use.
                TraceSettingsHandler.Save(settings)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub Update_TraceHeads()
        Try
            ' The base heads are updated first. Every sub-collection then gets the same "Name
            ' (ID)" head, for example "Agent1 (7)" for name Agent1 and ID 7.
            MyBase.Update_TraceHeads()
            Dim heads As String = Trace.CreateString(Name, " (", ID, ")")
            Agent.Lines.UpdateTraceHead(heads)
            ' Only the phone manager is checked for Nothing before use.
            If Not PhoneManager Is Nothing Then PhoneManager.UpdateTraceHead(heads)
            Reports.UpdateTraceHead(heads)
            Agents.UpdateTraceHead(heads)
            Conversations.UpdateTraceHead(heads)
            Skills.UpdateTraceHead(heads)
            SkillQualifications.UpdateTraceHead(heads)
            Languages.UpdateTraceHead(heads)
            LanguageQualifications.UpdateTraceHead(heads)
            ACDs.UpdateTraceHead(heads)
            Campaigns.UpdateTraceHead(heads)
            Alarms.UpdateTraceHead(heads)
            AgentServerConnection.UpdateTraceHeads(heads)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub SaveRecording(conversation As Struct_Conversation, fileName As String, forceStoreInFile As Boolean)
        Trace.Info("SaveRecording, Conversation ", conversation, ", FileName ", fileName, ", ForceStoreInFile ", forceStoreInFile)
        ' Runs as fire-and-forget: the caller returns at once and is never told of failure.
        ' SaveRecordingAsync catches and traces its own errors.
        Task.Factory.StartNew(Function() SaveRecordingAsync(conversation, fileName, forceStoreInFile))
    End Sub

    ''' <summary>
    ''' Reads the wave file the phone manager recorded into (RecordingPath\fileName) and sends it.
    ''' The recorded length comes from the byte rate in the RIFF/WAVE header (bytes 28 to 31) and
    ''' the data after the 44-byte header.
    ''' </summary>
    Private Async Function SaveRecordingAsync(conversation As Struct_Conversation, fileName As String, forceStoreInFile As Boolean) As Task
        Try
            Dim data As Byte()
            ' FileShare.ReadWrite allows the file to be opened while another writer still holds
            ' it. The last argument turns on asynchronous I/O.
            Using stream As New IO.FileStream(IO.Path.Combine(PhoneManager.RecordingPath, fileName), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 4096, True)
                ' The buffer is sized from the length at open time. CInt fails for files above
                ' Int32.MaxValue bytes, and the Catch below then traces that failure.
                data = New Byte(CInt(stream.Length) - 1) {}
                Dim read As Integer = 0
                Do While read < data.Length
                    Dim count As Integer = Await stream.ReadAsync(data, read, data.Length - read)
                    ' A zero count means end of file. The loop stops even if fewer bytes than the
                    ' buffer size arrived, and the unread tail stays zero.
                    If count = 0 Then Exit Do
                    read += count
                Loop
            End Using
            Dim recordedLength As TimeSpan = TimeSpan.Zero
            ' If the file is 44 bytes or shorter, or the header's byte rate is not positive, the
            ' length stays zero. For example, 320044 bytes at a rate of 32000 gives 320000 / 32000
            ' = 10 seconds.
            If data.Length > 44 AndAlso BitConverter.ToInt32(data, 28) > 0 Then
                recordedLength = TimeSpan.FromSeconds((data.Length - 44) / BitConverter.ToInt32(data, 28))
            End If
            SendSaveRecordingMessage(conversation, fileName, recordedLength, data, forceStoreInFile)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    Private Sub SendSaveRecordingMessage(conversation As Struct_Conversation, fileName As String, recordedLength As TimeSpan, AudioFileData() As Byte, forceStoreInFile As Boolean)
        ' The decision is made before the message is built, so the message and the trace line
        ' carry the same value.
        Dim storeInFile = ShouldStoreRecordingInFile(conversation, fileName, forceStoreInFile)

        Trace.Info("Send Conversation_SaveRecording message. Conversation ", conversation, " FileName ", fileName,
                " Length ", recordedLength, " Bytes ", " StoreInFile ", storeInFile)

        Dim msg As New MSG_Conversation_SaveRecording
        With msg
            .Conversation = conversation
            .AudioVideoFile = AudioFileData
            .AgentID = Agent.ID
            .RecordedLength = recordedLength
            .StoreInFile = storeInFile
            ' The storage location comes from the server settings, not from the phone manager's
            ' local recording path that the file was read from.
            .RecordingPath = ServerSettings.RecordingFileLocation
            .FileName = fileName
            .FileExtension = "Wav"
        End With

        SendSaveRecordingMessageToTicketService(msg)
    End Sub

    Private Function ShouldStoreRecordingInFile(Conversation As Struct_Conversation, fileName As String, forceStoreInFile As Boolean) As Boolean
        Trace.Verbose("RecordingPath: ", ServerSettings.RecordingFileLocation, ", FileName: ", fileName, " ForceStroeInFile: ", forceStoreInFile)

        ' An empty or missing file name gives False even when storing is forced.
        If String.IsNullOrEmpty(fileName) Then
            Return False
        End If

        ' ACD conversations are checked before campaigns. The ACD flag wins, and otherwise the
        ' force flag decides, so a forced save of an ACD conversation whose ACD flag is off still
        ' returns True.
        If Conversation.IsAcdConversation Then
            If Conversation.ACD.StoreRecordingInFile Then
                Return True
            End If
            Return forceStoreInFile
        End If

        If Conversation.IsCampaignConversation Then
            If Conversation.Campaign.StoreRecordingInFile Then
                Return True
            End If

            Return forceStoreInFile
        End If

        ' A conversation that is neither ACD nor campaign never stores to a file, whatever
        ' forceStoreInFile says.
        Return False
    End Function

    Private Sub SendSaveRecordingMessageToTicketService(message As MSG_Conversation_SaveRecording)
        Trace.Info("Send message: ", message, " To Ticket service")

        Dim Sender As SingleMessageSender
        ' The message goes to the connection's server address on the ticket service port.
        ' Constructing the sender is the whole send step here, and the reference is not kept after
        ' this method.
        Sender = New SingleMessageSender(ClientServerConnection.ServerIP, TicketServicePort,
                                         "MSG-CL-Ag-Tickets: ", Trace.Switch, Trace.Head,
                                         message, MessageDispatcher,
                                         Sub(msg)
                                             ' This callback only traces what the sender hands
                                             ' back.
                                             Trace.Verbose(msg.ToString())
                                         End Sub)
    End Sub

    ''' <summary>Wait for softphone to store recordings</summary>
    Private Async Function WaitSoftPhoneToStoreRecordingsAsync(startTime As Date) As Task
        ' Ten seconds, measured in server time from startTime, not from the first check.
        Dim timeout As New TimeSpan(0, 0, 10)

        Do
            ' Any file in the recording directory ends the wait, not only the expected recording.
            Dim length = My.Computer.FileSystem.GetDirectoryInfo(PhoneManager.RecordingPath).GetFiles.Count
            If length > 0 Then Exit Do

            Trace.Verbose("Wait softphone to store recording..")
            Await Task.Delay(1000)
        Loop Until ServerTime.Now - startTime > timeout
    End Function

    Public Overrides Function GetPermittedSkills() As List(Of Struct_Skill)
        Try
            Dim permittedSkills As New List(Of Struct_Skill)
            For Each skillQualificationEntry In Agent.EffectiveSkills.Values
                ' Int32.MaxValue is passed to HasAnyQualification. Each matching entry is looked
                ' up in Skills by its ID as a string.
                If skillQualificationEntry.HasAnyQualification(Int32.MaxValue) Then
                    permittedSkills.Add(Me.Skills.TryGetValue(skillQualificationEntry.SkillID.ToString))
                End If
            Next
            Return permittedSkills
        Catch ex As Exception
            Trace.Error(ex)
            ' On an error, callers get Nothing rather than an empty list, so they must check for
            ' it.
            Return Nothing
        End Try
    End Function

    Public Overrides Function GetPermittedLanguages() As List(Of Struct_Language)
        Try
            Dim permittedLanguages As New List(Of Struct_Language)
            For Each languageQualificationEntry In Agent.EffectiveLanguages.Values
                ' Only a qualification greater than zero makes a language permitted. On an error
                ' the function returns Nothing.
                If languageQualificationEntry.Qualification > 0 Then
                    permittedLanguages.Add(Me.Languages.TryGetValue(languageQualificationEntry.LanguageID.ToString))
                End If
            Next
            Return permittedLanguages
        Catch ex As Exception
            Trace.Error(ex)
            Return Nothing
        End Try
    End Function

    Public Overrides Function GetPermittedAgents() As List(Of Struct_Agent)
        Try
            Dim permittedAgents As New List(Of Struct_Agent)
            ' Each candidate is tested separately through AgentPermittedToSelect. A candidate
            ' whose test throws is left out, and the scan continues.
            For Each candidate As Struct_Agent In Agents
                If AgentPermittedToSelect(candidate) Then
                    permittedAgents.Add(candidate)
                End If
            Next
            Return permittedAgents
        Catch ex As Exception
            Trace.Error(ex)
            Return Nothing
        End Try
    End Function

    Private Function AgentPermittedToSelect(otherAgent As Struct_Agent) As Boolean
        Try
            ' Any skill with any knowledge that the other agent also holds gives True.
            ' No such skill, or an exception, gives False.
            For Each skillQualificationEntry In Me.Agent.EffectiveSkills.Values
                ' The own entry must hold some knowledge, and the other agent must hold some
                ' qualification for the same skill ID.
                If skillQualificationEntry.Qualification.HasAnyKnowledge(Int32.MaxValue) AndAlso otherAgent.HasAnySkillQualification(skillQualificationEntry.SkillID) Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Protected Overrides Sub Finalize()
        Try
            ' Either timer may be Nothing when finalization runs, so each is checked before Stop.
            If Not MaxWrapupTimeTimer Is Nothing Then MaxWrapupTimeTimer.Stop()
            If Not PreviewTimer Is Nothing Then PreviewTimer.Stop()
            Trace.Info("Finalize - MaxWrapUpTimer and PreviewTimer stopped.")
            RemoveHandler ClientServerConnection.ConnectedEvent, AddressOf ClientServerConnection_ConnectedEvent
            RemoveHandler ClientServerConnection.DisconnectedEvent, AddressOf ClientServerConnection_DisconnectedEvent
        Catch
        End Try
        MyBase.Finalize()
    End Sub
End Class
