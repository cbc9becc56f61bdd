' Protobuf-net contracts for activity records: one message moves the full set as a dictionary
' keyed by integer, and two carry a single Struct_Activity for save or delete. ProtoMember
' numbers, not names, identify the fields on the wire.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Namespace ActivityMessaging

    <ProtoContract()>
    Public Class MSG_All_Activities
        Inherits MessageBase
        <ProtoMember(1)>
        Public Activities As Dictionary(Of Integer, Struct_Activity)
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_Activity
        Inherits MessageBase
        <ProtoMember(1)>
        Public Activity As Struct_Activity
    End Class

    <ProtoContract()>
    Public Class MSG_Save_Activity
        Inherits MessageBase
        <ProtoMember(1)>
        Public Activity As Struct_Activity
    End Class
End Namespace
