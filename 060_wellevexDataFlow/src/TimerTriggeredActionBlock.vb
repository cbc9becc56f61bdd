Imports System.Threading
Imports wellevex.Tracing

''' <summary>
''' Runs Action when its timer elapses or Invoke is called, on a pool task, never twice at once.
''' A dueTime above 0 starts the timer at once; immediate runs the action once at construction.
''' While How_To_Handle_Start returns True (for example the server is stopped) the timer skips
''' the action. With paused the timer rests while the action runs and restarts after it; with
''' must_run_immediate_after_awake_from_paused an Invoke made during a run runs once more after it.
''' </summary>
Public Class TimerTriggeredActionBlock
    Implements ITimerTriggeredActionBlock

    Public Property Action As Action Implements ITriggeredActionBlock.Action
    Public Property Trace As Trace = TraceObjects.DefaultTrace Implements ITriggeredActionBlock.Trace
    Public Property Interval As Double Implements ITimerTriggeredActionBlock.Interval
    Public Property AutoRestart As Boolean = True Implements ITimerTriggeredActionBlock.AutoRestart

    Private ReadOnly _skip As Func(Of Boolean)
    Private ReadOnly _runAgainAfterPause As Boolean
    Private ReadOnly _pauseWhileRunning As Boolean
    Private ReadOnly _runLock As New Object
    Private ReadOnly _timerLock As New Object
    Private _timer As Timer
    Private _timerOn As Boolean
    Private _invokeRequested As Boolean
    Private _disposed As Boolean

    Public Sub New(dueTime As Double, immediate As Boolean, How_To_Handle_Start As Func(Of Boolean), Optional trace As Trace = Nothing,
                   Optional must_run_immediate_after_awake_from_paused As Boolean = False, Optional paused As Boolean = False)
        Interval = dueTime
        _skip = If(How_To_Handle_Start, Function() False)
        If trace IsNot Nothing Then Me.Trace = trace
        _runAgainAfterPause = must_run_immediate_after_awake_from_paused
        _pauseWhileRunning = paused
        _timer = New Timer(Sub() TimerElapsed(), Nothing, Timeout.Infinite, Timeout.Infinite)
        If dueTime > 0 Then StartTimer()
        If immediate Then Invoke()
    End Sub

    Public Sub StartTimer() Implements ITimerTriggeredActionBlock.StartTimer
        SyncLock _timerLock
            If _disposed Then Exit Sub
            _timerOn = True
            Dim period As Long = If(AutoRestart AndAlso Not _pauseWhileRunning, CLng(Interval), Timeout.Infinite)
            _timer.Change(CLng(Math.Min(Interval, Integer.MaxValue - 1)), Math.Min(period, Integer.MaxValue - 1))
        End SyncLock
    End Sub

    Public Sub StopTimer() Implements ITimerTriggeredActionBlock.StopTimer
        SyncLock _timerLock
            _timerOn = False
            If Not _disposed Then _timer.Change(Timeout.Infinite, Timeout.Infinite)
        End SyncLock
    End Sub

    Public Sub Invoke() Implements ITriggeredActionBlock.Invoke
        Tasks.Task.Run(Sub() Run(True))
    End Sub

    Private Sub TimerElapsed()
        Try
            If _skip() Then
                If _pauseWhileRunning AndAlso AutoRestart Then Restart()
                Exit Sub
            End If
            Run(False)
        Catch ex As Exception
            Trace?.Error(ex)
        End Try
    End Sub

    Private Sub Run(invoked As Boolean)
        If Not Monitor.TryEnter(_runLock) Then
            ' Busy: an Invoke is remembered and runs right after the current run.
            If invoked AndAlso _runAgainAfterPause Then _invokeRequested = True
            Exit Sub
        End If
        Try
            Do
                _invokeRequested = False
                If _disposed Then Exit Sub
                Try
                    Action?.Invoke()
                Catch ex As Exception
                    Trace?.Error(ex)
                End Try
            Loop While _invokeRequested
            If _pauseWhileRunning AndAlso AutoRestart AndAlso _timerOn AndAlso Not invoked Then Restart()
        Finally
            Monitor.Exit(_runLock)
        End Try
    End Sub

    Private Sub Restart()
        SyncLock _timerLock
            If _timerOn AndAlso Not _disposed Then _timer.Change(CLng(Math.Min(Interval, Integer.MaxValue - 1)), Timeout.Infinite)
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock _timerLock
            _disposed = True
            _timerOn = False
            _timer.Dispose()
        End SyncLock
    End Sub
End Class
