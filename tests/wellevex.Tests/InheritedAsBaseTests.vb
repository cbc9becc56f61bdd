Imports System.IO
Imports ProtoBuf
Imports wellevex.Messaging

<ProtoContract>
Public Class TestStatistics
    <ProtoMember(1)> Public Value As Integer
End Class

<ProtoSerializeInheritedAsBase>
Public Class TestServerStatistics
    Inherits TestStatistics
    Public LocalOnly As String
End Class

<ProtoContract>
Public Class MSG_TestStatistics
    Inherits MessageBase
    <ProtoMember(1)> Public Statistics As TestStatistics
    <ProtoMember(2)> Public Name As String
End Class

Public Class InheritedAsBaseTests

    <Fact>
    Public Sub MarkedSubclassTravelsWithItsBaseMembers()
        Dim Message As New MSG_TestStatistics With {.Name = "s", .Statistics = New TestServerStatistics With {.Value = 5, .LocalOnly = "x"}}
        Dim Stream As New MemoryStream
        Serializer.Serialize(Stream, Message)
        Stream.Position = 0
        Dim Copy = Serializer.Deserialize(Of MSG_TestStatistics)(Stream)

        Assert.Equal("s", Copy.Name)
        Assert.Equal(5, Copy.Statistics.Value)
        Assert.Null(TryCast(Copy.Statistics, TestServerStatistics)?.LocalOnly)
        Assert.Same(GetType(TestStatistics), InheritedAsBase.SerializedAs(GetType(TestServerStatistics)))
    End Sub

    <Fact>
    Public Sub TraceStringNamesTheMessageType()
        Assert.StartsWith(GetType(MSG_TestStatistics).ToString() & " :: ", New MSG_TestStatistics().TraceString)
    End Sub

End Class
