' Holds the settings of one blending scheme as plain auto-properties, with no logic of its own.
' Protobuf-net serializes each property by its numbered ProtoMember tag. The Serializable
' attribute also opens the class to .NET binary serialization. Callers read and write the values
' directly.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable(), ProtoContract>
Public Class Struct_BlendingScheme
    ''' <summary>
    ''' Tag numbers, not names or declaration order, identify each value on the wire. Renumbering or
    ''' reusing a tag breaks reading of data written earlier, so a new property needs a fresh tag
    ''' above 21.
    ''' </summary>
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Name As String
    <ProtoMember(3)> Public Property Description As String
    <ProtoMember(4)> Public Property ForceInboundFirst As Boolean

    <ProtoMember(5)> Public Property CampaignSwitchTime As Integer

    <ProtoMember(6)> Public Property ActivationOrder As String
    <ProtoMember(7)> Public Property ActivationOrderVariation As Integer

    <ProtoMember(8)> Public Property ActiveTimes As String
    <ProtoMember(9)> Public Property CheckBlendingIntervall As Integer

    <ProtoMember(10)> Public Property SwitchToInboundQualification As Integer
    <ProtoMember(11)> Public Property SwitchToInboundQueueLength As Integer
    <ProtoMember(12)> Public Property SwitchToInboundQueueLenghtAsPercentage As Integer

    <ProtoMember(13)> Public Property SwitchToOutbound As Integer
    <ProtoMember(14)> Public Property SwitchToOutboundLineCount As Integer
    <ProtoMember(15)> Public Property SwitchToOutboundAbandonRate As Integer

    <ProtoMember(16)> Public Property SwitchToFax As Integer
    <ProtoMember(17)> Public Property SwitchToFaxQueueLength As Integer
    <ProtoMember(18)> Public Property SwitchToFaxQueueLenghtAsPercentage As Integer

    <ProtoMember(19)> Public Property SwitchToEMail As Integer
    <ProtoMember(20)> Public Property SwitchToEMailLength As Integer
    <ProtoMember(21)> Public Property SwitchToEMailQueueLenghtAsPercentage As Integer
End Class
End Namespace
