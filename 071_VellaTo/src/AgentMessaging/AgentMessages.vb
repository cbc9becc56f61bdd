' Declares the protobuf-net message classes for agent traffic: logon and logoff, greeting audio
' files, supervision and intrusion, manual conversation creation, handling-time warnings, call
' recording, wrapup, activities, scripts and configuration changes. Each class inherits
' MessageBase and holds only data; the one piece of logic is the TraceString override on the logon
' message. Several features come as pairs, a request carrying the full Struct_Agent and an answer
' carrying AgentID, with a ConstraintReason in both. ProtoMember numbers are the wire tags and
' must stay fixed, since peers decode each member by its number.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Imports VellaTo.GeneralEnums
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.CoreLib
Imports wellevex.Serializer
Imports wellevex.Versioning

Namespace AgentMessaging
#Region "Login"
    ''' <summary>
    ''' Uses tags 1 and 3 to 6; tag 2 is unassigned in this class, and renumbering the others would
    ''' make stored or in-flight messages decode into the wrong members.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)> Public Class MSG_Agent_Logon
        Inherits MessageBase

        <ProtoMember(1)>
        Public Agent As Struct_Agent
        <ProtoMember(3)>
        Public ServerTime As Date
        <ProtoMember(4)>
        Public Property Version As VersionNumber
        <ProtoMember(5)>
        Public Property PBXServer As String
        <ProtoMember(6)>
        Public Property HelpLocation As String

        ''' <summary>
        ''' Builds a one-line trace from the runtime type name plus Agent, ServerTime, Version and
        ''' PBXServer; HelpLocation is left out.
        ''' </summary>
        Public Overrides ReadOnly Property TraceString As String
            Get
                ' Version may be Nothing, so it is rendered as an empty string: a logon with no
                ' Version traces as "... Version[] PBXServer[...]" instead of failing.
                Return $"{MyBase.GetType().ToString()} :: Agent[{Agent}] ServerTime[{ServerTime}] Version[{If(Version Is Nothing, "", Version.ToString())}] PBXServer[{PBXServer}]"
            End Get
        End Property
    End Class
    <ProtoContract> Public Class MSG_Agent_Request_GreetingFiles
        Inherits MessageBase

        <ProtoMember(1)> Public Property ID As Long
        ''' <summary>
        ''' Starts as an empty list, so a sender can add files without creating it first.
        ''' </summary>
        <ProtoMember(2)> Public Property ExistingInboundGreetingAudioFiles As List(Of AudioFile) = New List(Of AudioFile)
    End Class
    ''' <summary>
    ''' Same wire layout as the request above, a Long at tag 1 and an AudioFile list at tag 2; only
    ''' the member names differ.
    ''' </summary>
    <ProtoContract> Public Class MSG_Agent_GreetingFiles
        Inherits MessageBase

        <ProtoMember(1)> Public Property ID As Long
        <ProtoMember(2)> Public Property InboundGreetingAudioFiles As List(Of AudioFile) = New List(Of AudioFile)
    End Class
    <ProtoContract()> Public Class MSG_Agent_LogonPBX_Changed
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public PBX As String
    End Class
    <ProtoContract()> Public Class MSG_Agent_UpdateOffset
        Inherits MessageBase
        <ProtoMember(1)> Public Offset As Long
    End Class
    <ProtoContract()> Public Class MSG_Agent_RegisterCompleted
        Inherits MessageBase

        <ProtoMember(1)> Public Property AgentID As Long
    End Class

#End Region
#Region "Logoff"
    ''' <summary>
    ''' Reason and Activator are properties at tags 2 and 3; MSG_Agent_Logoff_Permission repeats
    ''' both at tags 4 and 5.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Logoff
        Inherits MessageBase
        <ProtoMember(1)> Public Property AgentID As Long
        <ProtoMember(2)> Public Property Reason As UnregisterReason
        <ProtoMember(3)> Public Property Activator As ActionActivator
    End Class
    ''' <summary>
    ''' The request carries the whole Struct_Agent, while the answer below adds AgentID plus the
    ''' Reason and Activator that a MSG_Agent_Logoff needs.
    ''' </summary>
    <ProtoContract> Public Class MSG_Agent_Request_Logoff_Permission
        Inherits MessageBase
        <ProtoMember(1)> Public Agent As Struct_Agent
        <ProtoMember(2)> Public ConstraintReason As ConstraintReason
    End Class
    <ProtoContract()> Public Class MSG_Agent_Logoff_Permission
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public Agent As Struct_Agent
        <ProtoMember(3)> Public ConstraintReason As ConstraintReason
        <ProtoMember(4)> Public Property Reason As UnregisterReason
        <ProtoMember(5)> Public Property Activator As ActionActivator
    End Class
#End Region

#Region "Loggedin Agents"
    ''' <summary>
    ''' All Logged in agents
    ''' </summary>
    <ProtoContract()> Public Class MSG_LoggedinAgents
        Inherits MessageBase
        <ProtoMember(1)> Public Agents As List(Of Struct_Agent)
    End Class
