using System.Collections.Generic;
using ProtoBuf;
using wellevex.Messaging;
using wellevex.Messaging.Mappings;
using wellevex.Messaging.Serializer;
using Xunit;

[ProtoContract]
public class MSG_Known : MessageBase
{
    [ProtoMember(1)] public string Text { get; set; }
}

public class MessageSerializerTests
{
    static MessageSerializerTests()
    {
        MessageSerializer.Initalize(new List<MessageMapping> { new MessageMapping(30002, typeof(MSG_Known)) });
    }

    private static MessageSerializer NewSerializer() => new MessageSerializer(wellevex.Tracing.TraceObjects.DefaultTrace);

    [Fact]
    public void UnknownMessageIdIsRefused()
    {
        var serializer = NewSerializer();
        byte[] known = serializer.Serialize(new MSG_Known { Text = "a" });
        Assert.Equal("a", ((MSG_Known)serializer.Deserialize(known)).Text);

        byte[] payload = new byte[known.Length - MessageHeader.HeaderLength];
        System.Array.Copy(known, MessageHeader.HeaderLength, payload, 0, payload.Length);
        byte[] unknown = MessageHeader.GetMessageBytesWithHeader(payload, 30999, SerializerType.TaggedProtoBuf);

        Assert.Null(serializer.Deserialize(unknown));
    }

    [Fact]
    public void HeaderClaimingMoreBytesThanGivenIsRefused()
    {
        var serializer = NewSerializer();
        byte[] bytes = serializer.Serialize(new MSG_Known { Text = "abc" });
        System.Array.Resize(ref bytes, bytes.Length - 1);

        Assert.Null(serializer.GetMessageToDeserialize(bytes));
    }
}
