' Protobuf contract carrying an updating flag and the Date at which updating started.
Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_SetUpdatingFlag
    Inherits wellevex.Messaging.MessageBase


    <ProtoBuf.ProtoMember(1)> Public isUpdating As Boolean
    <ProtoBuf.ProtoMember(2)> Public UpdatingStartTime As Date


End Class
End Namespace
