' Declares protobuf-net message contracts for server identity, state, failover and trace settings,
' for registering conversations and updating them one value at a time by GUID, and for ACD reopen
' times and PBX script trace settings. Each class derives from MessageBase and is mostly plain
' data. Its ProtoMember numbers are the wire contract, so a peer can only read a message if those
' numbers stay stable. Logic lives in few places: the two trace-settings classes define matching =
' and <> operators, MSG_Conversation_Register builds a Struct_Conversation from its flat fields,
' and several messages override ToString for readable log text.
Imports System.Diagnostics.CodeAnalysis

Imports wellevex
Imports wellevex.Messaging
Imports ProtoBuf

Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Namespace DispatcherMessaging
#Region "Start Agent Messaging"

    <ProtoContract(EnumPassthru:=True)>
    Public Class MSG_Dispatcher_Server
        Inherits MessageBase
        <ProtoMember(1)>
        Public ServerName As String
        <ProtoMember(2)>
        Public Offset As Long
        <ProtoMember(3)>
        Public ServerExternalName As String
        <ProtoMember(4)>
        Public Version As wellevex.Versioning.VersionNumber
    End Class

    <ProtoContract()>
    Public Class MSG_Dispatcher_CurrentActiveServer
        Inherits MessageBase
        <ProtoMember(1)>
        Public Server As String
        <ProtoMember(2)>
        Public Offset As Long
    End Class

    ''' <summary>
    ''' Has no members, so the message type alone is its whole content and its payload is empty.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_Dispatcher_Get_ServerState
        Inherits MessageBase
    End Class

    ''' <summary>
    ''' Its members are properties rather than fields; protobuf-net serializes both by tag, so
    ''' switching one to the other keeps the wire format as long as the number stays the same.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_Dispatcher_ServerState
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property ServerAddress As String
        <ProtoMember(2)>
        Public Property State As ServerState
        <ProtoMember(3)>
        Public Property StateChangeSource As ServerStateChangeSource
        <ProtoMember(4)>
        Public Property ServerType As ServerType
        <ProtoMember(5)>
        Public Property Version As wellevex.Versioning.VersionNumber
        ''' <summary>
        ''' Tags run 1 to 6 with no gaps, so a new member should take the next unused number rather
        ''' than reuse one.
        ''' </summary>
        <ProtoMember(6)>
        Public Property ServerAlternativeAddress As String
    End Class

    <ProtoContract()>
    Public Class MSG_Dispatcher_FailoverEnabled
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property FailowerEnabled As Boolean
    End Class
    ''' <summary>
    ''' Mixes a public field (Name) with properties; each is serialized only because it carries a
    ''' ProtoMember tag.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_Dispatcher_ServerType
        Inherits MessageBase
        <ProtoMember(1)>
        Public Name As String
        <ProtoMember(2)>
        Public Property Type As ServerType
        <ProtoMember(3)>
        Public Property State As ServerState
        <ProtoMember(4)>
        Public Property Source As ServerStateChangeSource
    End Class
    <ProtoContract()>
    Public Class MSG_Dispatcher_TraceSettings
        Inherits MessageBase
        <ProtoMember(1)>
        Public TraceSettings As Dictionary(Of wellevex.Tracing.Dispatcher_TraceKeys, TraceLevel)
        <ProtoMember(2)>
        Public Sysloghost As String

        ''' <summary>
        ''' Compares Sysloghost first, then checks every key pair across both dictionaries and
        ''' returns False only when a key present in both has different levels. For example, A =
        ''' {k1: v1} and B = {k1: v1, k2: v2} with the same Sysloghost gives True because k2 is
        ''' ignored, while changing B's k1 to v2 gives False.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal A As MSG_Dispatcher_TraceSettings, ByVal B As MSG_Dispatcher_TraceSettings) As Boolean
            ' If either operand is Nothing the result is False, and that includes both being
            ' Nothing, so (Nothing = Nothing) is False here.
            If (Not A Is Nothing) AndAlso (Not B Is Nothing) Then
                ' VB's string = treats Nothing and "" as equal, so an unset and an empty
                ' Sysloghost do not make the settings differ.
                If (Not A.Sysloghost = B.Sysloghost) Then Return False
                ' A dictionary that is Nothing on one side only makes the settings unequal; Nothing
                ' on both sides counts as equal, as in Struct_TraceSettings. If either dictionary is
                ' empty, the loops do nothing, and the result depends only on Sysloghost.
                If (A.TraceSettings Is Nothing) OrElse (B.TraceSettings Is Nothing) Then Return A.TraceSettings Is B.TraceSettings
                ' The nested scan tests every pair, so two dictionaries of 5 keys each cost 25 key
                ' comparisons; a key lookup would give the same result for keys present on both
                ' sides.
                For Each a1 In A.TraceSettings
                    For Each b1 In B.TraceSettings
                        If (a1.Key = b1.Key) AndAlso (Not a1.Value = b1.Value) Then
                            Return False
                        End If
                    Next
                Next
            Else
                Return False
            End If

            Return True
        End Operator

        ''' <summary>
        ''' Exact negation of =, so it returns True whenever either operand is Nothing.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal A As MSG_Dispatcher_TraceSettings, ByVal B As MSG_Dispatcher_TraceSettings) As Boolean
            Return Not (A = B)
        End Operator

    End Class
    <ProtoContract()>
    Public Class MSG_Dispatcher_PBXOffset
        Inherits MessageBase
        <ProtoMember(1)>
        Public Offset As Long
    End Class
#End Region
End Namespace

Namespace CallMessaging
#Region "Call Messaging"
#Region "Base Messages"
    ''' <summary>
    ''' Flat registration of a conversation; GetStructConversation turns these fields into a
    ''' Struct_Conversation, while MSG_Conversation_Register2 sends the struct itself.
    ''' </summary>
    <ProtoContract(EnumPassthru:=True)>
    Public Class MSG_Conversation_Register
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public ConversationID As String
        <ProtoMember(3)>
        Public Version As wellevex.Versioning.VersionNumber
        <ProtoMember(4)>
        Public Sender As String
        <ProtoMember(5)>
        Public ConversationType As ConversationType
        <ProtoMember(6)>
        Public StartTime As Date

        <ProtoMember(7)>
        Public PBXOffset As Long

        <ProtoMember(8)>
        Public IsManuallyCreated As Boolean

        <ProtoMember(9)>
        Public Receiver As String

        ''' <summary>
        ''' Skill and Language are optional on the wire; when a sender leaves them out, the
        ''' receiver's fields stay Nothing.
        ''' </summary>
        <ProtoMember(10, IsRequired:=False)>
        Public Skill As String

        <ProtoMember(11, IsRequired:=False)>
        Public Language As String

        ''' <summary>
        ''' Builds a new struct on each call. GUID goes to Name and Receiver to Recipient, and
        ''' PBXOffset becomes the Offset of a fresh Struct_PBXClusterMember whose other members keep
        ''' their defaults. Version, Skill and Language are not copied.
        ''' </summary>
        Public Function GetStructConversation() As Struct_Conversation
            Return (New Struct_Conversation With {
                .Name = GUID, .ConversationID = ConversationID, .Sender = Sender,
                .ConversationType = ConversationType, .StartTime = StartTime,
                .PBXClusterMember = New Struct_PBXClusterMember With {.Offset = PBXOffset}, .IsManuallyCreated = IsManuallyCreated, .Recipient = Receiver
                })
        End Function

        Public Overrides Function ToString() As String
            Return "Message: MSG_Conversation_Register ID: " & ConversationID & " GUID: " & GUID &
                " Version: " & If(Version IsNot Nothing, Version.ToString(), "0.0.0.0") & " Sender: " & Sender & " Type: " & ConversationType.ToString() &
                " Start: " & StartTime & " PBXOffset: " & PBXOffset & " IsManual: " & IsManuallyCreated & " Receiver: " & Receiver
        End Function

    End Class
