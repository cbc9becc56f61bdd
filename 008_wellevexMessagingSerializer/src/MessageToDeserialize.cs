/*
 * One parsed frame: body bytes, message ID and serializer kind.
 */
namespace wellevex.Messaging.Serializer
{
  public class MessageToDeserialize
  {
    public byte[] Message;
    public short MessageID;
    public SerializerType SerializerType;
  }
}
