/*
 * Builds and parses the fixed 7-byte header that precedes every serialized message: a 4-byte body
 * length, a 2-byte message ID and a 1-byte serializer kind. BinaryWriter writes these in
 * little-endian order. On send, the static Write overloads and GetMessageBytesWithHeader produce
 * the header. On receive, the Stream constructor reads the same three fields back in the same
 * order. PingHeader is a prebuilt header with no body.
 */
using System.IO;

namespace wellevex.Messaging.Serializer
{
  public class MessageHeader
  {
    /// <summary>
    /// 4 + 2 + 1 bytes, which must match the widths written and read below.
    /// </summary>
    public const int HeaderLength = 7;

    public int MessageLength;
    public short MessageID;
    public SerializerType Serializer;

    /// <summary>
    /// Built once when the type is initialized; its length of 0 tells a reader that no body
    /// follows.
    /// </summary>
    public static byte[] PingHeader = GetPingHeader();

    public MessageHeader(int Length, SerializerType Serializer)
    {
      this.MessageLength = Length;
      this.Serializer = Serializer;
    }
    public MessageHeader(ref Stream Stream)
    {
      BinaryReader Reader = new BinaryReader(Stream);
      this.MessageLength = Reader.ReadInt32();
      this.MessageID = Reader.ReadInt16();
      this.Serializer = (SerializerType)Reader.ReadByte();
    }

    public static void Write(MemoryStream Stream, byte[] MessageBytes, SerializerType SerializerType)
    {
      BinaryWriter Writer = new BinaryWriter(Stream);

      Writer.Write(MessageBytes.Length);
      Writer.Write((short)1); // SerializedMessage does not contain ID
      // In a checked context, a serializer value above 255 throws OverflowException instead of
      // wrapping.
      Writer.Write(checked((byte)SerializerType));
      Writer.Flush();
    }
    public static void Write(MemoryStream Stream, byte[] MessageBytes, short MessageID, SerializerType SerializerType)
    {
      BinaryWriter Writer = new BinaryWriter(Stream);

      Writer.Write(MessageBytes.Length);
      Writer.Write(MessageID);
      Writer.Write(checked((byte)SerializerType));
      Writer.Flush();
    }

    public static byte[] GetMessageBytesWithHeader(byte[] SerializedMessageWithoutHeader, short MessageID, SerializerType SerializerType)
    {

      // The capacity is exact. For example, a 10-byte body with ID 5 and TaggedProtoBuf gives 17
      // bytes: 0A 00 00 00 05 00 02, then the body.
      MemoryStream Stream = new MemoryStream(checked(HeaderLength + SerializedMessageWithoutHeader.Length));
      Write(Stream, SerializedMessageWithoutHeader, MessageID, SerializerType);
      Stream.Write(SerializedMessageWithoutHeader, 0, SerializedMessageWithoutHeader.Length);
      return Stream.ToArray();

    }

    private static byte[] GetPingHeader()
    {
      int MessageLength = 0;
      short MessageID = 1;
      SerializerType SerializerType = SerializerType.Ping;

      MemoryStream Stream = new MemoryStream();
      BinaryWriter Writer = new BinaryWriter(Stream);
      Writer.Write(MessageLength);
      Writer.Write(MessageID);
      Writer.Write(checked((byte)SerializerType));
      Writer.Flush();

      return Stream.ToArray();
    }
  }
}
