Imports System.Collections.Concurrent
Imports System.Threading
Imports wellevex.DataFlow

Public Class ActionBlockTests
    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > until
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    <Fact>
    Public Sub RunsQueuedItemsInOrderAndSkipsAFailingOne()
        Dim seen As New ConcurrentQueue(Of Integer)
        Dim block As IActionBlock(Of Integer) = New ActionBlock(Of Integer)(
            Sub(i)
                If i = 3 Then Throw New InvalidOperationException("bad item")
                seen.Enqueue(i)
            End Sub)
        For i = 1 To 100
            block.Post(i)
        Next
        Assert.True(WaitFor(Function() seen.Count = 99))
        Assert.Equal(Enumerable.Range(1, 100).Where(Function(i) i <> 3), seen.ToArray())
    End Sub

    <Fact>
    Public Sub ClosedBlockDropsPosts()
        Dim count As Integer
        Dim block As New ActionBlock(Of Integer)(Sub(i) Interlocked.Increment(count))
        block.Close()
        block.Post(1)
        Thread.Sleep(200)
        Assert.Equal(0, count)
        Assert.False(block.IsOpen)
    End Sub

    <Fact>
    Public Sub TimerBlockFiresUntilStopped()
        Dim count As Integer
        Using block As New TimerTriggeredActionBlock(50, False, Function() False) With {.Action = Sub() Interlocked.Increment(count)}
            Assert.True(WaitFor(Function() count >= 3))
            block.StopTimer()
            Thread.Sleep(150)
            Dim stopped = count
            Thread.Sleep(300)
            Assert.Equal(stopped, count)
            ' Invoke still runs the action at once.
            block.Invoke()
            Assert.True(WaitFor(Function() count = stopped + 1))
        End Using
    End Sub

    <Fact>
    Public Sub TimerSkipsWhileStartConditionSaysStoppedAndOneShotRunsOnce()
        Dim stopped As Boolean = True
        Dim count As Integer
        Using block As New TimerTriggeredActionBlock(30, False, Function() stopped, Nothing, True, True) With {.Action = Sub() Interlocked.Increment(count)}
            Thread.Sleep(200)
            Assert.Equal(0, count)
            stopped = False
            Assert.True(WaitFor(Function() count >= 2))
        End Using
        Dim shots As Integer
        Dim oneShot As ITimerTriggeredActionBlock = New TimerTriggeredActionBlock(0, False, Function() False)
        oneShot.Action = Sub() Interlocked.Increment(shots)
        oneShot.AutoRestart = False
        oneShot.Interval = 30
        oneShot.StartTimer()
        Assert.True(WaitFor(Function() shots = 1))
        Thread.Sleep(200)
        Assert.Equal(1, shots)
        oneShot.Dispose()
    End Sub
End Class
