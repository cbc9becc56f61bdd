Imports IO = System.IO
Imports System.Data.SqlClient


Imports SNMPAgent

Imports wellevex.Serializer
Imports wellevex.PerformanceIndicators
Imports wellevex.Tracing
Imports wellevex.Versioning

Imports VellaTo
Public Class ParameterIndicatorEvaluator(Of TParameter As {wellevex.IHasStringKey, wellevex.IHasName}, TResult As IComparable)
    Inherits ParameterIndicatorEvaluator(Of TParameter)


    Dim Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

    Private Indicator As PerformanceIndicator
    Private LambdaExpression As Func(Of TParameter, TResult)
    Private Enumerable As IEnumerable(Of TParameter)

    Sub New(ByVal indicator As PerformanceIndicator, ByVal enumerable As IEnumerable(Of TParameter))
        If indicator Is Nothing Then Throw New ArgumentNullException("indicator")
        If enumerable Is Nothing Then Throw New ArgumentNullException("enumerable")
        ' ResultType must be exactly TResult, not a subtype, because the lambda is cast to Func(Of
        ' TParameter, TResult) below.
        If indicator.ResultType IsNot GetType(TResult) Then Throw New ArgumentException("Indicator.ResultType must be " & GetType(TResult).ToString())
        Me.Indicator = indicator
        Me.Enumerable = enumerable
        Me.LambdaExpression = DirectCast(indicator.LambdaExpression, Func(Of TParameter, TResult))
        UpdateTraceHead()
    End Sub

    Private UpdateLock As Object = New Object

    Private Sub UpdateTraceHead()
        Try
            Me.Trace.Head = GlobalElements.ServerTrace.Head +
                            If(Me.Indicator IsNot Nothing, wellevex.Tracing.Trace.CreateString(Me.Indicator.Name), Me.GetType.Name) +
                            ": "
        Catch ex As Exception
            Me.Trace.Error(ex)
            Me.Trace.Head = "ParameterIndicatorEvaluator: "
        End Try
    End Sub

    Public Overrides ReadOnly Property ID As Integer
        Get
            Return Me.Indicator.ID
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return Me.Indicator.Name
        End Get
    End Property

    Public ReadOnly Property StringKey As String
        Get
            Return Me.Indicator.ID.ToString()
        End Get
    End Property

    Public Overrides Sub Evaluate()
        Try
            ' UpdateLock serializes a whole evaluation pass against CloseAlarm and Close. The lock
            ' is re-entrant, so CloseAlarm taking it again from inside UpdateAlarm does not block.
            SyncLock Me.UpdateLock
                ' The active server evaluates every indicator. In any other state, only indicators
                ' whose mapping has RaiseOnPassiveServer set are evaluated, and every other
                ' indicator has all its open alarms closed on each cycle.
                If ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active OrElse (SeverityMappingAdminTasks.SeverityMappings.ContainsKey(Me.Indicator.ID) AndAlso SeverityMappingAdminTasks.SeverityMappings(Me.Indicator.ID).RaiseOnPassiveServer) Then
                    'HA Takeover: Master evaluates all indicators, Standby evaluates only the "RaiseOnPassiveServer" indicators

                    Me.Trace.Verbose("Formula: ", Me.Indicator.Formula)

                    For Each Parameter As TParameter In Enumerable
                        UpdateAlarm(Parameter)
                    Next
                Else
                    ' Server is in fallback mode => don't trigger Alarms, only Close old Alarms
                    Close()
                End If
            End SyncLock
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

    End Sub

    Private _Value As TResult

    Private Function EvaluateExpression(ByVal Parameter As TParameter) As TResult
        Try

            If Me.Indicator.State = PerformanceIndicatorState.Active Then
                ' _Value is shared by all parameters, so Value reports the result of the last
                ' parameter evaluated successfully. Inactive or failing evaluations leave it
                ' unchanged.
                _Value = Me.LambdaExpression.Invoke(Parameter)
                Return _Value
            Else
                Return ExpressionEvaluationHelper.GetDefaultValue(Of TResult)()
            End If

        Catch ex As Exception
            ' A throwing lambda is passed on to UpdateAlarm, which traces it and leaves this
            ' parameter's alarm as it is.
            Throw
        End Try

    End Function

    Private Sub UpdateAlarm(ByVal Parameter As TParameter)

        Try
            ' den ggf (noch) vorhandenen älteren Alarm holen
            Dim Alarm As Alarm = GetAlarm(Parameter.Key)
            ' den aktuellen Indikatorwert berechnen
            Dim TypedValue As TResult = Me.EvaluateExpression(Parameter)
            ' auf Grundlage des aktuellen Wertes die Severity ermitteln
            Dim Severity As AlarmSystem.Severity = Me.GetSeverity(TypedValue)
            ' wenn ein Severity ermittelt wurde, feuern wir den Alarm
            If Severity IsNot Nothing Then
                If Alarm Is Nothing Then
                    ' wenn am Alarm noch keine andere Adresse beteiligt ist, erzeugen wir einen neuen Alarm
                    RaiseAlarm(Parameter.Key, Parameter.Name, Severity)
                Else
                    ' wenn schon ein Alarm vorhanden ist, aktualisieren wir die Severity
                    Alarm.Update(Severity)
                End If
            Else
                ' kein Severity ermittelt, d.h. der Alarm sollte beendet werden
                If Alarm IsNot Nothing Then
                    CloseAlarm(Alarm)
                End If
            End If

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

    End Sub

    Private Function GetAlarm(ByVal SourceID As String) As Alarm
        Dim result As Alarm = Nothing

        Try
            Me.Alarms.TryGetValue(SourceID, result)
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

        Return result
    End Function

    Private Sub RaiseAlarm(ByVal SourceID As String, ByVal SourceName As String, ByVal Severity As AlarmSystem.Severity)
        ' occurrs if an Indicator value meets its Seveity Mapping
        ' Create the alarm and store it for this particular source
        Try
            Dim Alarm As New Alarm(Me.Indicator.Name, Me.Indicator.PerformanceIndicatorType, Me.Indicator.ID, Severity, SourceID, SourceName)

            ' The alarm is keyed by SourceID, the parameter key, which matches the lookup in
            ' GetAlarm. If the key is already present, TryAdd returns False and this alarm is not
            ' stored.
            Me.Alarms.TryAdd(Alarm.SourceID, Alarm)

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub RemoveSource(ByVal SourceID As String)
        Dim Alarm As Alarm = Nothing

        Try

            If Me.Alarms.TryGetValue(SourceID, Alarm) Then
                CloseAlarm(Alarm)
            End If

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub CloseAlarm(ByVal Alarm As Alarm)
        Try

            SyncLock Me.UpdateLock
                If Alarm IsNot Nothing Then
                    Alarm.Close()
                    ' The alarm is removed only after Close returns. If Close throws, the alarm
                    ' stays stored and is closed again on a later pass.
                    Me.Alarms.TryRemove(Alarm.SourceID, Nothing)
                End If
            End SyncLock

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub Close()
        Try

            ' close all open Alarms for this Indicator

            SyncLock Me.UpdateLock
                ' The concurrent dictionary may be enumerated while CloseAlarm removes entries.
                ' Clear then also drops alarms whose Close threw.
                For Each Alarm As Alarm In Me.Alarms.Values
                    CloseAlarm(Alarm)
                Next
                Me.Alarms.Clear()
            End SyncLock

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing means no mapping, a mismatched mapping or an error. UpdateAlarm then closes the
    ''' alarm for that parameter.
    ''' </summary>
    Public Overloads Function GetSeverity(ByVal TypedValue As TResult) As AlarmSystem.Severity
        ' maps an Indicator value to its Severity

        Try
            ' Get the Severity Mapping for this Indicator
            Dim SeverityMapping As SeverityMapping(Of TResult) = Me.GetSeverityMapping()
            ' Apply it (if available)
            If SeverityMapping IsNot Nothing Then
                Return SeverityMapping.GetSeverity(TypedValue)
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Overloads Function GetSeverityMapping() As SeverityMapping(Of TResult)
        ' restituisce le associazioni valore-Severity per questo valore

        Try
            Dim SeverityMapping As SeverityMappingBase = Nothing
            SeverityMappingAdminTasks.SeverityMappings.TryGetValue(Me.Indicator.ID, SeverityMapping)

            ' A mapping whose ValueType differs from the indicator's ResultType is ignored, so no
            ' severity is found and any open alarm gets closed.
            If SeverityMapping IsNot Nothing AndAlso SeverityMapping.ValueType = Me.Indicator.ResultType Then
                Return TryCast(SeverityMapping, SeverityMapping(Of TResult))
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Overrides ReadOnly Property Value As Object
        Get
            Return _Value
        End Get
    End Property

End Class
