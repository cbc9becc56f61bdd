' A lock-free busy flag: TryAcquire succeeds only for the caller that swaps it from 0 to 1.
' Release resets it without checking who holds it.
Imports System.Threading
Public Class ResourceMonitor
    Private InUse As Integer = 0
    Public Function TryAcquire() As Boolean
        Return Interlocked.Exchange(InUse, 1) = 0
    End Function
    Public Sub Release()
        Thread.MemoryBarrier
        InUse = 0
        Thread.MemoryBarrier
    End Sub
    Public Function IsFree() As Boolean
        Thread.MemoryBarrier
        Return InUse = 0
    End Function
End Class
