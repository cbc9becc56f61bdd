Imports wellevex.Serializer
Imports wellevex.Versioning

Public Class ProtoBufSerializerTests
    <Fact>
    Public Sub RoundTripAndDeepClone()
        Dim v As New VersionNumber(5, 1, 22, 3)
        Dim bytes = ProtoBufSerializer.Serialize(v)
        Dim back = ProtoBufSerializer.Deserialize(Of VersionNumber)(bytes)
        Assert.Equal(v, back)
        Dim clone = ProtoBufSerializer.DeepClone(v)
        Assert.NotSame(v, clone)
        Assert.Equal(v, clone)
        Assert.Null(ProtoBufSerializer.Serialize(Of VersionNumber)(Nothing))
    End Sub

    <Fact>
    Public Sub BinaryFormatterRoundTrip()
        Dim list As New List(Of String) From {"a", "b"}
        Assert.Equal(list, BFSerializer.Deserialize(Of List(Of String))(BFSerializer.Serialize(list)))
    End Sub
End Class
