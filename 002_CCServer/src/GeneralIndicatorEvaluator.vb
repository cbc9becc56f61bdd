' Evaluates one general performance indicator and keeps the alarm that belongs to it. CreateNew
' uses reflection to close the generic evaluator on the indicator's ResultType, so the value stays
' strongly typed. Each Evaluate call runs the indicator's lambda, stores the result in TypedValue,
' and maps it through the severity mapping registered for the indicator ID. Depending on the
' mapped severity, the call raises, updates or closes the single Alarm held in the Alarm field.
' Evaluation happens only when the server is Active or the mapping allows raising on a passive
' server; otherwise the alarm is closed.
Imports wellevex.PerformanceIndicators

Public MustInherit Class GeneralIndicatorEvaluator

    Public MustOverride Sub Evaluate()

    Public MustOverride ReadOnly Property Value As Object

    Public MustOverride ReadOnly Property ID As Integer

    Public MustOverride ReadOnly Property Name As String

    Public MustOverride Sub Close()

    Public MustOverride Sub CloseAlarm()

    ''' <summary>
    ''' A ResultType that does not satisfy the IComparable constraint makes MakeGenericType throw.
    ''' The exception is traced and Nothing is returned, as it is for a null indicator or a missing
    ''' ResultType.
    ''' </summary>
    Public Shared Function CreateNew(Indicator As GeneralPerformanceIndicator) As GeneralIndicatorEvaluator
        Try
            If Indicator IsNot Nothing AndAlso Indicator.ResultType IsNot Nothing Then
                Dim SpecificType = GetType(GeneralIndicatorEvaluator(Of )).MakeGenericType(Indicator.ResultType)
                Return CType(Activator.CreateInstance(SpecificType, Indicator), GeneralIndicatorEvaluator)
            End If
        Catch ex As Exception
            Call New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion).Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The indicator's currently open alarm, or Nothing when there is none. UpdateAlarm and
    ''' CloseAlarm keep it in step with the severity.
    ''' </summary>
    Public Alarm As Alarm

End Class

Public Class GeneralIndicatorEvaluator(Of ResultType As IComparable) : Inherits GeneralIndicatorEvaluator

    Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    Private CurrentIndicator As GeneralPerformanceIndicator
    Private LambdaExpression As Func(Of ResultType)

    ''' <summary>
    ''' The last successfully evaluated value. It is left unchanged when the lambda throws, and it
    ''' is reset to the type's default by Close.
    ''' </summary>
    Public TypedValue As ResultType

    Public Overrides ReadOnly Property Value As Object
        Get
            Return TypedValue
        End Get
    End Property

    Public Overrides ReadOnly Property ID As Integer
        Get
            Return CurrentIndicator.ID
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return CurrentIndicator.Name
        End Get
    End Property

    Public ReadOnly Property StringKey As String
        Get
            Return CurrentIndicator.ID.ToString
        End Get
    End Property

    Public Sub New(indicator As GeneralPerformanceIndicator)
        If indicator Is Nothing Then
            Throw New ArgumentNullException(NameOf(indicator))
        End If
        ' The type check must be exact: a ResultType that is only assignable to the generic
        ' argument is rejected, because the lambda is a Func(Of ResultType).
        If (Not indicator.ResultType Is GetType(ResultType)) Then
            Throw New ArgumentException("Indicator.ResultType must be " & GetType(ResultType).ToString)
        End If

        Me.CurrentIndicator = indicator
        Me.LambdaExpression = indicator.LambdaExpression
        UpdateTraceHead()
    End Sub

    Private Sub UpdateTraceHead()
        Try
            ' The trace prefix is the server prefix followed by the indicator name, or the
            ' evaluator's type name when no indicator is set.
            Trace.Head = ServerTrace.Head & If(CurrentIndicator IsNot Nothing, wellevex.Tracing.Trace.CreateString(CurrentIndicator.Name), Me.GetType.Name) & ": "
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "GeneralIndicatorEvaluator: "
        End Try
    End Sub

    Public Overrides Sub Evaluate()
        Try
            ' SeverityMappings is looked up by indicator ID. An indicator without a mapping is
            ' evaluated only while this server is Active.
            If ServerDataAdminTasks.MCCServerData.State = VellaTo.GeneralEnums.ServerState.Active OrElse
                (SeverityMappings.ContainsKey(Me.CurrentIndicator.ID) AndAlso SeverityMappings(Me.CurrentIndicator.ID).RaiseOnPassiveServer) Then
                Trace.Verbose("Formula: ", CurrentIndicator.Formula)
                Me.TypedValue = EvaluateExpression()
                Trace.Info("Value set to: ", Me.TypedValue)
                UpdateAlarm()
            Else
                CloseAlarm()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Function EvaluateExpression() As ResultType
        Try
            ' An inactive indicator gives the type's default value, and that default is still
            ' mapped to a severity. A failing lambda is passed on to Evaluate, which keeps the last value.
            If CurrentIndicator.State = VellaTo.PerformanceIndicatorState.Active Then
                Return Me.LambdaExpression.Invoke
            Else
                Return VellaTo.ExpressionEvaluationHelper.GetDefaultValue(Of ResultType)()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub UpdateAlarm()
        Try
            ' A reference to an alarm that was closed elsewhere is dropped first, so a severity
            ' that is still present raises a new alarm instead of updating a closed one.
            RemoveClosedAlarm()
            Dim Severity = GetSeverity()
            If Severity IsNot Nothing Then
                ' A severity raises a new alarm when none is held and updates the held alarm
                ' otherwise. No severity closes any held alarm.
                If Me.Alarm Is Nothing Then
                    RaiseAlarm(Severity)
                Else
                    Me.Alarm.Update(Severity)
                End If
            ElseIf Me.Alarm IsNot Nothing Then
                CloseAlarm()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub RemoveClosedAlarm()
        ' Only the local reference is cleared; the alarm object itself is not touched.
        If Me.Alarm IsNot Nothing AndAlso Me.Alarm.State = VellaTo.AlarmSystem.AlarmState.Closed Then
            Me.Alarm = Nothing
        End If
    End Sub

    Private Sub RaiseAlarm(Severity As VellaTo.AlarmSystem.Severity)
        Try
            ' If the Alarm constructor throws, the field stays Nothing and the next Evaluate tries
            ' to raise the alarm again.
            Me.Alarm = New Alarm(Me.CurrentIndicator.Name, VellaTo.AlarmSystem.PerformanceIndicatorType.General, Me.CurrentIndicator.ID, Severity)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub Close()
        Try
            ' Resetting the value first means readers such as SNMP GetValue see the default once
            ' the evaluator is closed.
            Me.TypedValue = VellaTo.ExpressionEvaluationHelper.GetDefaultValue(Of ResultType)()
            CloseAlarm()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Overrides Sub CloseAlarm()
        Try
            If Me.Alarm IsNot Nothing Then
                Me.Alarm.Close()
                ' The reference is cleared only after Close succeeds. If Close throws, the alarm
                ' stays held and is retried on the next close or update.
                Me.Alarm = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Function GetSeverity() As VellaTo.AlarmSystem.Severity
        Try
            Dim SeverityMapping = GetSeverityMapping()
            If SeverityMapping IsNot Nothing Then
                ' The mapping turns the typed value into a severity, and Nothing means no alarm
                ' condition.
                Return SeverityMapping.GetSeverity(Me.TypedValue)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Function GetSeverityMapping() As VellaTo.SeverityMapping(Of ResultType)
        Try
            Dim MapBase As VellaTo.SeverityMappingBase = Nothing
            SeverityMappings.TryGetValue(Me.CurrentIndicator.ID, MapBase)
            ' The mapping is used only if its ValueType is exactly the indicator's ResultType.
            ' Otherwise Nothing is returned, no severity is found, and any held alarm is closed.
            If MapBase IsNot Nothing AndAlso MapBase.ValueType = CurrentIndicator.ResultType Then
                Return TryCast(MapBase, VellaTo.SeverityMapping(Of ResultType))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

End Class
