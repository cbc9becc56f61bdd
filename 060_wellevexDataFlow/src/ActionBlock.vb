' Runs a caller-supplied action on posted inputs one at a time, in queue order, on a background
' task. Post stores each input as a function, and only the caller that wins the ResourceMonitor
' starts a worker task to drain the queue; other callers just enqueue. When the queue looks empty,
' the worker releases the monitor and then checks again. Close stops further posts and throws away
' the items still waiting.
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Threading.Tasks
Imports wellevex.Tracing

Public Class ActionBlock(Of TInput)
    Implements IActionBlock(Of TInput)

    Public Action As Action(Of TInput)
    Public Trace As Trace = TraceObjects.DefaultTrace

    ''' <summary>
    ''' Inputs are stored as functions and run by the worker just before Action, so an exception
    ''' thrown by the function is traced the same way as one thrown by the action.
    ''' </summary>
    Dim _queue As New ConcurrentQueue(Of Func(Of TInput))
    Private ReadOnly _dequeueResourceMonitor As New ResourceMonitor
    Dim _isOpen As Boolean = True
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _isOpen
        End Get
    End Property
    Public ReadOnly Property Count As Integer Implements IActionBlock(Of TInput).Count
        Get
            Return _queue.Count
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(action As Action(Of TInput))
        Me.Action = action
    End Sub

    Public Sub SetAction(action As Action(Of TInput)) Implements IActionBlock(Of TInput).SetAction
        Me.Action = action
    End Sub

    Public Sub Post(item As TInput) Implements IActionBlock(Of TInput).Post
        Post(Function() item)
    End Sub

    Public Sub Post(GetInputFunction As Func(Of TInput)) Implements IActionBlock(Of TInput).Post
        If Not _isOpen Then Exit Sub
        _queue.Enqueue(GetInputFunction)
        StartDequeuing()
    End Sub

    Private Sub StartDequeuing()
        ' A worker starts only for the caller that flips the monitor from free to held. If
        ' starting the task fails, the monitor is released so a later Post can try again.
        If _dequeueResourceMonitor.TryAcquire Then
            Try
                Task.Factory.StartNew(Sub() DequeueAnInvoke())
            Catch ex As Exception
                Trace.Error(ex)
                _dequeueResourceMonitor.Release()
            End Try
        End If
    End Sub

    Public Sub Close() Implements IActionBlock(Of TInput).Close
        _isOpen = False
        Thread.MemoryBarrier
        ' Pending items are dropped by swapping in a new empty queue rather than dequeuing them.
        _queue = New ConcurrentQueue(Of Func(Of TInput))
        Thread.MemoryBarrier
    End Sub

    Private Sub DequeueAnInvoke()
        Try
            While True
                Try
                    Dim Del As Func(Of TInput) = Nothing

                    While _queue.TryDequeue(Del)
                        Try
                            Action(Del())
                        Catch ex As Exception
                            Trace.Error (ex)
                        End Try
                    End While
                Catch ex As Exception
                    Trace.Error (ex)
                Finally
                    _dequeueResourceMonitor.Release()
                End Try

                ' An item posted after the drain loop found the queue empty, but before Release,
                ' saw the monitor still held and started no worker. This recheck takes the monitor
                ' back and drains again, so that item is not left waiting.
                If _queue.Count > 0 AndAlso _dequeueResourceMonitor.TryAcquire Then
                Else
                    Exit While
                End If
            End While
        Catch ex As Exception
            Trace.Error (ex)
        End Try
    End Sub
End Class
