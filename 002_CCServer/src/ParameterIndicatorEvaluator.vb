' Abstract base for evaluators that compute one indicator over a set of parameter items, such as
' agents or contacts. Open alarms are kept in a dictionary keyed by string. CreateNew builds the
' concrete generic subtype by reflection, passing in the indicator and the items.
Imports wellevex.PerformanceIndicators

Public MustInherit Class ParameterIndicatorEvaluator(Of TParameter)

    Public Alarms As New Concurrent.ConcurrentDictionary(Of String, Alarm)

    Public MustOverride ReadOnly Property Value As Object

    Public MustOverride Sub Evaluate()

    Public MustOverride ReadOnly Property ID As Integer

    Public MustOverride ReadOnly Property Name As String

    Public MustOverride Sub RemoveSource(SourceID As String)

    Public MustOverride Sub Close()

    Public Shared Function CreateNew(Indicator As PerformanceIndicator, Enumerable As IEnumerable(Of TParameter)) As ParameterIndicatorEvaluator(Of TParameter)
        Try
            If Indicator IsNot Nothing AndAlso Indicator.ResultType IsNot Nothing Then
                ' The two-parameter evaluator type is closed on TParameter and on the indicator's
                ' ResultType. A type that cannot be constructed is traced, and Nothing is
                ' returned.
                Dim SpecificType = GetType(ParameterIndicatorEvaluator(Of ,)).MakeGenericType(GetType(TParameter), Indicator.ResultType)
                Return CType(Activator.CreateInstance(SpecificType, Indicator, Enumerable), ParameterIndicatorEvaluator(Of TParameter))
            End If
        Catch ex As Exception
            Call New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion).Error(ex)
        End Try
        Return Nothing
    End Function

End Class
