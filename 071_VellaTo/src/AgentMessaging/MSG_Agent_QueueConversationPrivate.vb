Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Tags 1 to 9 are all in use. To is a Long agent ID, while Target is a string address. Data is
''' opaque bytes to this class, and Comments accepts any sequence of Struct_Comment.
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_QueueConversationPrivate
    Inherits MessageBase

    '''<summary>
    ''' ConversationID to <see cref="GeneralDefinitions.Struct_Conversation.GUID"></see>
    ''' </summary>
    <ProtoMember(1)> Public ConversationID As String

    ''' <summary>
    ''' ID of Agent to assign to
    ''' </summary>
    <ProtoMember(2)> Public [To] As Long

    ''' <summary>
    ''' Target Extension/Email/Handle
    ''' </summary>
    <ProtoMember(3)> Public Target As String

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
    ''' Requesting Channel Type
    ''' </summary>
    ''' <remarks>Note: Normally an SMS Request but we're unsure if System can handle other channels </remarks>
    <ProtoMember(7)> Public ChannelType As ChannelType

    ''' <summary>
    ''' Data required for call simulation
    ''' </summary>
    ''' <remarks>In case of push to Agent, this attribute will contain the pre-dialing number to initiate creation of agent's center channel</remarks>
    <ProtoMember(8)> Public Data As Byte()

    ''' <summary>
    ''' Comments on the Contact <see cref="Struct_Comment"></see>
    ''' </summary>
    <ProtoMember(9)> Public Comments As IEnumerable(Of Struct_Comment)

End Class
End Namespace
