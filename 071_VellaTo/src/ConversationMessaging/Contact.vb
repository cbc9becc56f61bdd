Namespace ConversationMessaging
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Unregister
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' Each value is identified on the wire by its tag number, not its member name. Tags 1 to 6
        ''' must keep their meaning, and none may be reused for a different value while any service
        ''' still exchanges this contract. New members take the next unused number, and each class
        ''' numbers its tags on its own.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)> Public Property GUID As String
        <ProtoBuf.ProtoMember(2)> Public Property ConversationID As String
        ''' <summary>
        ''' The enum travels as its integer value. Renumbering UnregisterReason members therefore
        ''' changes the meaning of messages encoded with the previous numbering.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Property Reason As wellevex.UnregisterReason
        ''' <summary>
        ''' Renaming this member leaves the wire format unchanged, because only tag 4 is sent. It
        ''' does break every caller that uses the name.
        ''' </summary>
        <ProtoBuf.ProtoMember(4)> Public Property Abandonned As Boolean
        <ProtoBuf.ProtoMember(5)> Public Property Unhandled As Boolean
        ''' <summary>
        ''' If no time was sent, the receiver gets the default Date value, so check Unhandled before
        ''' relying on it.
        ''' </summary>
        <ProtoBuf.ProtoMember(6)> Public Property UnhandledTime As Date
    End Class

    ''' <summary>
    ''' Message to change the state of a conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_State
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ChangeTime As Date
        ''' <summary>
        ''' The enum is sent as an integer, so the values of ConversationState must stay stable
        ''' across every sender and receiver. This member is a property while its neighbours are
        ''' fields. Switching either form keeps the wire format, since protobuf-net serializes both
        ''' as long as the tag stays 3.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Property State As GeneralEnums.ConversationState

        Public Overrides Function ToString() As String
            ' Any exception while building the detailed text is swallowed. ToString never throws
            ' and falls back to the bare type name below.
            Try
                Return "MSG_Conversation_State " & OTOS(GUID) & " " & OTOS(State)

            Catch ex As Exception
            End Try
            Return "MSG_Conversation_State"
        End Function

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Change_ConversationID
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public NewConversationID As String

    End Class


    ''' <summary>
    ''' Message to set a change in the recording state of a conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RecordingState
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public IsRecording As Boolean

    End Class

    ''' <summary>
    ''' message to set the current agent against a conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Agent
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' A field that was never written keeps its default when received. An AgentID of 0
        ''' therefore cannot be told apart from one that was not set.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public AgentID As Int64
        <ProtoBuf.ProtoMember(4)> Public Agent As String
        <ProtoBuf.ProtoMember(5)> Public Extension As String
        ''' <summary>
        ''' False cannot be told apart from an unsent value either, for the same reason.
        ''' </summary>
        <ProtoBuf.ProtoMember(6)> Public IsDummy As Boolean
        ''' <summary>
        ''' DummyType is a property among fields. The wire format is the same either way, but the
        ''' enum values must stay stable.
        ''' </summary>
        <ProtoBuf.ProtoMember(7)> Public Property DummyType As GeneralEnums.DummyType
        ''' <summary>
        ''' If the sender leaves this unset, the receiver gets the default Date value rather than an
        ''' error.
        ''' </summary>
        <ProtoBuf.ProtoMember(8)> Public changeTime As Date

        ''' <summary>
        ''' Me.GetType gives the runtime type, so a subclass is logged under its own name. Only
        ''' identity fields are traced; IsDummy, DummyType and changeTime do not appear.
        ''' </summary>
        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: GUID[{1}] ConversationID[{2}] AgentID[{3}] Agent[{4}] Extension[{5}]",
                                     Me.GetType.ToString, GUID, ConversationID, AgentID, Agent, Extension)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' message to set the parking agent against a conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_ParkingAgent
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public AgentID As Int64
        <ProtoBuf.ProtoMember(4)> Public AgentName As String

        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: GUID[{1}] ConversationID[{2}] AgentID[{3}] AgentName[{4}]",
                                     Me.GetType.ToString, GUID, ConversationID, AgentID, AgentName)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' message to the current answering conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_AnsweringAgent
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public AgentID As Int64
        <ProtoBuf.ProtoMember(4)> Public AgentName As String

        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: GUID[{1}] ConversationID[{2}] AgentID[{3}] AgentName[{4}]",
                                     Me.GetType.ToString, GUID, ConversationID, AgentID, AgentName)
            End Get
        End Property
    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_IsSupervised
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public State As Boolean

        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: GUID[{1}] State[{2}]",
                                     Me.GetType.ToString, GUID, State)
            End Get
        End Property
    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_InSupervisorReview
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public State As Boolean

        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: GUID[{1}] State[{2}]",
                                     Me.GetType.ToString, GUID, State)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Message that indicates whether a conversation is Interrupt in Progress
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_IntrusionMode
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        ''' <summary>
        ''' The enum is sent as an integer, so the values of IntrusionMode must stay stable across
        ''' services.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public IntrusionMode As GeneralEnums.IntrusionMode

        Public Overrides ReadOnly Property TraceString As String
            Get
                ' The trace labels the enum name as State, which matches the format of the two
                ' supervision messages above.
                Return String.Format("{0} :: GUID[{1}] State[{2}]",
                                     Me.GetType.ToString, GUID, IntrusionMode.ToString)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' message to quickly pick a phonecall (give the taking call to another agent)
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_QuickPick
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
    End Class

    ''' <summary>
    ''' Message a conversation has been picked by an other agent
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_PickedBy
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public PickerID As Int64
        <ProtoBuf.ProtoMember(4)> Public Picker As String
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall skill
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Skill
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public SkillID As Integer
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall language
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Language
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' Language is a nested contract. Its own members need stable tags just like the ones in
        ''' this file.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Language As GeneralDefinitions.Struct_Language
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall attached data
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_ConversationAttachedData
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public Data As GeneralDefinitions.Struct_ConversationAttachedData
    End Class

    ''' <summary>
    ''' message to remove an attached data entry
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_ConversationAttachedData_RemoveKey
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        ''' <summary>
        ''' The entry is identified by Key alone, so no ConversationID is carried here.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public Key As String
    End Class

    ''' <summary>
    ''' message to add an attached data entry
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_AddConversationAttachedData
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        ''' <summary>
        ''' A single ContactDataElement is added per message. Sending several entries means sending
        ''' several messages.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public Data As GeneralDefinitions.ContactDataElement
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall recipient
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Recipient
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public Recipient As String
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall caller
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Sender
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public Sender As String
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall vipclass
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_VIPClass
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' Struct_VIPClass is nested and follows the same rule for stable tags.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public VIPClass As GeneralDefinitions.Struct_VIPClass
    End Class

    ''' <summary>
    ''' message to set the current selected phonecall conversation type
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_ConversationClass
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' Struct_ConversationClass is nested and follows the same rule for stable tags.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public ConversationClass As GeneralDefinitions.Struct_ConversationClass
    End Class

    ''' <summary>
    ''' message to set the current the queuing time of the phonecall
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_QueueTime
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public QueueTime As Date

        Public Overrides Function ToString() As String
            ' This text is built only for logging and does not affect what is serialized.
            Return String.Format("MSG_Phonecall_QueueTime_Changed with GUID {0} and QueueTime {1}", GUID, QueueTime)
        End Function
    End Class

    ''' <summary>
    ''' message to set the start time of the phonecall
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_StartTime
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public StartTime As Date

        Public Overrides Function ToString() As String
            Return String.Format("MSG_Phonecall_StartTime_Changed with GUID {0} and QueueTime {1}", GUID, StartTime)
        End Function
    End Class

    ''' <summary>
    ''' message to set the start time of a campaign callback
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_CallBackStartTime
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public CallBackStartTime As Date

        Public Overrides Function ToString() As String
            Return String.Format("MSG_Conversation_CallBackStartTime with GUID {0} and CallBackStartTime {1}", GUID, CallBackStartTime)
        End Function
    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversations
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' The sequence is enumerated when the message is serialized. A lazily built query runs at
        ''' that moment, against whatever its source holds then. Struct_Conversation must also be
        ''' serializable by protobuf-net.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)> Public Conversations As IEnumerable(Of GeneralDefinitions.Struct_Conversation)
    End Class

    ''' <summary>
    ''' message to stop an active phonecall
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Terminate
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
    End Class

    ''' <summary>
    ''' message to start recording a phonecall
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_StartRecording
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public AgentID As Int64
    End Class

    ''' <summary>
    ''' message to stop recording a phonecall
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_StopRecording
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public AgentID As Int64
    End Class

    ''' <summary>
    ''' message that the recording of a phonecall has started
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RecordingStarted
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public AgentID As Int64
        <ProtoBuf.ProtoMember(3)> Public FileName As String
        <ProtoBuf.ProtoMember(4)> Public RecordingPath As String
    End Class

    ''' <summary>
    ''' a message to save a recording of a call
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_SaveRecording
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public AgentID As Int64
        <ProtoBuf.ProtoMember(2)> Public Conversation As GeneralDefinitions.Struct_Conversation
        ''' <summary>
        ''' The whole recording travels inline in this one message, so the encoded size grows with
        ''' the length of the recording.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public AudioVideoFile As Byte()
        <ProtoBuf.ProtoMember(4)> Public FileExtension As String
        <ProtoBuf.ProtoMember(5)> Public RecordedLength As TimeSpan
        ''' <summary>
        ''' StoreInFile, RecordingPath and FileName travel together with the bytes. The sender must
        ''' fill all of them consistently, because nothing here checks them against each other.
        ''' </summary>
        <ProtoBuf.ProtoMember(6)> Public StoreInFile As Boolean
        <ProtoBuf.ProtoMember(7)> Public RecordingPath As String
        <ProtoBuf.ProtoMember(8)> Public FileName As String
    End Class

    ''' <summary>
    ''' This class adds no fields to MessageBase, so it carries no recording details of its own.
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RecordingSaved
        Inherits wellevex.Messaging.MessageBase
    End Class

    ''' <summary>
    ''' Message to dispatch a phonecall to an agent
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_DispatchToAgent
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        ''' <summary>
        ''' Renaming this member keeps the wire format, since only tag 2 is sent. It would break
        ''' every caller that uses the current name.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public ConverationID As String
        <ProtoBuf.ProtoMember(3)> Public AgentID As Int64
    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Change_ManuallyCreatedState
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        ''' <summary>
        ''' As above, only tag 2 goes on the wire, so a rename affects callers but not the encoded
        ''' messages.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public isManuallyCrated As Boolean
    End Class

    ''' <summary>
    ''' Message to dispatch a phonecall to an arbitraty target
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_DispatchToArbitraryTarget
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        <ProtoBuf.ProtoMember(3)> Public Target As String

    End Class

    ''' <summary>
    ''' Message to dispatch a phonecall to a queue
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_DispatchToQueue
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' The target queue is passed as a plain Integer, so sender and receiver must agree on how
        ''' queues are numbered.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public TargetQueue As Integer

    End Class

    ''' <summary>
    ''' Message to dispatch a phonecall to a language
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_DispatchToLanguage
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' The target language is an Integer, not the Struct_Language used by
        ''' MSG_Conversation_Language.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public TargetLanguage As Integer

    End Class

    ''' <summary>
    ''' Message to put a phonecall to a position in a queue/language
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_MoveToPosition
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public ConversationID As String
        ''' <summary>
        ''' Position is a plain Integer, and no range is enforced by this contract.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Position As Integer

    End Class

    ''' <summary>
    ''' Message to change the default template of a conversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_DefaultTemplate
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public Template As String
    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_Intrusion
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public GUID As String
        <ProtoBuf.ProtoMember(2)> Public Intrusionmode As GeneralEnums.IntrusionMode
    End Class

    ''' <summary>
    ''' Send if you cant find the email address for an inbound mail, and from the mailconversation
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_InvalidMailFaxRecipients
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public ID As String
        <ProtoBuf.ProtoMember(2)> Public AgentID As Int64
    End Class

    ''' <summary>
    ''' Sent by the maildispatcher to request a new email/fax
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RequestMailFaxRecipients
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public ID As String
    End Class

    ''' <summary>
    ''' Sends the recipients for an inbound mail
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_MailFaxRecipients
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public ID As String
        ''' <summary>
        ''' The brackets are needed because To is a reserved word in Visual Basic. They have no
        ''' effect on the wire, where only tag 2 identifies the value.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public [To] As String
        <ProtoBuf.ProtoMember(3)> Public Bcc As String
    End Class

    ''' <summary>
    ''' Sent by the MailFaxConversation, if only the recipients changed and the mails should be sent again
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public ID As String
        ''' <summary>
        ''' Unlike the outbound retry below, this message has no To member, so only Bcc can be
        ''' changed through it.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)> Public Bcc As String
    End Class

    ''' <summary>
    ''' Sent by the MailFaxConversation, if only the recipients changed and the mails should be sent again
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public ID As String
        <ProtoBuf.ProtoMember(2)> Public [To] As String
        <ProtoBuf.ProtoMember(3)> Public Bcc As String
    End Class

    ''' <summary>
    ''' Send a single message from a webchat
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_WebChat_Message
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public Property AgentID As Long
        <ProtoBuf.ProtoMember(2)> Public Property GUID As String
        ''' <summary>
        ''' ChatMessage is written as a nested message, so protobuf-net must be able to serialize
        ''' that type too. Otherwise sending fails at runtime.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Property ChatMessage As ChatMessage
    End Class

    ''' <summary>
    ''' Send a single comment from a webchat
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_WebChat_Comment
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public Property AgentID As Long
        <ProtoBuf.ProtoMember(2)> Public Property GUID As String
        ''' <summary>
        ''' Struct_Comment is nested in the same way and must be serializable by protobuf-net.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Property ChatComment As Struct_Comment
    End Class

    ''' <summary>
    ''' Send all comments from a webchat
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_WebChat_Comments
        Inherits wellevex.Messaging.MessageBase

        <ProtoBuf.ProtoMember(1)> Public Property AgentID As Long
        <ProtoBuf.ProtoMember(2)> Public Property GUID As String
        ''' <summary>
        ''' The sequence is enumerated during serialization. Each Struct_Comment must be
        ''' serializable, and a Nothing sequence is simply not written.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)> Public Property ChatComments As IEnumerable(Of Struct_Comment)
    End Class

End Namespace