#End Region
#Region "MSG_Conversation_*"
    <ProtoContract()>
    Public Class MSG_Conversation_ConversationType
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Property Type As ConversationType
    End Class

    <ProtoContract()>
    Public Class MSG_Conversation_Position
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Position As Integer
        ''' <summary>
        ''' Any exception while building the text is swallowed, and the bare message name is
        ''' returned instead, so logging this message never throws from here.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return "MSG_Conversation_Position " & OTOS(GUID) & " " & Position.ToString()
            Catch ex As Exception

            End Try
            Return "MSG_Conversation_Position"

        End Function
    End Class
#End Region
#Region "MSG_InboundCall_*"
    ''' <summary>
    ''' The brackets around GUID and State only escape the identifiers; the serialized members are
    ''' still named GUID and State.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_InboundCall_TransferState
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property [GUID] As String
        <ProtoMember(2)>
        Public Property CallID As String
        <ProtoMember(3)>
        Public Property ECRCallID As Integer
        <ProtoMember(4)>
        Public Property Extension As String
        <ProtoMember(5)>
        Public Property [State] As TransferState
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_Recording_Permission
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public RecordingPermitted As Boolean
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_Language
        Inherits MessageBase

        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Language As String
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_VIPClass
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public VIPClass As String
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_PhoneClass
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public PhoneClass As String
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_AddSkill
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Skill As String
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_QueueCall
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public FirstExtensions As String
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_AVGTalkTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public TalkTime As TimeSpan
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_AVGWaitTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public WaitTime As TimeSpan
    End Class
    ''' <summary>
    ''' Carries both a Boolean and a RegistrationState, set independently by the sender; ToString
    ''' prints both so a mismatch shows up in logs.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_InboundCall_IsRegistered
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Registered As Boolean
        <ProtoMember(3)>
        Public RegistrationState As RegistrationState
        Public Overrides Function ToString() As String
            Return "Message: MSG_InboundCall_IsRegistered GUID: " & GUID & " Registered: " & Registered & " RegistrationState: " & RegistrationState.ToString()
        End Function
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_Agent
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public AgentExtension As String

        ''' <summary>
        ''' Same fallback as MSG_Conversation_Position: if formatting fails, only the message name
        ''' is returned.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return "MSG_InboundCall_Agent " & OTOS(GUID) & " " & OTOS(AgentExtension)
            Catch ex As Exception

            End Try
            Return "MSG_InboundCall_Agent"
        End Function

    End Class
