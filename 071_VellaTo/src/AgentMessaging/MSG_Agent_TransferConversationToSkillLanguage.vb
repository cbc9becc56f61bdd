Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' To here is a String address, not the Long agent ID that MSG_Agent_QueueConversationPrivate uses.
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_TransferConversationToSkillLanguage
    Inherits MessageBase

    ''' <summary>
    ''' Handling ID to previous Agent GUID (<see cref="GeneralDefinitions.Struct_Conversation.GUID"></see>)
    ''' </summary>
    <ProtoMember(1)> Public GUID As String

    <ProtoMember(2)> Public ChannelType As ChannelType

    ''' <summary>
    ''' Target Extension/Email/Handle <see cref="GeneralDefinitions.Struct_Address.AddressValue"></see>
    ''' </summary>
    <ProtoMember(3)> Public [To] As String

    ''' <summary>
    ''' ID of the Sending Agent
    ''' </summary>
    <ProtoMember(4)> Public [From] As Long

    ''' <summary>
    ''' Queue Skill
    ''' </summary>
    <ProtoMember(5)> Public ToSkill As Struct_Skill

    ''' <summary>
    ''' Queue Language
    ''' </summary>
    <ProtoMember(6)> Public ToLanguage As Struct_Language

    ''' <summary>
    ''' Data is on tag 7 and Comments on tag 9; tag 8 is unused. Existing tags must not be
    ''' renumbered.
    ''' </summary>
    <ProtoMember(7)> Public Data As Byte()

    ''' <summary>
    ''' Comments on the Contact <see cref="Struct_Comment"></see>
    ''' </summary>
    <ProtoMember(9)> Public Comments As IEnumerable(Of Struct_Comment)

End Class
End Namespace
