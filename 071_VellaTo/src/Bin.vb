''' <summary>
''' information about a 15 minute interval in a MCC Data.
''' </summary>
<Serializable> _
Public Class Bin
    Implements wellevex.IHasStringKey
    Implements VellaTo.GeneralDefinitions.IFilterable
    Implements IComparable(Of Bin)

#Region "Public Constructors"

    ''' <summary>
    ''' Stores index, lower bound and upper bound together in one tuple, which the read-only
    ''' properties below expose; no check is made that lower is not above upper.
    ''' </summary>
    Public Sub New(ByVal index As Int32, ByVal lower As Int32, ByVal upper As Int32)
        Value = New Tuple(Of Int32, Int32, Int32)(index, lower, upper)
    End Sub

#End Region

#Region "Members"


    ''' <summary>
    ''' Item1 holds the index, Item2 the lower bound and Item3 the upper bound; nothing reassigns it
    ''' after the constructor.
    ''' </summary>
    Private Value As Tuple(Of Int32, Int32, Int32)

#End Region

#Region "StringKey Interface"

    Public ReadOnly Property Key() As String Implements wellevex.IHasStringKey.Key
        Get
            ' The key is only the lower bound as text, so two bins with the same start share a
            ' key: for example, Bin(0, 900, 1800) and Bin(1, 900, 2700) both give "900".
            Return Lower.ToString()
        End Get
    End Property

#End Region

#Region "IFilterable Interface"

    Public Function MatchesFilter(Filter As GeneralDefinitions.MCCFilter) As Boolean Implements GeneralDefinitions.IFilterable.MatchesFilter
        ' Any filter matches, so filtering never excludes a bin.
        Return True
    End Function

#End Region

    ''' <summary>
    ''' end of the bin
    ''' </summary>
    Public ReadOnly Property Upper() As Int32
        Get
            Return Value.Item3
        End Get
    End Property
    '''<summary> start of the bin</summary>
    Public ReadOnly Property Lower() As Int32
        Get
            Return Value.Item2
        End Get
    End Property
    '''<summary>the number of the bin</summary>
    Public ReadOnly Property Index() As Int32
        Get
            Return Value.Item1
        End Get
    End Property

    Public Overrides Function GetHashCode() As Int32
        ' The hash combines all three tuple items, so bins differing only in index hash
        ' differently.
        Return Value.GetHashCode()
    End Function

    Public Function CompareTo(other As Bin) As Integer Implements IComparable(Of Bin).CompareTo
        ' Orders by upper bound alone and ignores index and lower; other must not be Nothing,
        ' because its Upper is read directly.
        Return Me.Upper.CompareTo(other.Upper)
    End Function
End Class
