' Like ActionBlock, this runs a caller-supplied action on queued inputs one at a time on a
' background task, and it adds Suspend and Resume. Suspend raises a halt flag, which the worker
' checks before each dequeue and after each action, and then waits until the worker has released
' the ResourceMonitor. Resume clears the flag and starts a worker. Items that stay queued while
' the block is suspended are processed after Resume.
Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Threading
Imports System.Threading.Tasks
Imports wellevex.Tracing

Public Class StoppableActionBlock(Of TInput)
    Private ReadOnly DequeueResourceMonitor As New ResourceMonitor
    Public Action As Action(Of TInput)
    Dim Queue As New ConcurrentQueue(Of Func(Of TInput))
    Public Trace As Trace = TraceObjects.DefaultTrace

    ''' <summary>
    ''' Returns a snapshot list of the pending input functions without calling them.
    ''' </summary>
    Public ReadOnly Property Items As IEnumerable(Of Func(Of TInput))
        Get
            Return Queue.ToList
        End Get
    End Property

    Private _IsHalted As Boolean = False
    Public ReadOnly Property Suspended As Boolean
        Get
            Return _IsHalted
        End Get
    End Property

    Dim _IsOpen As Boolean = True
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _IsOpen
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Queue.Count
        End Get
    End Property

    Public Sub New(Action As Action(Of TInput))
        Me.Action = Action
    End Sub

    Public Sub Post(Item As TInput)
        Post(Function() Item)
    End Sub

    Public Sub Post(GetInputFunction As Func(Of TInput))
        If Not _IsOpen Then Exit Sub
        Queue.Enqueue(GetInputFunction)
        StartDequeueing()
    End Sub

    Private Sub StartDequeueing()
        If DequeueResourceMonitor.TryAcquire Then
            Try
                Task.Factory.StartNew(Sub() DequeueAnInvoke())
            Catch ex As Exception
                Trace.Error(ex)
                DequeueResourceMonitor.Release()
            End Try
        End If
    End Sub

    Public Sub Close()
        _IsOpen = False
        Thread.MemoryBarrier
        Queue = New ConcurrentQueue(Of Func(Of TInput))
        Thread.MemoryBarrier
    End Sub

    Private Sub DequeueAnInvoke()
        Try
            While True
                Try
                    Dim Del As Func(Of TInput) = Nothing
                    While Not Suspended AndAlso Queue.TryDequeue(Del)
                        Try
                            Action(Del())
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                        If _IsHalted Then
                            ' Exiting here still runs the Finally below. The monitor is therefore
                            ' released, and items not yet dequeued wait for Resume.
                            Exit Sub
                        End If
                    End While
                Catch ex As Exception
                    Trace.Error(ex)
                Finally
                    DequeueResourceMonitor.Release()
                End Try
                ' Checking Suspended here keeps a halted worker from taking the monitor back and
                ' carrying on.
                If Queue.Count > 0 AndAlso Not Suspended AndAlso DequeueResourceMonitor.TryAcquire Then
                Else
                    Exit While
                End If
            End While
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub [Resume]()
        _IsHalted = False
        ' This may start a worker even when the queue is empty; that worker finds nothing to do
        ' and releases the monitor.
        StartDequeueing()
    End Sub

    Public Sub Suspend()
        _IsHalted = True
        ' Polls every 50 ms. Once the monitor is seen free, no action of this block is running, so
        ' on return the caller knows the work is paused.
        Do
            Thread.Sleep(50)
        Loop Until DequeueResourceMonitor.IsFree()
    End Sub
End Class
