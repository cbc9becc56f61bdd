' Wraps one Date as a keyed, filterable entry whose key groups by whole second while equality uses
' the exact Date.
Imports VellaTo.GeneralDefinitions
<Serializable()> Public Class TimeStamp
    Implements wellevex.IHasStringKey, IFilterable

    Public Property TimeStamp As Date

    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            ' 10,000,000 ticks make one second, so two stamps within the same second share a Key
            ' but are not Equal.
            Return (TimeStamp.Ticks \ 10000000).ToString
        End Get
    End Property

    ''' <summary>
    ''' A null filter accepts every stamp.
    ''' </summary>
    Public Function MatchesFilter(Filter As MCCFilter) As Boolean Implements IFilterable.MatchesFilter
        If Not Filter Is Nothing Then
            Return Filter.MatchesTimeStamp(TimeStamp)
        Else
            Return True
        End If
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj IsNot Nothing AndAlso obj.GetType() Is GetType(TimeStamp) Then
            Return Me.TimeStamp.Equals(DirectCast(obj, TimeStamp).TimeStamp)
        End If
        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.TimeStamp.GetHashCode()
    End Function
End Class
