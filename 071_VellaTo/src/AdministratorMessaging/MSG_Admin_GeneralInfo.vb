' Protobuf contract for an informational notice with type, head and text strings, plus a count of
' occurrences since the previous such message.
Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_GeneralInfo
    Inherits wellevex.Messaging.MessageBase


    <ProtoBuf.ProtoMember(1)> Public InfoType As String
    <ProtoBuf.ProtoMember(2)> Public InfoText As String
    <ProtoBuf.ProtoMember(3)> Public InfoHead As String
    <ProtoBuf.ProtoMember(4)> Public NumberOfOccurrencesSinceLastMessage As Integer

End Class
End Namespace
