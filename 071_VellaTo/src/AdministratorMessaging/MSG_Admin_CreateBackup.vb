' Four protobuf message contracts for backup handling. MSG_Admin_GetBackups carries a list of
' backup file names. The create, restore and delete messages each carry one file name plus a
' Boolean Status.
Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_GetBackups
    Inherits wellevex.Messaging.MessageBase

    <ProtoBuf.ProtoMember(1)> Public BackupFiles As List(Of String)

End Class


<ProtoBuf.ProtoContract()> Public Class MSG_Admin_Create_Backup
    Inherits wellevex.Messaging.MessageBase

    ''' <summary>
    ''' Status is a plain Boolean, so an unset Status deserializes as False, the same as an explicit
    ''' False.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> Public BackupFile As String
    <ProtoBuf.ProtoMember(2)> Public Status As Boolean

End Class

<ProtoBuf.ProtoContract()> Public Class MSG_Admin_Restore_Backup
    Inherits wellevex.Messaging.MessageBase

    <ProtoBuf.ProtoMember(1)> Public BackupFile As String
    <ProtoBuf.ProtoMember(2)> Public Status As Boolean

End Class

<ProtoBuf.ProtoContract()> Public Class MSG_Admin_Delete_Backup
    Inherits wellevex.Messaging.MessageBase

    <ProtoBuf.ProtoMember(1)> Public BackupFile As String
    <ProtoBuf.ProtoMember(2)> Public Status As Boolean

End Class
End Namespace
