' Declares protobuf-net message contracts that inherit MessageBase and pair a Skill string with
' count or open-state fields for that skill. Each ProtoMember number is the field's tag on the
' wire, so renumbering or reusing a tag breaks exchange with peers built against the current
' numbering, while new fields need fresh tags.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace ACDMessaging
#Region "ACD Requests"

<ProtoContract()>
Public Class MSG_ACD_GetNumberOfConversations
    Inherits wellevex.Messaging.MessageBase

    <ProtoMember(1)> Public Skill As String
    <ProtoMember(2)> Public NumberOfCalls As Integer
    <ProtoMember(3)> Public NumberOfFaxes As Integer
    <ProtoMember(4)> Public NumberOfEMails As Integer
    <ProtoMember(5)> Public NumberOfWebChats As Integer

End Class

<ProtoContract()>
Public Class MSG_ACD_GetNumberOfAllowedCallsWithLanguage
    Inherits wellevex.Messaging.MessageBase

    <ProtoMember(1)> Public Skill As String
    ''' <summary>
    ''' Unlike its siblings this contract carries a second key, Language, at tag 2, so its count
    ''' moves to tag 3.
    ''' </summary>
    <ProtoMember(2)> Public Language As String
    <ProtoMember(3)> Public NumberOfAllowedCalls As Integer

End Class

<ProtoContract()>
Public Class MSG_ACD_GetNumberOfConnectedCalls
    Inherits wellevex.Messaging.MessageBase

    <ProtoMember(1)> Public Skill As String
    <ProtoMember(2)> Public NumberOfConnectedCalls As Integer

End Class

<ProtoContract()>
Public Class MSG_ACD_GetNumberOfWaitingCalls
    Inherits wellevex.Messaging.MessageBase

    <ProtoMember(1)> Public Skill As String
    <ProtoMember(2)> Public NumberOfWaitingCalls As Integer

End Class

<ProtoContract()>
Public Class MSG_ACD_IsOpen
    Inherits wellevex.Messaging.MessageBase

    <ProtoMember(1)> Public Skill As String
    <ProtoMember(2)> Public IsOpen As Boolean

End Class


#End Region

End Namespace
