' Keeps one GeneralIndicatorEvaluator per general indicator ID and serves their values through the
' SNMP agent interface. Init rebuilds the whole set, and AddOrUpdate replaces one entry. Both go
' through RemoveIndicator, which closes the old evaluator's alarm before dropping it, so no alarm
' is left open without an owner. Evaluate and Close pass the call on to every stored evaluator.
Imports wellevex.PerformanceIndicators

Public Class GeneralIndicatorEvaluators : Implements SNMPAgent.IPerformanceIndicatorValues
    ''' <summary>
    ''' Keyed by indicator ID. A concurrent dictionary lets SNMP reads run while entries are being
    ''' evaluated or replaced.
    ''' </summary>
    Private ReadOnly Data As New Concurrent.ConcurrentDictionary(Of Integer, GeneralIndicatorEvaluator)

    ''' <summary>
    ''' The "General: " prefix applies only until the constructor replaces it with the server's
    ''' trace prefix.
    ''' </summary>
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AlarmTraceFacility, wellevex.Tracing.TraceSwitches.AlarmTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion) With {.Head = "General: "}

    Public Sub New()
        Try
            Trace.Head = ServerTrace.Head
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "GeneralIndicatorEvaluator: "
        End Try
    End Sub

    ''' <summary>
    ''' An unknown ID returns Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property GetEvaluator(ID As Integer) As GeneralIndicatorEvaluator
        Get
            Dim Evaluator As GeneralIndicatorEvaluator = Nothing
            Data.TryGetValue(ID, Evaluator)
            Return Evaluator
        End Get
    End Property

    Public Function GetValue(ID As Integer) As Object Implements SNMPAgent.IPerformanceIndicatorValues.GetValue
        Try
            Dim Evaluator = GetEvaluator(ID)
            If Evaluator IsNot Nothing Then
                Return Evaluator.Value
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public ReadOnly Property Count As Integer Implements SNMPAgent.IPerformanceIndicatorValues.Count
        Get
            Return Data.Count
        End Get
    End Property

    Public Sub Init(Indicators As IEnumerable(Of GeneralPerformanceIndicator))
        Try
            Trace.Info("Init")
            ' Each existing evaluator is removed through RemoveIndicator so that its alarm is
            ' closed. Clear then empties whatever remains.
            For Each ExistingID In Data.Keys
                RemoveIndicator(ExistingID)
            Next
            Data.Clear()
            For Each Indicator In Indicators
                Me.AddOrUpdate(Indicator)
            Next
            Trace.Verbose("Init finished")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub AddOrUpdate(GeneralPerformanceIndicator As GeneralPerformanceIndicator)
        Try
            Trace.Info("AddOrUpdate ", GeneralPerformanceIndicator.Name, " (", GeneralPerformanceIndicator.ID, ")")
            ' The old evaluator is removed first, closing its alarm. If CreateNew then returns
            ' Nothing, the ID is left with no evaluator at all.
            RemoveIndicator(GeneralPerformanceIndicator.ID)
            Dim NewEvaluator = GeneralIndicatorEvaluator.CreateNew(GeneralPerformanceIndicator)
            If NewEvaluator IsNot Nothing Then
                ' The key is the evaluator's ID, which is the indicator's ID.
                Data.TryAdd(NewEvaluator.ID, NewEvaluator)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveIndicator(IndicatorID As Integer)
        Try
            Trace.Info("Remove Evaluator for Indicator ", IndicatorID, " (", Data.Count, ")")
            Dim ExistingEvaluator As GeneralIndicatorEvaluator = Nothing
            If Data.TryGetValue(IndicatorID, ExistingEvaluator) Then
                ExistingEvaluator.CloseAlarm()
                Data.TryRemove(IndicatorID, Nothing)
                Trace.Verbose("Evaluator for Indicator ", IndicatorID, " removed (", Data.Count, ")")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Evaluate()
        Try
            Trace.Info("Evaluate (", Data.Count, ")")
            ' Each evaluator catches its own exceptions, so one failing indicator does not stop
            ' the others from being evaluated.
            For Each Evaluator In Data.Values
                Evaluator.Evaluate()
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Close()
        Try
            Trace.Info("Close (", Data.Count, ")")
            For Each Evaluator In Data.Values
                ' Values are reset and alarms closed, but the evaluators stay in Data, and a later
                ' Evaluate can raise alarms again.
                Evaluator.Close()
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
