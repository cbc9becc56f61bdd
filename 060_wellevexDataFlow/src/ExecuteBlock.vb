' Merges repeated requests to run one action, so the action runs on a background task at most once
' at a time, and any request made during a run causes a later run. Invoke raises a shared flag and
' then tries to take the ResourceMonitor. The task clears the flag, runs the action, releases the
' monitor, and starts over if the flag was raised again in the meantime.
Imports System.Threading
Imports System.Threading.Tasks
Imports wellevex.Tracing

Public Class ExecuteBlock
    Public Property Trace As Trace = TraceObjects.DefaultTrace
    Private ReadOnly _action As Action = Nothing
    Friend ReadOnly _invokeActionResource As New ResourceMonitor

    Private _actionShouldBeInvokedAgain As Boolean = False
    Friend Property ActionShouldBeInvokedAgain As Boolean
        Get
            Try
                Thread.MemoryBarrier()
                Return _actionShouldBeInvokedAgain
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
        Set(value As Boolean)
            Try
                _actionShouldBeInvokedAgain = value
                Thread.MemoryBarrier()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Friend Property Task As Task = Nothing

    Public Sub New(action As Action)
        If action Is Nothing Then Throw New ArgumentNullException("action")
        _action = action
    End Sub

    Public Sub Invoke()
        Try
            ' The flag is set before trying the monitor. A request that loses the monitor to a
            ' running task is therefore still seen by that task when its action finishes.
            ActionShouldBeInvokedAgain = True
            TryInvoke()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub TryInvoke()
        Try
            If Not _invokeActionResource.TryAcquire Then
                Exit Sub
            End If

            Try
                Task = System.Threading.Tasks.Task.Run(
                    Sub()
                        Try
                            ' The flag is cleared before the action runs, so three Invoke calls
                            ' made during one run raise it again and are merged into a single
                            ' follow-up run rather than three.
                            ActionShouldBeInvokedAgain = False
                            InvokeActionAndReleaseResource()
                            If ActionShouldBeInvokedAgain Then
                                TryInvoke()
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        Finally
                            Task = Nothing
                        End Try
                    End Sub)
            Catch ex As Exception
                ' Starting the task failed, so the monitor is given back and a later Invoke can
                ' try again.
                _invokeActionResource.Release()
                Trace.Error(ex)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InvokeActionAndReleaseResource()
        Try
            _action.Invoke()
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            _invokeActionResource.Release()
        End Try
    End Sub
End Class
