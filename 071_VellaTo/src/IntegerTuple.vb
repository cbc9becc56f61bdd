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
        ' Only an exact IntegerTuple is accepted. Any other type throws ArgumentException, and
        ' Nothing throws from GetType.
        If obj.GetType Is GetType(IntegerTuple) Then
            Dim Other As IntegerTuple = CType(obj, IntegerTuple)
            Return (Me.a = Other.a AndAlso Me.b = Other.b)
        Else
            Throw New ArgumentException("Equals failed, type of argument has to be IntegerTuple")
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR makes swapped pairs collide: (1, 2) and (2, 1) both hash to 3, and (x, x) hashes
        ' to 0.
        Return (Me.a.GetHashCode Xor Me.b.GetHashCode)
    End Function
End Class
