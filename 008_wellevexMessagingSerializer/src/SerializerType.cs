/*
 * Serializer kinds stored in the header's last byte, so values must fit a byte.
 */
namespace wellevex.Messaging.Serializer
{
  public enum SerializerType : int
  {
    BF = 0,
    BFCompressed = 1,
    TaggedProtoBuf = 2,
    Ping = 3,
    DeflateTaggedProtoBuf = 4
  }
}
