' Represents one alarm on a performance indicator and carries it through its life: constructing it
' raises it at once, Update changes its severity, CloseManually marks it closed by hand, and Close
' ends it. Each of these steps runs under one per-instance lock. It stamps the matching time and
' state, publishes a register, update or close message to all clients through SendMessagesToAll,
' and records the alarm in the AlarmTracking table. Raise and Update also send an SNMP trap and an
' e-mail when the severity mapping and the severity allow it, and Raise also writes to the event
' log. The shared ActiveAlarms collection holds the alarm from Raise until Close, and Update,
' CloseManually and Close never let an exception reach their caller.
Option Explicit On

Imports VellaTo
Imports VellaTo.AlarmSystem
Imports VellaTo.AlarmMessaging
Imports System.Linq
Imports wellevex.EMail

Public Class Alarm
    Inherits AlarmSystem.Struct_Alarm

    ''' <summary>
    ''' Tracer used by every method here for info lines and for caught exceptions; UpdateTraceHead
    ''' sets its Head from this alarm's identity.
    ''' </summary>
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' Per-instance lock that serializes Raise, Update, CloseManually and Close on this alarm. Raise
    ''' holds it while it puts the alarm into ActiveAlarms and sends messages, traps and mail, so
    ''' another thread cannot change the alarm until Raise is done.
    ''' </summary>
    Private ReadOnly ChangeStateLock As Object = New Object

    ''' <summary>
    ''' Raises the alarm immediately. The fields are assigned first because UpdateTraceHead and
    ''' Raise read them. SourceID and SourceName are not set here, so the trace head, the trap text
    ''' and the database row use whatever the base type holds for them.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal PerformanceIndicatorType As AlarmSystem.PerformanceIndicatorType, ByVal PerformanceIndicatorID As Integer, ByVal Severity As AlarmSystem.Severity)
        Me.Name = Name
        Me.Type = PerformanceIndicatorType
        Me.PerformanceIndicatorID = PerformanceIndicatorID
        ' Must run before Raise so that the Raise trace line already carries this alarm's name and
        ' indicator.
        UpdateTraceHead()
        Raise(Severity)
    End Sub

    ''' <summary>
    ''' Same as the first constructor, but it also records the originating source. The source
    ''' appears in the trace head, in the trap text for non-general indicators and in the
    ''' OriginatorName and OriginatorID columns.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal PerformanceIndicatorType As AlarmSystem.PerformanceIndicatorType, ByVal PerformanceIndicatorID As Integer, ByVal Severity As AlarmSystem.Severity, ByVal SourceID As String, ByVal SourceName As String)
        Me.Name = Name
        Me.Type = PerformanceIndicatorType
        Me.PerformanceIndicatorID = PerformanceIndicatorID
        Me.SourceID = SourceID
        Me.SourceName = SourceName
        UpdateTraceHead()
        Raise(Severity)
    End Sub

    ''' <summary>
    ''' Builds the trace prefix from ID, indicator ID, Name, Type and SourceName, followed by the
    ''' server state. If building it throws, the error is traced and the head falls back to the
    ''' plain text Alarm.
    ''' </summary>
    Private Sub UpdateTraceHead()
        Try
            Trace.Head = wellevex.Tracing.Trace.CreateString("Alarm ", ID, " (", PerformanceIndicatorID, ")", Name, " ", Type, " ", SourceName, ": ") & _
                ServerDataAdminTasks.ServerStateTraceHead()
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "Alarm"
        End Try
    End Sub
    ''' <summary>
    ''' Sets the alarm to Raised with the given severity and the current server time and registers
    ''' it in ActiveAlarms under its ID. It then announces it to clients, by SNMP, by mail, in the
    ''' database and in the event log, in that order. State is set before any message is built, so
    ''' every channel sees the new severity and RaiseTime.
    ''' </summary>
    Private Sub Raise(ByVal Severity As AlarmSystem.Severity)
        Try
            SyncLock ChangeStateLock
            Me.Severity = Severity
            Me.RaiseTime = wellevex.ServerTime.Now
            Me.State = AlarmState.Raised
            Trace.Info("Raise ", Severity, ", ", RaiseTime)
            ' The result of TryAdd is not checked. When ActiveAlarms already has an entry under
            ' this ID, that entry stays, and the register message and the other notifications are
            ' still sent.
            AlarmAdminTasks.ActiveAlarms.TryAdd(ID, Me)
            Dim NewAlarm As New AlarmMessaging.MSG_Alarm_Register
            NewAlarm.Alarm = Me
            ' An exception from SendAll skips every later step of this Raise, because only the
            ' outer Try catches it; the helpers called after it catch their own errors.
            SendMessagesToAll.SendAll(NewAlarm)
            SendSNMPTrap(Severity)
            SendEMail(Severity)
            ' Inserts the first AlarmTracking row for this alarm; ChangeTime and CloseTime are
            ' left out unless they are already set.
            WriteToDatabase()
            ' Called without IsAlarmUpdate, so the entry text ends in RAISED.
            WriteToEventLog(Severity)
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the severity of a live alarm. It stamps ChangeTime, sets the state to Changed and
    ''' notifies clients, SNMP, mail and the database; the event log is not written on this path.
    ''' </summary>
    Public Overloads Sub Update(ByVal Severity As AlarmSystem.Severity)
        Try
            SyncLock ChangeStateLock
                ' Nothing happens when the severity is unchanged or the alarm is Closed.
                ' ClosedManually is not part of this check, so a manually closed alarm that
                ' receives a new severity goes back to Changed and is announced again.
                If Me.Severity = Severity OrElse Me.State = AlarmState.Closed Then Exit Sub
                Me.Severity = Severity
                Me.State = AlarmState.Changed
                Me.ChangeTime = wellevex.ServerTime.Now
                Trace.Info("Update ", Severity, ", ", ChangeTime)
                Dim AlarmUpdate As New AlarmMessaging.MSG_Alarm_Update
                AlarmUpdate.Alarm = Me
                SendMessagesToAll.SendAll(AlarmUpdate)
                SendSNMPTrap(Severity)
                ' IsUpdate makes the default subject use ChangeTime and sets the %TYPE%
                ' placeholder to UPDATE.
                SendEMail(Severity, True)
                ' The builder is created with SQLType.Insert again, so each severity change is
                ' recorded as a further AlarmTracking row with the same GUID, now carrying
                ' ChangeTime.
                WriteToDatabase()
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the alarm as closed by an operator: only the state and ChangeTime change, an update
    ''' message goes to clients and a row is written. Severity stays and no trap or mail is sent.
    ''' The alarm remains in ActiveAlarms, and a later Close still runs because Close stops only on
    ''' Closed.
    ''' </summary>
    Public Overloads Sub CloseManually()
        Try
            SyncLock ChangeStateLock
                If Me.State = AlarmState.Closed OrElse Me.State = AlarmState.ClosedManually Then Exit Sub
                Trace.Info("Close manually")
                Me.State = AlarmState.ClosedManually
                Me.ChangeTime = wellevex.ServerTime.Now
                ' Clients receive an update message, not a close message, so they see the
                ' ClosedManually state on the alarm they already hold.
                Dim ManuallyClose As New AlarmMessaging.MSG_Alarm_Update
                ManuallyClose.Alarm = Me
                SendMessagesToAll.SendAll(ManuallyClose)
                WriteToDatabase()
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the alarm. It stamps CloseTime, sets Closed, clears Severity and removes the alarm from
    ''' ActiveAlarms. It then sends a close message that carries only the ID and writes CloseTime to
    ''' the stored rows. A second call does nothing.
    ''' </summary>
    Public Overloads Sub Close()
        Try
            SyncLock ChangeStateLock
                If Me.State = AlarmState.Closed Then Exit Sub
                Me.CloseTime = wellevex.ServerTime.Now
                Me.State = AlarmState.Closed
                ' Once the alarm is closed, a later Update stops at its Closed check, so the
                ' cleared severity is never compared or resent through Update.
                Me.Severity = Nothing
                Trace.Info("Close ", CloseTime)
                Dim OutAlarm As Alarm = Nothing
                ' The removed value lands in OutAlarm and is not used; when no entry exists, the
                ' call simply carries on.
                AlarmAdminTasks.ActiveAlarms.TryRemove(ID, OutAlarm)
                Dim NewClose As New AlarmMessaging.MSG_Alarm_Close
                NewClose.ID = ID
                SendMessagesToAll.SendAll(NewClose)
                ' This is an update, not an insert: the CloseTime set above is written to the
                ' AlarmTracking rows whose GUID matches this ID.
                UpdateInDatabase()
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an insert into AlarmTracking from the current fields. Nothing is written while
    ''' RaiseTime still holds the default value. Times that are unset are left out of the column
    ''' list, while a Severity of Nothing writes null level and name columns.
    ''' </summary>
    Private Sub WriteToDatabase()
        Try
            Dim SQL As New SQLBuilder("AlarmTracking", SQLBuilder.SQLType.Insert)
            With SQL
                ' In VB, comparing a Date with Nothing tests against the default Date value, so
                ' this is false until Raise has stamped the time.
                If RaiseTime <> Nothing Then
                    .Add("GUID", Me.ID)
                    .Add("RaiseTime", RaiseTime)
                    If ChangeTime <> Nothing Then .Add("ChangeTime", ChangeTime)
                    If CloseTime <> Nothing Then .Add("CloseTime", CloseTime)
                    .Add("Name", Me.Name)
                    If Not Me.Severity Is Nothing Then
                        .Add("SeverityLevel", Me.Severity.Severity)
                        .Add("SeverityName", Me.Severity.Name)
                    Else
                        .Add("SeverityLevel", Nothing)
                        .Add("SeverityName", Nothing)
                    End If
                    ' The type is stored by its enum name, for example ACD, not by its numeric
                    ' value.
                    .Add("OriginatorType", Me.Type.ToString)
                    .Add("OriginatorName", Me.SourceName)
                    .Add("OriginatorID", Me.SourceID)

                    .Run()
                End If
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes only CloseTime, filtered by GUID. It relies on Close having set CloseTime first,
    ''' because otherwise the update would carry no column.
    ''' </summary>
    Private Sub UpdateInDatabase()
        Try
            Dim SQL As New SQLBuilder("AlarmTracking", SQLBuilder.SQLType.Update)
            With SQL
                If RaiseTime <> Nothing Then
                    If CloseTime <> Nothing Then .Add("CloseTime", CloseTime)
                    .AddWhere("GUID", Me.ID, SQLBuilder.SQLLogic.SQL_AND)
                    .Run()
                End If
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches to the trap sender for this alarm's indicator type, and a type not listed sends
    ''' nothing. Each sender reads Me.Severity, which Raise and Update set before calling here.
    ''' </summary>
    Private Sub SendSNMPTrap(ByVal Severity As AlarmSystem.Severity)
        Try
            Select Case Me.Type
                Case PerformanceIndicatorType.General
                    SendTrapForGeneralIndicators()
                Case PerformanceIndicatorType.ACD
                    SendTrapForACDIndicators()
                Case PerformanceIndicatorType.Agent
                    SendTrapForAgentIndicators()
                Case PerformanceIndicatorType.Campaign
                    SendTrapForCampaignIndicators()
                Case PerformanceIndicatorType.Contact
                    SendTrapForContactIndicators()
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a trap only when four conditions hold: the indicator is among the general indicators,
    ''' its severity mapping enables traps, the current severity allows SNMP, and an SNMP server is
    ''' configured. The mapping lookup uses the indexer, so a missing mapping throws and is caught
    ''' below, and no trap is sent. The trap text is the indicator name alone, and the uptime
    ''' argument is server time now minus the server start time.
    ''' </summary>
    Private Sub SendTrapForGeneralIndicators()
        Try
            Dim tmpPerformanceIndicator As wellevex.PerformanceIndicators.GeneralPerformanceIndicator = Nothing
            If (PerformanceIndicatorAdminTasks.GeneralPerformanceIndicators.TryGetValue(Me.PerformanceIndicatorID, tmpPerformanceIndicator)) Then
                If SeverityMappingAdminTasks.SeverityMappings(Me.PerformanceIndicatorID).SNMPTrap AndAlso Me.Severity.SendSnmp Then
                    If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                        ' V1 and V2 differ only in the send method called; the arguments are
                        ' identical.
                        Select Case ServerDataAdminTasks.MCCServerData.SNMPVersion
                            Case VellaTo.SNMP.SNMPVersion.V1
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV1Trap(tmpPerformanceIndicator.Name, IndicatorEvaluatorAdminTasks.GeneralEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V2
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV2Trap(tmpPerformanceIndicator.Name, IndicatorEvaluatorAdminTasks.GeneralEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V3
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same checks as the general sender, but the indicator comes from the ACD collection
    ''' and the value from the ACD evaluator. The trap text also names the source: an indicator
    ''' named Wait with SourceName Sales and SourceID 7 gives Wait: Sales[7].
    ''' </summary>
    Private Sub SendTrapForACDIndicators()
        Try
            Dim tmpPerformanceIndicator As wellevex.PerformanceIndicators.ACDPerformanceIndicator = Nothing
            If (PerformanceIndicatorAdminTasks.ACDPerformanceIndicators.TryGetValue(Me.PerformanceIndicatorID, tmpPerformanceIndicator)) Then
                If SeverityMappingAdminTasks.SeverityMappings(Me.PerformanceIndicatorID).SNMPTrap AndAlso Me.Severity.SendSnmp Then
                    If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                        Select Case ServerDataAdminTasks.MCCServerData.SNMPVersion
                            Case VellaTo.SNMP.SNMPVersion.V1
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV1Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.ACDEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V2
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV2Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.ACDEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V3
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Agent variant of the ACD sender: the same checks and text format, with the indicator and
    ''' value taken from the agent collection and the agent evaluator.
    ''' </summary>
    Private Sub SendTrapForAgentIndicators()
        Try
            Dim tmpPerformanceIndicator As wellevex.PerformanceIndicators.AgentPerformanceIndicator = Nothing
            If (PerformanceIndicatorAdminTasks.AgentPerformanceIndicators.TryGetValue(Me.PerformanceIndicatorID, tmpPerformanceIndicator)) Then
                If SeverityMappingAdminTasks.SeverityMappings(Me.PerformanceIndicatorID).SNMPTrap AndAlso Me.Severity.SendSnmp Then
                    If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                        Select Case ServerDataAdminTasks.MCCServerData.SNMPVersion
                            Case VellaTo.SNMP.SNMPVersion.V1
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV1Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.AgentEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V2
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV2Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.AgentEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V3
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Campaign variant of the ACD sender: the same checks and text format, with the indicator and
    ''' value taken from the campaign collection and the campaign evaluator.
    ''' </summary>
    Private Sub SendTrapForCampaignIndicators()
        Try
            Dim tmpPerformanceIndicator As wellevex.PerformanceIndicators.CampaignPerformanceIndicator = Nothing
            If (PerformanceIndicatorAdminTasks.CampaignPerformanceIndicators.TryGetValue(Me.PerformanceIndicatorID, tmpPerformanceIndicator)) Then
                If SeverityMappingAdminTasks.SeverityMappings(Me.PerformanceIndicatorID).SNMPTrap AndAlso Me.Severity.SendSnmp Then
                    If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                        Select Case ServerDataAdminTasks.MCCServerData.SNMPVersion
                            Case VellaTo.SNMP.SNMPVersion.V1
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV1Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.CampaignEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V2
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV2Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.CampaignEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V3
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Contact alarms look the indicator up in the conversation indicator collection but take the
    ''' value from the contact evaluator; the text format matches the ACD sender.
    ''' </summary>
    Private Sub SendTrapForContactIndicators()
        Try
            Dim tmpPerformanceIndicator As wellevex.PerformanceIndicators.ConversationPerformanceIndicator = Nothing
            If (PerformanceIndicatorAdminTasks.ConversationPerformanceIndicators.TryGetValue(Me.PerformanceIndicatorID, tmpPerformanceIndicator)) Then
                If SeverityMappingAdminTasks.SeverityMappings(Me.PerformanceIndicatorID).SNMPTrap AndAlso Me.Severity.SendSnmp Then
                    If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                        Select Case ServerDataAdminTasks.MCCServerData.SNMPVersion
                            Case VellaTo.SNMP.SNMPVersion.V1
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV1Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.ContactEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V2
                                SNMPAgent.SNMP.SNMPTraps.SendSNMPV2Trap(tmpPerformanceIndicator.Name & ": " & Me.SourceName & "[" & Me.SourceID & "]", IndicatorEvaluatorAdminTasks.ContactEvaluators.GetValue(Me.PerformanceIndicatorID), ServerDataAdminTasks.MCCServerData.SnmpId, Me.PerformanceIndicatorID, Me.Severity, ServerDataAdminTasks.MCCServerData.SNMPComunity, ServerDataAdminTasks.MCCServerData.SNMPServerIP, ServerDataAdminTasks.MCCServerData.SNMPPort, wellevex.ServerTime.Now - ServerDataAdminTasks.MCCServerData.StartTime)
                            Case VellaTo.SNMP.SNMPVersion.V3
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and sends an alarm mail when the severity enables mail. It gathers the indicator for
    ''' this alarm's type, the threshold text from the severity mapping and the current value from
    ''' the evaluator. It then fills either the default layout or the configured templates and sends
    ''' the message to the mapping's address list. The Item lookups throw when the indicator is
    ''' missing, and that exception is traced and no mail is sent.
    ''' </summary>
    Private Sub SendEMail(ByVal Severity As AlarmSystem.Severity, Optional ByVal IsUpdate As Boolean = False)
        Try
            If Severity.SendEMail Then
                ' If Type matches no case this placeholder is kept, and its ToString yields the
                ' type name System.Object in the mail.
                Dim tmpValue As Object = New Object
                Dim tmpPerformanceIndicator As New wellevex.PerformanceIndicators.PerformanceIndicator
                ' Stays empty unless a non-null mapping exists for the indicator ID; the nested
                ' checks guard each step before GetSeverityThreshold is called.
                Dim strThreshold As String = String.Empty
                Select Case Me.Type
                    Case PerformanceIndicatorType.General
                        tmpPerformanceIndicator = PerformanceIndicatorAdminTasks.GeneralPerformanceIndicators.Item(Me.PerformanceIndicatorID)
                        If SeverityMappingAdminTasks.SeverityMappings IsNot Nothing Then
                            If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                                If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                                    strThreshold = SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).GetSeverityThreshold(Severity).ToString()
                                End If
                            End If
                        End If

                        tmpValue = IndicatorEvaluatorAdminTasks.GeneralEvaluators.GetValue(Me.PerformanceIndicatorID)

                    Case AlarmSystem.PerformanceIndicatorType.ACD
                        tmpPerformanceIndicator = PerformanceIndicatorAdminTasks.ACDPerformanceIndicators.Item(Me.PerformanceIndicatorID)
                        If SeverityMappingAdminTasks.SeverityMappings IsNot Nothing Then
                            If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                                If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                                    strThreshold = SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).GetSeverityThreshold(Severity).ToString()
                                End If
                            End If
                        End If
                        tmpValue = IndicatorEvaluatorAdminTasks.ACDEvaluators.GetValue(Me.PerformanceIndicatorID)
                    Case AlarmSystem.PerformanceIndicatorType.Agent
                        tmpPerformanceIndicator = PerformanceIndicatorAdminTasks.AgentPerformanceIndicators.Item(Me.PerformanceIndicatorID)
                        If SeverityMappingAdminTasks.SeverityMappings IsNot Nothing Then
                            If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                                If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                                    strThreshold = SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).GetSeverityThreshold(Severity).ToString()
                                End If
                            End If
                        End If
                        tmpValue = IndicatorEvaluatorAdminTasks.AgentEvaluators.GetValue(Me.PerformanceIndicatorID)
                    Case AlarmSystem.PerformanceIndicatorType.Campaign
                        tmpPerformanceIndicator = PerformanceIndicatorAdminTasks.CampaignPerformanceIndicators.Item(Me.PerformanceIndicatorID)
                        If SeverityMappingAdminTasks.SeverityMappings IsNot Nothing Then
                            If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                                If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                                    strThreshold = SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).GetSeverityThreshold(Severity).ToString()
                                End If
                            End If
                        End If
                        tmpValue = IndicatorEvaluatorAdminTasks.CampaignEvaluators.GetValue(Me.PerformanceIndicatorID)
                    Case AlarmSystem.PerformanceIndicatorType.Contact
                        tmpPerformanceIndicator = PerformanceIndicatorAdminTasks.ConversationPerformanceIndicators.Item(Me.PerformanceIndicatorID)
                        If SeverityMappingAdminTasks.SeverityMappings IsNot Nothing Then
                            If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                                If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                                    strThreshold = SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).GetSeverityThreshold(Severity).ToString()
                                End If
                            End If
                        End If
                        tmpValue = IndicatorEvaluatorAdminTasks.ContactEvaluators.GetValue(Me.PerformanceIndicatorID)
                End Select
                Dim tmpMimeMessage As New MimeKit.MimeMessage
                Dim tmpBodyBuilder As New MimeKit.BodyBuilder
                With tmpMimeMessage
                    ' With no configured body, the default layout is used and the configured
                    ' subject is ignored. With a body template, the subject template is used as
                    ' well, and both get the same placeholder substitution.
                    If String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.AlarmEMailBody) Then
                        If IsUpdate Then
                            ' For an update the subject carries the change time, while the default
                            ' body below always shows the raise time.
                            .Subject = String.Format("Alarm: {0} [{1}]", tmpPerformanceIndicator.Name, wellevex.Localization.Localizer.Localize(Me.ChangeTime))
                        Else
                            .Subject = String.Format("Alarm: {0} [{1}]", tmpPerformanceIndicator.Name, wellevex.Localization.Localizer.Localize(Me.RaiseTime))
                        End If

                        tmpBodyBuilder.HtmlBody = "Alarm    : " & vbTab & tmpPerformanceIndicator.Name & Environment.NewLine & _
                                        "Raised at: " & vbTab & wellevex.Localization.Localizer.Localize(Me.RaiseTime) & Environment.NewLine & _
                                        "Name     : " & vbTab & tmpPerformanceIndicator.Name & Environment.NewLine & _
                                        "Severity : " & vbTab & Severity.Name & Environment.NewLine & _
                                        "Threshold: " & vbTab & strThreshold & Environment.NewLine & _
                                        "Value    : " & vbTab & tmpValue.ToString()
                        .Body = tmpBodyBuilder.ToMessageBody()

                    Else
                        ' The placeholders %ALARMNAME%, %TYPE% (UPDATE or RAISED), %RAISED%,
                        ' %CHANGED%, %SEVERITYNAME%, %SEVERITYLEVEL%, %THRESHOLD% and %VALUE% are
                        ' replaced in that order. Any other text, including unknown placeholders,
                        ' is kept as written.
                        tmpBodyBuilder.HtmlBody = ServerDataAdminTasks.MCCServerData.AlarmEMailBody.Replace("%ALARMNAME%", tmpPerformanceIndicator.Name).Replace("%TYPE%", If(IsUpdate, "UPDATE", "RAISED")).Replace("%RAISED%", wellevex.Localization.Localizer.Localize(Me.RaiseTime)).Replace("%CHANGED%", wellevex.Localization.Localizer.Localize(Me.ChangeTime)).Replace("%SEVERITYNAME%", Severity.Name).Replace("%SEVERITYLEVEL%", Severity.Severity).Replace("%THRESHOLD%", strThreshold).Replace("%VALUE%", tmpValue.ToString())
                        ' Example: a subject template of %TYPE%: %ALARMNAME% for a raise on an
                        ' indicator named Queue becomes RAISED: Queue.
                        .Subject = ServerDataAdminTasks.MCCServerData.AlarmEMailSubject.Replace("%ALARMNAME%", tmpPerformanceIndicator.Name).Replace("%TYPE%", If(IsUpdate, "UPDATE", "RAISED")).Replace("%RAISED%", wellevex.Localization.Localizer.Localize(Me.RaiseTime)).Replace("%CHANGED%", wellevex.Localization.Localizer.Localize(Me.ChangeTime)).Replace("%SEVERITYNAME%", Severity.Name).Replace("%SEVERITYLEVEL%", Severity.Severity).Replace("%THRESHOLD%", strThreshold).Replace("%VALUE%", tmpValue.ToString())
                        .Body = tmpBodyBuilder.ToMessageBody()
                    End If
                End With
                ' Mail goes out only when a non-null mapping exists for this indicator and it
                ' lists at least one address; otherwise the built message is dropped.
                If SeverityMappingAdminTasks.SeverityMappings.ContainsKey(tmpPerformanceIndicator.ID) Then
                    If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID) IsNot Nothing Then
                        If SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).EMailAddresses.GetInternetAddressList().Count > 0 Then
                            ' The client takes the finished message and the recipient list; the
                            ' SMTP server is read from the e-mail configuration at send time.
                            Dim tmpSMTPClient As New MailTransferClient(tmpMimeMessage, SeverityMappingAdminTasks.SeverityMappings(tmpPerformanceIndicator.ID).EMailAddresses.GetInternetAddressList())
                            tmpSMTPClient.SendMessage(ServerDataAdminTasks.MCCServerData.EMailConfiguration.SMTPServer)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an entry to the Alarms event log only when the severity's Eventlog value is above
    ''' zero, and that same value is handed to WriteEventLog. The text is the alarm name, then the
    ''' severity name in brackets, then RAISED or UPDATED. For example, Name CPU with severity Major
    ''' gives CPU[Major] RAISED.
    ''' </summary>
    Private Sub WriteToEventLog(ByVal Severity As AlarmSystem.Severity, Optional ByVal IsAlarmUpdate As Boolean = False)
        Try
            If Severity.Eventlog > 0 Then
                If IsAlarmUpdate Then
                    EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.Alarms, VellaTo.GeneralEnums.EventLogID.AlarmSystem, Me.Name & "[" & Severity.Name & "] UPDATED", Severity.Eventlog, "")
                Else
                    EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.Alarms, VellaTo.GeneralEnums.EventLogID.AlarmSystem, Me.Name & "[" & Severity.Name & "] RAISED", Severity.Eventlog, "")
                End If

            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

End Class
