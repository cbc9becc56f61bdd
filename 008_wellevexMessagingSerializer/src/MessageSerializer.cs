/*
 * Maps message types to short IDs and converts MessageBase objects to header-framed protobuf bytes
 * and back. Initalize fills the shared static tables once: the mapping lists supply type-to-ID
 * entries, and each entry gets a compiled serializer keyed by type and a deserializer keyed by ID.
 * Serialize looks up the runtime type, encodes the message, compresses bodies over 1000 bytes and
 * prepends a MessageHeader. Deserialize parses that header, picks the deserializer by ID and
 * decompresses when the header says so. Initalize must run before any instance call, or every
 * lookup finds nothing; failures are traced and return null instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq.Expressions;
using System.Reflection;

namespace wellevex.Messaging.Serializer
{
  public class MessageSerializer
  {

    /// <summary>
    /// Bodies up to and including this size are sent as is. For example, a 1000-byte body stays
    /// uncompressed and a 1001-byte body is compressed.
    /// </summary>
    private const int MaxUncompressedMessageSize = 1000;

    private readonly wellevex.Tracing.Trace Trace;

    /// <summary>
    /// Read outside the lock as the fast path of the double-checked initialization. It is set only
    /// after every table has been built.
    /// </summary>
    public static bool IsIntialized = false;

    private static readonly object InitializeLock = new object();

    /// <summary>
    /// Filled by AddMappingList. The ID goes into the header and selects the deserializer on the
    /// receiving side.
    /// </summary>
    private static Dictionary<Type, short> _MessageIDs = new Dictionary<Type, short>();
    public static Dictionary<Type, short> MessageIDs
    {
      get
      {
        return _MessageIDs;
      }
      set
      {
        _MessageIDs = value;
      }
    }

    /// <summary>
    /// Keyed by exact runtime type, so a subclass needs its own mapping before Serialize can find
    /// it.
    /// </summary>
    public static readonly Dictionary<Type, Func<MessageBase, byte[]>> Serializers =
        new Dictionary<Type, Func<MessageBase, byte[]>>(); // Type -> Serializer

    public static readonly Dictionary<short, Func<byte[], object>> Deserializers =
        new Dictionary<short, Func<byte[], object>>(); // MessageID -> Deserializer


    /// <summary>
    /// Looked up by name through reflection; during initialization each one is closed over a
    /// concrete message type with MakeGenericMethod.
    /// </summary>
    public static readonly MethodInfo SerializeMethodInfo = typeof(MessageSerializer).GetMethod("SerializeMethod");
    public static readonly MethodInfo DeserializeAndTraceMethodInfo = typeof(MessageSerializer).GetMethod("DeserializeAndTraceMethod");
    public static readonly MethodInfo DeserializeMethodInfo = typeof(MessageSerializer).GetMethod("DeserializeMethod");
    public static readonly MethodInfo InitializeProtoBufMethod = typeof(MessageSerializer).GetMethod("InitializeProtoBuf");


    public MessageSerializer(string TraceFacilityName, ref TraceSwitch TraceSwitch)
    {
      this.Trace = new wellevex.Tracing.Trace(new wellevex.Tracing.TraceFacility(TraceFacilityName), TraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion());
    }
    public MessageSerializer(wellevex.Tracing.Trace Trace)
    {
      this.Trace = Trace;
    }


    public static void Initalize(params List<wellevex.Messaging.Mappings.MessageMapping>[] MappingArray)
    {
      if (!IsIntialized)
      {
        lock (InitializeLock)
        {
          // This second check, inside the lock, stops a thread that waited on the lock from
          // building the tables again.
          if (!IsIntialized)
          {
            // The model must know the ProtoSerializeInheritedAsBase sub-types before the serializers are prepared below.
            wellevex.Messaging.InheritedAsBase.Register();

            foreach (List<wellevex.Messaging.Mappings.MessageMapping> MappingList in MappingArray) // Load the mapping lists from each assembly
            {
              // Null lists are skipped instead of causing a failure.
              if (MappingList != null) AddMappingList(MappingList);
            }

            foreach (KeyValuePair<Type, short> MessageIDType in MessageIDs) // For each registered message (serializable type), check the serializer type to create the methods
            {
              // Preparation errors are logged by InitializeProtoBuf and do not stop
              // initialization.
              InitializeProtoBufMethod.MakeGenericMethod(MessageIDType.Key).Invoke(null, null);
              if (!Serializers.ContainsKey(MessageIDType.Key))
              {
                Func<object, byte[]> Serializer = CreateSerializer(MessageIDType.Key, MessageIDType.Value);
                // A null serializer means the build failed and is not stored, so that type later
                // takes the "No Serializer found" path.
                if (Serializer != null) Serializers.Add(MessageIDType.Key, Serializer);
              }
              else
              {
                throw new Exception("Duplicate Message type [" + MessageIDType.Key.ToString() + "] found");
              }

              if (!Deserializers.ContainsKey(MessageIDType.Value))
              {
                Func<byte[], object> Deserializer = CreateDeserializer(MessageIDType.Key);
                if (Deserializer != null) Deserializers.Add(MessageIDType.Value, Deserializer);
              }
              else
              {
                // Two types mapped to the same Tag end here. The exception leaves IsIntialized
                // false and the tables partly filled.
                throw new Exception("Duplicate Message identifier [" + MessageIDType.Value.ToString() + "] found");
              }
            }

            IsIntialized = true;
          }
        }
      }
    }

    private static void AddMappingList(List<wellevex.Messaging.Mappings.MessageMapping> MappingList)
    {
      foreach (wellevex.Messaging.Mappings.MessageMapping Mapping in MappingList)
      {
        if (!MessageIDs.ContainsKey(Mapping.Type))
        {
          // The checked cast throws OverflowException for a Tag outside -32768..32767 instead of
          // truncating it to a different ID.
          MessageIDs.Add(Mapping.Type, checked((short)Mapping.Tag));
        }
        else
        {
          throw new Exception("Duplicate Message type [" + Mapping.Type.ToString() + "] found");
        }
      }
    }




    /// <summary>
    /// Returns null, after tracing, for a null message, an unmapped type or any serializer error.
    /// </summary>
    public byte[] Serialize(MessageBase Message)
    {
      try
      {
        Type MessageType = Message.GetType();
        if (Serializers.ContainsKey(MessageType))
        {

          byte[] SerializedMessageWithoutHeader = Serializers[MessageType](Message);
          short MessageID = MessageIDs[MessageType];

          // The header kind chosen here tells Deserialize whether it must decompress.
          if (SerializedMessageWithoutHeader.Length <= MaxUncompressedMessageSize)
          {
            byte[] Bytes = MessageHeader.GetMessageBytesWithHeader(SerializedMessageWithoutHeader, MessageID, SerializerType.TaggedProtoBuf);

            Trace.Info("Serialized ", MessageType, " (", Bytes.Length, ")");
            return Bytes;
          }
          else
          {
            byte[] CompressedMessage = Compress(SerializedMessageWithoutHeader);
            byte[] Bytes = MessageHeader.GetMessageBytesWithHeader(CompressedMessage, MessageID, SerializerType.DeflateTaggedProtoBuf);

            // Logs the framed size, then the size without compression; a 1200-byte body logs " /
            // 1207".
            Trace.Info("Serialized ", MessageType, " (", Bytes.Length, " / ", checked(SerializedMessageWithoutHeader.Length + MessageHeader.HeaderLength), ")");
            return Bytes;
          }

        }
        else
        {
          Trace.Info("No Serializer found for Message ", Message);
        }
      }
      catch (Exception ex)
      {
        Trace.Error("Serializing ", Message, " failed ", ex);
      }

      return null;
    }

    public byte[] Compress(byte[] bytesToCompress)
    {
      using (ZstdNet.Compressor compressor = new ZstdNet.Compressor())
      {
        // Wrap produces a Zstd frame, which only Decompress below reads back.
        return compressor.Wrap(bytesToCompress);
      }
    }

    public byte[] Decompress(byte[] bytesToDecompress)
    {
      using (ZstdNet.Decompressor compressor = new ZstdNet.Decompressor())
      {
        // int.MaxValue sets no practical limit on the decompressed size.
        return compressor.Unwrap(bytesToDecompress, int.MaxValue);
      }
    }

    public MessageBase Deserialize(byte[] Bytes)
    {
      try
      {
        // If header parsing returns null, the overload below fails inside its own try and also
        // returns null.
        return Deserialize(GetMessageToDeserialize(Bytes));

      }
      catch (Exception ex)
      {
        Trace.Error("Deserializing of bytes failed ", ex);
      }
      return null;
    }

    public MessageBase Deserialize(MessageToDeserialize MessageToDeserialize)
    {
      try
      {
        if (Deserializers.ContainsKey(MessageToDeserialize.MessageID))
        {
          // Only TaggedProtoBuf and DeflateTaggedProtoBuf are decoded here. BF, BFCompressed and
          // Ping fall to default and give null.
          switch (MessageToDeserialize.SerializerType)
          {
            case SerializerType.TaggedProtoBuf:
              {
                // DeserializeMethod returns null on protobuf errors, so Message can be null here
                // without any exception.
                MessageBase Message = (MessageBase)Deserializers[MessageToDeserialize.MessageID](MessageToDeserialize.Message);
                Trace.Info("Deserialized ", Message, " (", checked(MessageToDeserialize.Message.Length + MessageHeader.HeaderLength), ")");
                return Message;
              }

            case SerializerType.DeflateTaggedProtoBuf:
              {
                byte[] MessageWithoutHeaderDecompressed = Decompress(MessageToDeserialize.Message);
                MessageBase Message = (MessageBase)Deserializers[MessageToDeserialize.MessageID](MessageWithoutHeaderDecompressed);
                // The logged size is the compressed body plus the 7 header bytes, not the
                // decompressed size.
                Trace.Info("Deserialized compressed ", Message, " (", checked(MessageToDeserialize.Message.Length + MessageHeader.HeaderLength), ")");
                return Message;
              }

            default:
              Trace.Info("Deserialization failed, SerializerType ", MessageToDeserialize.SerializerType, " not supported, MessageID: ", MessageToDeserialize.MessageID);
              break;
          }
        }
        else
        {
          Trace.Info("Deserialization failed, no deserializer found for message type with ID ", MessageToDeserialize.MessageID);
        }

      }
      catch (Exception ex)
      {
        Trace.Error(ex);

      }
      return null;
    }

    /// <summary>
    /// Returns null if the input is shorter than the header, because the BinaryReader reads throw.
    /// It also returns null if the declared length is negative or larger than the bytes left after
    /// the header. Bytes past the declared length are ignored.
    /// </summary>
    public MessageToDeserialize GetMessageToDeserialize(byte[] Bytes)
    {
      try
      {
        MemoryStream Stream = new MemoryStream(Bytes);
        System.IO.Stream HeaderStream = Stream;
        MessageHeader Header = new MessageHeader(ref HeaderStream);
        // For example, a 17-byte input leaves 10 bytes after the header, so a declared length of
        // 10 passes and 11 throws.
        if (Header.MessageLength < 0 || Header.MessageLength > Stream.Length - Stream.Position)
        {
          throw new InvalidDataException("Message length " + Header.MessageLength.ToString() + " exceeds the available " + (Stream.Length - Stream.Position).ToString() + " bytes");
        }
        byte[] MessageWithoutHeaderBytes = new byte[Header.MessageLength];
        Stream.Read(MessageWithoutHeaderBytes, 0, Header.MessageLength);
        return new MessageToDeserialize
        {
          Message = MessageWithoutHeaderBytes,
          MessageID = Header.MessageID,
          SerializerType = Header.Serializer
        };

      }
      catch (Exception ex)
      {
        Trace.Error(ex);

      }
      return null;
    }



    // ******************
    // *  Serializer    *
    // ******************

    public static Func<object, byte[]> CreateSerializer(Type MessageType, short Tag)
    {
      try
      {

        // The lambda takes object so that one dictionary can hold serializers for every type;
        // SerializeMethod<T> performs the cast.
        ParameterExpression MessageParameter = Expression.Parameter(typeof(object));
        MethodCallExpression Call_Ser = Expression.Call(SerializeMethodInfo.MakeGenericMethod(MessageType), MessageParameter, Expression.Constant(Tag));
        return (Func<object, byte[]>)Expression.Lambda(Call_Ser, MessageParameter).Compile();

      }
      catch (Exception ex)
      {
        // Build errors go only to the console. The null return makes Initalize skip this type.
        Console.WriteLine(ex.ToString());
      }
      return null;
    }

    public static byte[] SerializeMethod<T>(object Message, short MessageID) where T : class
    {
      // A null message yields null bytes instead of an exception.
      if (Message == null) return null;
      return wellevex.Serializer.ProtoBufSerializer.Serialize<T>((T)Message);
    }

    // ********************
    // *  Deserializer    *
    // ********************

    public static Func<byte[], object> CreateDeserializer(Type MessageType)
    {
      try
      {
        // Binding DeserializeMethod<T> directly works because T is constrained to class, so its
        // return type converts to object by delegate covariance.
        return (Func<byte[], object>)Delegate.CreateDelegate(typeof(Func<byte[], object>), DeserializeMethodInfo.MakeGenericMethod(MessageType));
      }
      catch (Exception)
      {
      }
      return null;
    }


    /// <summary>
    /// Unlike DeserializeMethod, this logs the failure and rethrows it, leaving the caller to
    /// handle the exception.
    /// </summary>
    public static T DeserializeAndTraceMethod<T>(byte[] b, wellevex.Tracing.Trace Trace) where T : class
    {
      try
      {
        MemoryStream stream = new MemoryStream(b)
        {
          Position = 0
        };
        T Message = ProtoBuf.Serializer.Deserialize<T>(stream);
        Trace.Info("Handling Message ", Message);

        return Message;

      }
      catch (Exception)
      {
        Trace.Error("Deserializing Message ", typeof(T), " failed");
        throw;
      }
    }

    public static T DeserializeMethod<T>(byte[] b) where T : class
    {

      try
      {
        // Errors go to the default trace and yield null instead of propagating.
        return ProtoBuf.Serializer.Deserialize<T>(new MemoryStream(b) { Position = 0 });
      }
      catch (Exception ex)
      {
        wellevex.Tracing.TraceObjects.DefaultTrace.Error("DeserializeMethod with type: ", typeof(T), ", exception ", ex);
      }
      return null;
    }

    public static void InitializeProtoBuf<T>() where T : class
    {
      try
      {
        // Builds protobuf-net's serializer for T up front instead of on first use.
        ProtoBuf.Serializer.PrepareSerializer<T>();
      }
      catch (Exception ex)
      {
        wellevex.Tracing.TraceObjects.DefaultTrace.Error("InitializeProtoBuf with type: ", typeof(T), ", exception ", ex);
      }
    }
  }
}
