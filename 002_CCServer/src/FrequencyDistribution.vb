' Counts how often each integer value occurs and keeps a running cumulative table, so that the
' number of events in a value range comes from two lookups. AddEvent and RemoveEvent update the
' plain counts, the cumulative table, the event count and the sum together under one lock.
' SumOfFrequencies reads the cumulative table, and the Probability functions divide a range count
' by the count of events at or above a lower bound, giving a probability conditioned on that
' bound.
Imports System.Collections.Concurrent

''' <summary>
''' Pairs a distribution with one value for it.
''' </summary>
Public Class EventTupel
    Public FrequencyDistribution As FrequencyDistribution
    Public Value As Integer
End Class

Public Class FrequencyDistribution
    Private FrequencyDistributionLock As Object


    Public Const MinNumberOfEvents As Integer = 50
    Public NumberOfEvents As Integer
    Public SumOfValues As Integer = 0
    ''' <summary>
    ''' Holds only values that currently occur; a value whose count drops to 0 is removed, so Min
    ''' and Max reflect present values.
    ''' </summary>
    Private Frequencies As New SortedDictionary(Of Integer, Integer)
    ''' <summary>
    ''' Key k holds the number of events with value at most k; the keys run from 0 without gaps, so
    ''' Count - 1 is the largest key, which relies on all values being non-negative.
    ''' </summary>
    Private CumulatedFrequencies As New SortedDictionary(Of Integer, Integer)


    Public Sub New()
        FrequencyDistributionLock = New Object
    End Sub


    Public Sub AddEvent(ByVal Value As Integer)
        SyncLock FrequencyDistributionLock
            NumberOfEvents += 1
            SumOfValues += Value
            If Not Frequencies.ContainsKey(Value) Then
                Frequencies.Add(Value, 1)
            Else
                Frequencies(Value) += 1
            End If

            If CumulatedFrequencies.ContainsKey(Value) Then
                ' Every key from Value up to the largest one counts this event.
                For c As Integer = Value To CumulatedFrequencies.Count - 1
                    CumulatedFrequencies(c) += 1
                Next
            Else
                ' cumulates frequency
                Dim CumSoFar As Integer = 0
                ' Example: the table holds keys 0 to 2 with 0, 1, 2 and value 4 arrives; CumSoFar
                ' is 2, keys 3 and 4 are added with 2, and key 4 is then set to 3.
                If CumulatedFrequencies.Count > 0 Then
                    CumSoFar = CumulatedFrequencies.Item(CumulatedFrequencies.Count - 1)
                Else
                    CumSoFar = 0
                End If
                For c As Integer = CumulatedFrequencies.Count To Value
                    CumulatedFrequencies.Add(c, CumSoFar)
                Next
                CumulatedFrequencies.Item(Value) = CumSoFar + 1
            End If
        End SyncLock
    End Sub

    Public Sub RemoveEvent(ByVal EventToRemove As Integer)
        SyncLock FrequencyDistributionLock
            NumberOfEvents -= 1
            SumOfValues -= EventToRemove
            If Frequencies.ContainsKey(EventToRemove) Then
                Frequencies(EventToRemove) -= 1
                If Frequencies(EventToRemove) = 0 Then Frequencies.Remove(EventToRemove)
            End If

            ' Every cumulative entry from the value upward loses one, so only values that were
            ' added before should be removed.
            For c As Integer = EventToRemove To CumulatedFrequencies.Count - 1
                CumulatedFrequencies(c) -= 1
            Next

        End SyncLock
    End Sub

    Public ReadOnly Property Min() As Integer
        Get
            SyncLock FrequencyDistributionLock
                If Frequencies.Count > 0 Then
                    Return Frequencies.First.Key
                Else
                    Return 0
                End If
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Max() As Integer
        Get
            SyncLock FrequencyDistributionLock
                If Frequencies.Count > 0 Then
                    Return Frequencies.Last.Key
                Else
                    Return 0
                End If
            End SyncLock
        End Get
    End Property

    Public Function Frequency(ByVal Point As Integer) As Integer
        SyncLock FrequencyDistributionLock
            If Frequencies.ContainsKey(Point) Then
                Return Frequencies.Item(Point)
            End If
        End SyncLock
        Return 0
    End Function

    Public Function SumOfFrequencies(ByVal LowerBoundOfSampleSpace As Integer, ByVal Width As Integer) As Integer
        If NumberOfEvents < 1 Then Return 0
        If Width <= 0 Then Return 0

        Dim Result As Integer = 0
        ' Despite its name this is the upper end of the range, inclusive: lower bound 1 with width
        ' 2 covers values 1 and 2.
        Dim nOfSamples As Integer = LowerBoundOfSampleSpace + (Width - 1)

        SyncLock FrequencyDistributionLock
            If LowerBoundOfSampleSpace > CumulatedFrequencies.Count - 1 Then Return 0

            Dim LowerBoundCondition As Integer = If(CumulatedFrequencies.ContainsKey(LowerBoundOfSampleSpace - 1), CumulatedFrequencies.Item(LowerBoundOfSampleSpace - 1), 0)

            ' An upper end past the table is clipped to the largest key, so the result counts
            ' everything from the lower bound up.
            If nOfSamples > CumulatedFrequencies.Count - 1 Then
                Result = CumulatedFrequencies.Item(CumulatedFrequencies.Count - 1) - LowerBoundCondition
            ElseIf CumulatedFrequencies.ContainsKey(nOfSamples) Then
                Result = CumulatedFrequencies.Item(nOfSamples) - LowerBoundCondition
            End If
        End SyncLock
        Return Result
    End Function

    ''' <summary>
    ''' Counts events with a value at or above the lower bound, as the last cumulative entry minus
    ''' the entry just below the bound.
    ''' </summary>
    Public Function SumOfFrequencies(ByVal LowerBoundOfSampleSpace As Integer) As Integer
        If NumberOfEvents < 1 Then Return 0
        SyncLock FrequencyDistributionLock
            If LowerBoundOfSampleSpace > CumulatedFrequencies.Count - 1 Then Return 0
            ' Frequency takes the same lock again, which works because SyncLock can be reentered
            ' by the thread that holds it.
            If LowerBoundOfSampleSpace = CumulatedFrequencies.Count - 1 Then Return Frequency(LowerBoundOfSampleSpace)

            Dim LowerBoundCondition As Integer = If(CumulatedFrequencies.ContainsKey(LowerBoundOfSampleSpace - 1), CumulatedFrequencies.Item(LowerBoundOfSampleSpace - 1), 0)
            Return CumulatedFrequencies.Item(CumulatedFrequencies.Count - 1) - LowerBoundCondition
        End SyncLock
    End Function

    Public Function Probability(ByVal Lowerbound As Integer, ByVal Width As Integer) As Double
        If Width <= 0 Then Return 0
        ' Example: with values 1, 2 and 4, Probability(2, 1) divides 1 event at value 2 by 2
        ' events at or above 2 and gives 0.5.
        Dim SumToEqualOrHigherThanLowerBound As Integer = SumOfFrequencies(Lowerbound)
        If SumToEqualOrHigherThanLowerBound > 0 Then
            Return SumOfFrequencies(Lowerbound, Width) / SumToEqualOrHigherThanLowerBound
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same as the two-argument form, except that the condition bound and the interval start are
    ''' given separately.
    ''' </summary>
    Public Function Probability(ByVal LowerboundOfSampleSpace As Integer, ByVal LowerBoundOfInterval As Integer, ByVal Width As Integer) As Double
        If Width <= 0 Then Return 0
        Dim SumToEqualOrHigherThanLowerBound As Integer = SumOfFrequencies(LowerboundOfSampleSpace)
        If SumToEqualOrHigherThanLowerBound > 0 Then
            Return SumOfFrequencies(LowerBoundOfInterval, Width) / SumToEqualOrHigherThanLowerBound
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gives the share of the events at or above the lower bound that have exactly this value.
    ''' </summary>
    Public Function ProbabilityAtPoint(ByVal LowerBoundOfSampleSpace As Integer, ByVal Point As Integer) As Double
        If LowerBoundOfSampleSpace > Point Then Return 0
        SyncLock FrequencyDistributionLock
            If Frequencies.ContainsKey(Point) Then
                Dim SumToEqualOrHigherThanLowerBound As Integer = SumOfFrequencies(LowerBoundOfSampleSpace)
                If SumToEqualOrHigherThanLowerBound > 0 Then
                    Return Frequencies.Item(Point) / SumToEqualOrHigherThanLowerBound
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End SyncLock
    End Function


    ''' <summary>
    ''' Up to 10 events give the default; otherwise, for example, 11 events summing to 55 give 5
    ''' plus 0.5, that is 5.5.
    ''' </summary>
    Public Function Average(Optional DefaultValue As Double = 0) As Double
        If NumberOfEvents <= 10 Then Return DefaultValue
        Return CDbl(SumOfValues) / CDbl(NumberOfEvents) + 0.5
    End Function

End Class
