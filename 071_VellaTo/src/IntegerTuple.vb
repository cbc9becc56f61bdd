Imports ProtoBuf

<Serializable()> <ProtoContract()> Public Class IntegerTuple
    <ProtoMember(1)> Public Property a As Integer
    <ProtoMember(2)> Public Property b As Integer

    Public Sub New()
        ' Empty Constructor needed for Serialisation
    End Sub

    Public Sub New(a As Integer, b As Integer)
        Me.a = a
        Me.b = b
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Only an exact IntegerTuple can be equal. Any other type, and Nothing, give False.
        If obj IsNot Nothing AndAlso obj.GetType Is GetType(IntegerTuple) Then
            Dim Other As IntegerTuple = CType(obj, IntegerTuple)
            Return (Me.a = Other.a AndAlso Me.b = Other.b)
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR makes swapped pairs collide: (1, 2) and (2, 1) both hash to 3, and (x, x) hashes
        ' to 0.
        Return (Me.a.GetHashCode Xor Me.b.GetHashCode)
    End Function
End Class
