' Tracks the abandon rate over a sliding window of the most recent calls. Every call bumps one of
' the two counters and puts its outcome on CallsConsidered; once the total passes
' MaxNumberOfCalls, RemoveCall takes the oldest outcome off the queue and lowers the matching
' counter. AbandonRate divides abandoned by all calls.
Imports System.Collections.Concurrent
Imports System.Threading

Public Class CallCounter
    Public Abandoned As Integer
    Public NotAbandoned As Integer
    Public MaxNumberOfCalls As Integer
    Public CallsConsidered As ConcurrentQueue(Of Boolean) = New ConcurrentQueue(Of Boolean)

    Private Lock As Object

    Public Sub New(ByVal MaxNumberOfCalls As Integer)
        Lock = New Object
        Me.MaxNumberOfCalls = MaxNumberOfCalls
    End Sub

    Public Sub AddAbandoned()
        SyncLock Lock
            Abandoned += 1
        End SyncLock
        CallsConsidered.Enqueue(True)
        RemoveCall()
    End Sub

    Public Sub AddNotAbandoned()
        SyncLock Lock
            NotAbandoned += 1
        End SyncLock
        CallsConsidered.Enqueue(False)
        RemoveCall()
    End Sub

    Public ReadOnly Property AllCalls As Integer
        Get
            Return Abandoned + NotAbandoned
        End Get
    End Property

    Private Sub RemoveCall()
        SyncLock Lock
            ' Example with MaxNumberOfCalls 3 and outcomes abandoned, not, not, abandoned: the
            ' fourth call makes 4 calls, the first outcome is dequeued, and Abandoned drops to 1,
            ' so AbandonRate gives 1/3.
            If AllCalls > MaxNumberOfCalls Then
                ' enough calls to clear up again
                If CallsConsidered.Count > MaxNumberOfCalls Then
                    Dim Removed As Boolean
                    If CallsConsidered.TryDequeue(Removed) Then
                        If Removed Then
                            ' removed call has been abandoned
                            Abandoned -= 1
                        Else
                            NotAbandoned -= 1
                        End If
                    End If
                End If
            End If
        End SyncLock
    End Sub


    Public Function AbandonRate() As Double
        SyncLock Lock
            If AllCalls > 0 Then
                Return Abandoned / AllCalls
            End If
        End SyncLock
        Return 0
    End Function

End Class
