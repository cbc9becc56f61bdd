Imports System.Threading

''' <summary>
''' Counts abandoned and answered calls and shrinks both counters once their sum exceeds
''' MaxNumberOfCalls.
''' </summary>
Public Class AbandonRateIndicator

#Region "CallCounter"
    Public Property Abandoned As Integer
    Public Property NotAbandoned As Integer
    Public Property MaxNumberOfCalls As Integer
    Public Property TargetAbandonRate As Integer
#End Region

    Private Lock As Object

    Public Sub New()
        Lock = New Object
        ' TargetAbandonRate starts at 0 until it is set.
        MaxNumberOfCalls = 3000
    End Sub

    Public Sub AddAbandoned()
        SyncLock Lock
            Abandoned += 1
        End SyncLock
        RemoveCalls()
    End Sub

    Public Sub AddNotAbandoned()
        SyncLock Lock
            NotAbandoned += 1
        End SyncLock
        RemoveCalls()
    End Sub

    Public ReadOnly Property NumberOfCalls As Integer
        Get
            Return Abandoned + NotAbandoned
        End Get
    End Property

    ''' <summary>
    ''' Each trim removes a block of 100 calls split by TargetAbandonRate. With target 5, Abandoned
    ''' 40 and NotAbandoned 2961, the counters become 35 and 2866.
    ''' </summary>
    Private Sub RemoveCalls()
        SyncLock Lock
            ' enough calls to clear up again
            If NumberOfCalls > MaxNumberOfCalls Then
                ' MaxNumberOfCalls is supposed to represent 100% metric
                ' Predefined percentage of "abandoned" MaxNumberOfCalls shall be used to adjust this meter
                If Abandoned > TargetAbandonRate Then
                    ' Abandoned represent "percentage" of abandoned calls
                    Abandoned = Abandoned - TargetAbandonRate
                    If NotAbandoned >= (100 - TargetAbandonRate) Then
                        NotAbandoned = NotAbandoned - (100 - TargetAbandonRate)
                    Else
                        ' should not reach this level
                        NotAbandoned = 0
                    End If
                Else
                    ' calculate difference out if not abandoned
                    If Abandoned > 0 Then
                        ' Drops all abandoned calls and a matching share of answered ones: with
                        ' target 5 and 3 abandoned, Ceiling(95 / 5 * 3) = 57. A target of 0
                        ' reaches this line only when Abandoned is 0.
                        NotAbandoned = NotAbandoned - CInt(Math.Ceiling((100 - TargetAbandonRate) / TargetAbandonRate * Abandoned))
                    End If
                    Abandoned = 0
                End If

                ' Protection against measurice excess (counter overflow) - should not be a problem (in case an unlikely enorm high counter reaches)
                If NotAbandoned > MaxNumberOfCalls Then NotAbandoned = MaxNumberOfCalls
                If Abandoned > MaxNumberOfCalls Then Abandoned = MaxNumberOfCalls
                ' remaining Abandons are maintained and accumulated
            End If

        End SyncLock
    End Sub

    ''' <summary>
    ''' indication factor between 0% and 100%
    ''' </summary>
    ''' <returns></returns>
    Public Function Indicator() As Double
        ' calculates a factor 0% up to 100%
        SyncLock Lock
            If NumberOfCalls > 0 Then
                ' A fraction from 0 to 1, not a percentage; VB's / divides as Double.
                Return Abandoned / NumberOfCalls
            End If
        End SyncLock
        Return 0
    End Function

End Class
