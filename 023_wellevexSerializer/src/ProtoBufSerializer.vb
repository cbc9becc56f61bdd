' Wraps protobuf-net to turn reference-type objects into byte arrays, read them back as T, and
' deep-copy them. Nothing passes through each method unchanged.
Imports ProtoBuf

Public Module ProtoBufSerializer
    Public Function Serialize(Of T As Class)(objectToSerialize As T) As Byte()
        If objectToSerialize Is Nothing Then Return Nothing
        Dim memStream As New IO.MemoryStream()
        ProtoBuf.Serializer.Serialize(memStream, objectToSerialize)
        Return memStream.ToArray()
    End Function

    Public Function Deserialize(Of T As Class)(serializedMessage As Byte()) As T
        If serializedMessage Is Nothing Then Return Nothing
        ' The stream wraps the given array directly, and it already starts at position zero.
        Dim memStream As New IO.MemoryStream(serializedMessage) With {.Position = 0}
        Return ProtoBuf.Serializer.Deserialize(Of T)(memStream)
    End Function

    Public Function DeepClone(Of T As Class)(ByVal objectToClone As T) As T
        If objectToClone Is Nothing Then Return Nothing
        ' The copy is made by protobuf-net itself rather than through the Serialize and
        ' Deserialize methods above.
        Return ProtoBuf.Serializer.DeepClone(objectToClone)
    End Function

End Module