#End Region
#Region "MSG_InboundConversation_*"
    <ProtoContract()>
    Public Class MSG_InboundConversation_SignalingTime
        Inherits MessageBase

        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public SignalingTime As Integer

        ''' <summary>
        ''' The Integer SignalingTime goes through OTOS like the GUID; on any exception only the
        ''' message name is returned.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return "MSG_InboundConversation_SignalingTime " & OTOS(GUID) & " " & OTOS(SignalingTime)
            Catch ex As Exception

            End Try
            Return "MSG_InboundConversation_SignalingTime"
        End Function

    End Class
#End Region
    <ProtoContract()>
    Public Class MSG_InboundCall_HolidayAudioFile
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String

        <ProtoMember(2)>
        Public Property HolidayAudioFileName As String

    End Class
    ''' <summary>
    ''' This and the next four messages each pair a conversation GUID with one overriding value: a
    ''' Boolean for calendar, manual and holiday state, or an Integer for max wait and wrap-up time.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_InboundCall_CalendarOpenOverrule
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public CalendarOpen As Boolean
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_ManualOpenOverrule
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public ManualOpen As Boolean
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_HolidayClosedOverrule
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public HolidayClosed As Boolean
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_MaxWaitTimeOverrule
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public MaxWaitTime As Integer
    End Class
    <ProtoContract()>
    Public Class MSG_InboundCall_WrapupTimeOverrule
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public WrapupTime As Integer
    End Class

    ''' <summary>
    ''' A CallBackStartTime the sender leaves unset arrives as Date's default value, and receivers
    ''' cannot tell it apart from an explicit value.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_InboundCall_QueueVirtually
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public Property VirtualQueueMode As VirtualQueueMode
        <ProtoMember(3)>
        Public PhoneNumber As String
        <ProtoMember(4)>
        Public CallBackStartTime As Date


    End Class

    ''' <summary>
    ''' Sends the whole Struct_PBXClusterMember, whereas MSG_Conversation_Register carries only its
    ''' Offset.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_Conversation_PBX
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public PBXClusterMember As Struct_PBXClusterMember
    End Class


    <ProtoContract()>
    Public Class MSG_Conversation_ForceFeed
        Inherits MessageBase

        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public ForceFeed As Boolean
    End Class
#End Region
End Namespace

Namespace ConversationMessaging
#Region "Conversation Messaging"

    ''' <summary>
    ''' Keyed by ACD name rather than by a conversation GUID, unlike the per-conversation messages
    ''' above.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_ACD_ReopensAt
        Inherits MessageBase
        <ProtoMember(1)>
        Public ACD As String
        <ProtoMember(2)>
        Public ReopensAt As Date
    End Class

    <ProtoContract()>
    Public Class MSG_PBXScript_TraceSettings
        Inherits MessageBase
        <ProtoMember(1)>
        Public TraceSettings As Dictionary(Of wellevex.Tracing.PBXScript_TraceKeys, TraceLevel)
        <ProtoMember(2)>
        Public Sysloghost As String

        ''' <summary>
        ''' These equality rules match MSG_Dispatcher_TraceSettings: keys only one side has are
        ''' ignored, Nothing gives False, and a dictionary that is Nothing on one side only gives
        ''' False. Keep both in step.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal A As MSG_PBXScript_TraceSettings, ByVal B As MSG_PBXScript_TraceSettings) As Boolean
            If (Not A Is Nothing) AndAlso (Not B Is Nothing) Then
                If (Not A.Sysloghost = B.Sysloghost) Then Return False
                If (A.TraceSettings Is Nothing) OrElse (B.TraceSettings Is Nothing) Then Return A.TraceSettings Is B.TraceSettings
                For Each a1 In A.TraceSettings
                    For Each b1 In B.TraceSettings
                        If (a1.Key = b1.Key) AndAlso (Not a1.Value = b1.Value) Then
                            Return False
                        End If
                    Next
                Next
            Else
                Return False
            End If

            Return True
        End Operator

        ''' <summary>
        ''' Exact negation of the = above, so a Nothing operand gives True.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal A As MSG_PBXScript_TraceSettings, ByVal B As MSG_PBXScript_TraceSettings) As Boolean
            Return Not (A = B)
        End Operator

    End Class

    <ProtoContract()>
    Public Class MSG_Conversation_IsMadeVirtual
        Inherits MessageBase
        <ProtoMember(1)>
        Public GUID As String
        <ProtoMember(2)>
        Public IsMadeVirtual As Boolean
    End Class
    ''' <summary>
    ''' Sends the complete Struct_Conversation in one member, so no field mapping like
    ''' GetStructConversation is needed on either side.
    ''' </summary>
    <ProtoContract()>
    Public Class MSG_Conversation_Register2
        Inherits MessageBase
        <ProtoMember(1)>
        Public Conversation As Struct_Conversation
    End Class
#End Region

End Namespace
