' Holds one string key and value pair for protobuf-net serialization.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable(), ProtoContract>
Public Class Struct_Element

    <ProtoMember(1)> Public Key As String
    <ProtoMember(2)> Public Value As String

End Class
End Namespace