#End Region

#Region "Client Limitation"
    <ProtoContract()> Public Class MSG_Agent_MaxMailFaxSize
        Inherits MessageBase
        <ProtoMember(1)> Public MaxSize As Integer
    End Class
#End Region
#Region "Classification"
    ''' <summary>
    ''' Links a Struct_Classifier to a conversation identified by the GUID string and to the agent
    ''' by AgentID.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_ClassifyConversation
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public Classification As Struct_Classifier
        <ProtoMember(3)> Public GUID As String
    End Class
#End Region

#Region "Supervisor"
    ''' <summary>
    ''' Identifies the supervised conversation by GUID string and the supervising agent by ID; the
    ''' end message below needs only the GUID.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Chat_Intrusion
        Inherits MessageBase
        <ProtoMember(1)> Public ConversationGUID As String
        <ProtoMember(2)> Public IntrusionMode As IntrusionMode
        <ProtoMember(3)> Public SupervisorAgentID As Long
    End Class
    <ProtoContract()> Public Class MSG_Agent_Chat_Intrusion_End
        Inherits MessageBase
        <ProtoMember(1)> Public ConversationGUID As String
    End Class
    <ProtoContract()> Public Class MSG_Agent_Set_IsEMailSupervised
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public IsEMailSupervised As Boolean
    End Class
#End Region

#Region "Manual"
    <ProtoContract()> Public Class MSG_Agent_TryCreateManualConversation
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public Skill As Struct_Skill
        <ProtoMember(3)> Public Language As Struct_Language
        <ProtoMember(4)> Public Recipient As String
        <ProtoMember(5)> Public Property ConversationType As ConversationType
        <ProtoMember(6)> Public Subject As String
        <ProtoMember(7)> Public ChannelID As String
        <ProtoMember(8)> Public ConversationID As String
        <ProtoMember(9)> Public Sender As String
        ''' <summary>
        ''' Raw bytes at tag 10, passed through as an opaque array without being interpreted by this
        ''' class.
        ''' </summary>
        <ProtoMember(10)> Public BaseMessage As Byte()
    End Class
    ''' <summary>
    ''' Repeats Recipient, Subject and Sender from the request at tags 1 to 3, which differ from the
    ''' request's tags 4, 6 and 9, together with the ManualCreateResult.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_CreateManualConversationResult
        Inherits MessageBase
        <ProtoMember(1)> Public Recipient As String
        <ProtoMember(2)> Public Subject As String
        <ProtoMember(3)> Public Sender As String
        <ProtoMember(4)> Public Result As ManualCreateResult
    End Class
#End Region

#Region "Conversation"
#Region "MaxHandlingTime"

    ''' <summary>
    ''' RemainingTime is a plain Integer; this class states no unit and performs no range check.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_WarnHandlingTime
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public GUID As String
        <ProtoMember(3)> Public RemainingTime As Integer
    End Class
    <ProtoContract()> Public Class MSG_Agent_MaxHandlingTime
        Inherits MessageBase
        <ProtoMember(1)> Public AgentID As Long
        <ProtoMember(2)> Public GUID As String
    End Class
    <ProtoContract()> Public Class MSG_Agent_ExtendConversationTime
        Inherits MessageBase
        <ProtoMember(1)> Public GUID As String
        <ProtoMember(2)> Public CallID As String
        ''' <summary>
        ''' ExtendBy is an Integer added through the conversation GUID and CallID; no sign or range
        ''' check is made here.
        ''' </summary>
        <ProtoMember(3)> Public ExtendBy As Integer
    End Class
    ''' <summary>
    ''' Names the output by FileName and RecordingPath separately; the stop message below needs only
    ''' the conversation GUID.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_StartCallRecording
        Inherits MessageBase
        <ProtoMember(1)> Public GUID As String
        <ProtoMember(2)> Public FileName As String
        <ProtoMember(3)> Public RecordingPath As String
    End Class
    <ProtoContract()> Public Class MSG_Agent_StopCallRecording
        Inherits MessageBase
        <ProtoMember(1)> Public GUID As String

    End Class

