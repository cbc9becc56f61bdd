' Keeps one evaluator per performance indicator for a given parameter type, stored by ID in a
' concurrent dictionary. Init stores the parameter sequence and then builds an evaluator for each
' indicator through ParameterIndicatorEvaluator.CreateNew, so Init has to run before AddOrUpdate
' is called on its own. Evaluate, Close and RemoveSource pass the call on to every stored
' evaluator. GetValue gives outside callers each evaluator's last computed value through
' IPerformanceIndicatorValues. Every public method traces any exception and swallows it.
Imports System.Collections.Concurrent
Imports SNMPAgent
Imports wellevex.PerformanceIndicators
Imports wellevex.Tracing
Imports wellevex.Versioning

Public Class ParameterIndicatorEvaluators(Of TParameter)
    Implements IPerformanceIndicatorValues

    ''' <summary>
    ''' Keyed by indicator ID. The field is public, so code outside this class can also add or
    ''' remove entries.
    ''' </summary>
    Public ReadOnly Data As New ConcurrentDictionary(Of Integer, ParameterIndicatorEvaluator(Of TParameter))
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

    Private Enumerable As IEnumerable(Of TParameter)
    Private Name As String = String.Empty

    ''' <summary>
    ''' Returns Nothing for an unknown ID instead of throwing. GetValue relies on this behaviour.
    ''' </summary>
    Default Public ReadOnly Property GetEvaluator(ByVal ID As Integer) As ParameterIndicatorEvaluator(Of TParameter)
        Get
            Dim result As ParameterIndicatorEvaluator(Of TParameter) = Nothing
            Me.Data.TryGetValue(ID, result)
            Return result
        End Get
    End Property

    Public ReadOnly Property Count As Integer Implements IPerformanceIndicatorValues.Count
        Get
            Return Me.Data.Count
        End Get
    End Property

    Sub New(ByVal Name As String)
        Me.Name = Name
        Me.Trace.Head = GlobalElements.ServerTrace.Head + wellevex.Tracing.Trace.CreateString(Name, ": ")
    End Sub

    Public Sub Init(ByVal Indicators As IEnumerable(Of PerformanceIndicator), ByVal Enumerable As IEnumerable(Of TParameter))
        Try
            Me.Trace.Info("Init")

            ' This must be set before the loop below, because AddOrUpdate passes Me.Enumerable to
            ' each new evaluator.
            Me.Enumerable = Enumerable

            ' Open alarms are closed first, while the evaluators are still reachable, and only
            ' then are the evaluators dropped.
            Me.Close()
            Me.Data.Clear()

            For Each PerformanceIndicator As PerformanceIndicator In Indicators
                AddOrUpdate(PerformanceIndicator)
            Next

            Me.Trace.Verbose("Init finished (", Me.Data.Count, ")")

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub AddOrUpdate(ByVal PerformanceIndicator As PerformanceIndicator)
        Try
            Me.Trace.Info("AddOrUpdate ", PerformanceIndicator.Name, " (", PerformanceIndicator.ID, ")")

            ' Any existing evaluator for this ID is removed first, which closes its alarms, so a
            ' replaced indicator does not leave stale alarms open.
            Dim IndicatorID As Integer = PerformanceIndicator.ID
            ' Remove existing Evaluator
            RemoveIndicator(IndicatorID)
            ' Add new Evaluator
            Dim Evaluator As ParameterIndicatorEvaluator(Of TParameter) = ParameterIndicatorEvaluator(Of TParameter).CreateNew(PerformanceIndicator, Me.Enumerable)

            ' If CreateNew returns Nothing, the indicator has no evaluator after this call, even
            ' if it had one before.
            If Evaluator IsNot Nothing Then
                Me.Data.TryAdd(Evaluator.ID, Evaluator)
            End If

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveIndicator(ByVal IndicatorID As Integer)
        Try
            Me.Trace.Info("Remove Evaluator for Indicator ", IndicatorID, " (", Me.Data.Count, ")")

            Dim Evaluator As ParameterIndicatorEvaluator(Of TParameter) = Nothing
            If Me.Data.TryGetValue(IndicatorID, Evaluator) Then
                ' The evaluator is closed before it is removed, so its alarms are closed while it
                ' can still be reached through Data.
                Evaluator.Close()
                Me.Data.TryRemove(IndicatorID, Nothing)
                Me.Trace.Verbose("Evaluator for Indicator ", IndicatorID, " removed (", Me.Data.Count, ")")
            End If

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveSource(ByVal SourceID As String)
        ' called if a Parameter is removed

        Try
            Me.Trace.Info("Remove Source ", SourceID)

            ' Every evaluator is asked to drop the source, because any indicator may hold an open
            ' alarm for it.
            For Each Evaluator As ParameterIndicatorEvaluator(Of TParameter) In Me.Data.Values
                Evaluator.RemoveSource(SourceID)
            Next

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub Evaluate()
        Try
            Me.Trace.Info("Evaluate (", Me.Data.Count, ")")

            For Each Evaluator As ParameterIndicatorEvaluator(Of TParameter) In Me.Data.Values
                Evaluator.Evaluate()
            Next

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub Close()
        Try

            Me.Trace.Info("Close (", Me.Data.Count, ")")

            For Each Evaluator As ParameterIndicatorEvaluator(Of TParameter) In Me.Data.Values
                ' The evaluators stay in Data after Close. Only Init and RemoveIndicator remove
                ' them.
                Evaluator.Close()
            Next


        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Function GetValue(ByVal ID As Integer) As Object Implements IPerformanceIndicatorValues.GetValue
        Try
            Dim Result As ParameterIndicatorEvaluator(Of TParameter) = Me.GetEvaluator(ID)
            If Result IsNot Nothing Then
                ' This is the evaluator's last computed value. It is Nothing if the ID is unknown
                ' or an exception was traced.
                Return Result.Value
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

        Return Nothing
    End Function

End Class
