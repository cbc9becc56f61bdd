' Protobuf contract reporting a Boolean state for the power dialer, with a free-text Details
' string.
Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_PowerDialerState
    Inherits wellevex.Messaging.MessageBase


    <ProtoBuf.ProtoMember(1)> Public State As Boolean
    <ProtoBuf.ProtoMember(2)> Public Details As String

End Class
End Namespace
