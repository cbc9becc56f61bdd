' Carries one call's history record as public fields that protobuf-net serializes under tags 1 to
' 5.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable(), ProtoContract>
Public Class Struct_CallHistoMessage
    <ProtoMember(1)> Public CallID As Integer
    <ProtoMember(2)> Public Skills As Collection
    <ProtoMember(3)> Public Campaign As Struct_Campaign
    <ProtoMember(4)> Public StartTime As Date
    <ProtoMember(5)> Public PickTime As Integer
End Class
End Namespace