#End Region
#End Region

#Region "Wrapup"
    ''' <summary>
    ''' Follows the same permission pattern as logoff and activity: the request sends Struct_Agent,
    ''' and the answer returns only AgentID and the ConstraintReason.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Wrapup_Permission
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public ConstraintReason As ConstraintReason
    End Class
    <ProtoContract()> Public Class MSG_Agent_Request_Wrapup_Permission
        Inherits MessageBase
        <ProtoMember(1)>
        Public Agent As Struct_Agent
        <ProtoMember(2)>
        Public ConstraintReason As ConstraintReason
    End Class
    ''' <summary>
    ''' WrapupState is a Boolean, so a single class represents both entering and leaving wrapup,
    ''' with StartTime and MaxWrapupTime alongside.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Wrapup
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public WrapupState As Boolean
        <ProtoMember(3)>
        Public StartTime As DateTime
        <ProtoMember(4)>
        Public MaxWrapupTime As Integer
    End Class
    <ProtoContract()> Public Class MSG_Agent_TerminateDynamicWrapup
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public Terminate As DateTime
    End Class
    ''' <summary>
    ''' Duration here is a TimeSpan, whereas MSG_Agent_UnavailableForPhoneCallDuration below uses a
    ''' plain Integer, so the two durations are encoded differently on the wire.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_WrapupDuration
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public Start As DateTime
        <ProtoMember(3)>
        Public Duration As TimeSpan
    End Class
    <ProtoContract()> Public Class MSG_Agent_UnavailableForPhoneCallDuration
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public Duration As Integer
    End Class
#End Region


#Region "Activity"
    <ProtoContract()> Public Class MSG_Agent_Idle
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public IdleState As Boolean
        <ProtoMember(3)>
        Public ChangeTime As DateTime
    End Class
    ''' <summary>
    ''' ActivityState marks the activity as begun or ended; ForceTerminate, MaxActivityTimeAllowed
    ''' and ReleaseAgentAtActivityToLong travel together with it in one message.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Activity
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public ActivityState As Boolean
        <ProtoMember(3)>
        Public ActivityType As Struct_Activity
        <ProtoMember(4)>
        Public ChangeTime As DateTime
        <ProtoMember(5)>
        Public ForceTerminate As Boolean
        <ProtoMember(6)>
        Public MaxActivityTimeAllowed As Integer
        <ProtoMember(7)>
        Public ReleaseAgentAtActivityToLong As Boolean
    End Class
    <ProtoContract()> Public Class MSG_Agent_Activity_Permission
        Inherits MessageBase
        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public ActivityType As Struct_Activity
        <ProtoMember(3)>
        Public ConstraintReason As ConstraintReason

    End Class
    <ProtoContract()> Public Class MSG_Agent_Request_Activity_Permission
        Inherits MessageBase
        <ProtoMember(1)>
        Public Agent As Struct_Agent
        <ProtoMember(2)>
        Public Activity As Struct_Activity
        <ProtoMember(3)>
        Public ConstraintReason As ConstraintReason

    End Class
#End Region

#Region "Activities"

    <ProtoContract> Public Class MSG_Agent_Activities
        Inherits MessageBase
        ''' <summary>
        ''' Activities keyed by Integer, sent as one complete map.
        ''' </summary>
        <ProtoMember(1)> Public Activities As Dictionary(Of Integer, Struct_Activity)
    End Class

#End Region
#Region "Script"
    <ProtoContract> Public Class MSG_Agent_Script
        Inherits MessageBase
        <ProtoMember(1)> Public ScriptCode As String
    End Class
#End Region
#Region "Configuration"
    ''' <summary>
    ''' Uses tags 2 and 3 only; tag 1 is unassigned in this class.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Agent_Config_Changed
        Inherits MessageBase
        <ProtoMember(2)>
        Public Agent As Struct_Agent
        ''' <summary>
        ''' A Boolean flag sent with the changed Struct_Agent; this class itself does nothing with
        ''' it.
        ''' </summary>
        <ProtoMember(3)>
        Public ResponseToAll As Boolean
    End Class
#End Region
End Namespace
