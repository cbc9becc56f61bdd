' Models a histogram as a list of bins, each holding an upper bound and a count, and makes it
' serializable with protobuf-net. The bin constructor appends a catch-all bin at Integer.MaxValue.
' The indexer walks the entries in list order and returns the first whose bound is at least the
' value, so lookups assume the bins were given in ascending order. Equality between histograms
' ignores entry order but compares every entry's bound and count.
Imports ProtoBuf
''' <summary>
''' IgnoreListHandling stops protobuf-net from treating this enumerable class as a plain list, so it
''' is written as a message whose Entries travel as member 1.
''' </summary>
<Serializable>
<ProtoContract(IgnoreListHandling:=True)>
Public Class Histogram
    Implements IEnumerable(Of HistogramEntry)

#Region "Properties"
    <ProtoMember(1)>
    Public Entries As List(Of HistogramEntry)
#End Region

#Region "Methods"
    ''' <summary>
    ''' For Bins {5, 10} the entries are 5, 10 and Integer.MaxValue, each with Frequency 0; the last
    ''' entry catches every value above the highest given bin.
    ''' </summary>
    Public Sub New(Bins As Integer())
        Me.Entries = New List(Of HistogramEntry)
        For Each b In Bins
            Entries.Add(New HistogramEntry With {.Bin = b})
        Next
        Entries.Add(New HistogramEntry With {.Bin = Integer.MaxValue})
    End Sub

    ''' <summary>
    ''' Leaves Entries empty; until entries are added, the indexer throws from Last.
    ''' </summary>
    Public Sub New()
        Me.Entries = New List(Of HistogramEntry)
    End Sub

    ''' <summary>
    ''' Returns the first entry with v &lt;= Bin, so bounds are inclusive. With entries 5, 10 and
    ''' MaxValue, v = 5 gives bin 5 and v = 7 gives bin 10. A value above Integer.MaxValue matches
    ''' nothing and falls through to the last entry.
    ''' </summary>
    Default Public ReadOnly Property GetEntry(v As Double) As HistogramEntry
        Get
            For Each entry In Me.Entries
                If v <= entry.Bin Then
                    Return entry
                End If
            Next
            Return Me.Entries.Last
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of HistogramEntry) Implements IEnumerable(Of HistogramEntry).GetEnumerator
        Return Me.Entries.GetEnumerator
    End Function

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me.Entries.GetEnumerator
    End Function
#End Region

#Region "Overrides"

    Public Overloads Shared Operator <>(objA As Histogram, objB As Histogram) As Boolean
        Return Not (objA = objB)
    End Operator

    ''' <summary>
    ''' Both histograms are sorted by Bin before SequenceEqual, so entry order does not matter.
    ''' SequenceEqual compares entries with HistogramEntry.Equals, which checks Bin and Frequency.
    ''' Two Nothing operands are equal; a single Nothing operand is not.
    ''' </summary>
    Public Overloads Shared Operator =(objA As Histogram, objB As Histogram) As Boolean
        If (Object.ReferenceEquals(objA, Nothing) = False) AndAlso (Object.ReferenceEquals(objB, Nothing) = False) Then
            Return (objA.OrderBy(Function(entry) entry.Bin).SequenceEqual(objB.OrderBy(Function(entry) entry.Bin)))
        Else
            Return (Object.ReferenceEquals(objA, Nothing) AndAlso Object.ReferenceEquals(objB, Nothing))
        End If
    End Operator

    ''' <summary>
    ''' TryCast turns any non-Histogram argument into Nothing, which the operator reports as unequal
    ''' to this instance.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim [cobj] As Histogram = TryCast(obj, Histogram)
        Return (Me = [cobj])
    End Function

#End Region

End Class

<Serializable>
<ProtoContract()>
Public Class HistogramEntry
    ''' <summary>
    ''' Inclusive upper bound of the bin, as used by the Histogram indexer.
    ''' </summary>
    <ProtoMember(1)>
    Public Bin As Integer
    <ProtoMember(2)>
    Public Frequency As Integer

    Public Overloads Shared Operator <>(objA As HistogramEntry, objB As HistogramEntry) As Boolean
        Return Not (objA = objB)
    End Operator

    ''' <summary>
    ''' Value equality on Bin and Frequency, with the same Nothing rules as the Histogram operator.
    ''' </summary>
    Public Overloads Shared Operator =(objA As HistogramEntry, objB As HistogramEntry) As Boolean
        If (Object.ReferenceEquals(objA, Nothing) = False) AndAlso (Object.ReferenceEquals(objB, Nothing) = False) Then
            Return (objA.Bin = objB.Bin AndAlso objA.Frequency = objB.Frequency)
        Else
            Return (Object.ReferenceEquals(objA, Nothing) AndAlso Object.ReferenceEquals(objB, Nothing))
        End If
    End Operator

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim [cobj] As HistogramEntry = TryCast(obj, HistogramEntry)
        Return (Me = [cobj])
    End Function

End Class
