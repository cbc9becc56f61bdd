''' <summary>
''' List of pairs whose Add takes both parts and wraps them.
''' </summary>
Public Class TupleList(Of T1, T2)
    Inherits List(Of Tuple(Of T1, T2))

    Public Overloads Sub Add(ByVal item As T1, item2 As T2)
        MyBase.Add(New Tuple(Of T1, T2)(item, item2))
    End Sub

End Class
