' Event argument types carry data for agent, conversation and client events, and each is a plain
' holder with no behaviour. Some derive from AgentEventArgs or ConversationEventArgs and add
' fields, while others derive from EventArgs directly. Most expose public fields, but two use
' auto-properties instead.
Imports System.Timers
Imports wellevex.Client
Imports SkillLanguageTargetsClass

#Region "Event args"
Public Class ActivityPermissionRequestEventArgs
    Inherits EventArgs
    Public Agent As VellaTo.GeneralDefinitions.Struct_Agent
    Public Activity As VellaTo.GeneralDefinitions.Struct_Activity
End Class
''' <summary>
''' Comments is typed as IEnumerable, so consumers can enumerate it but cannot index it directly.
''' </summary>
Public Class AgentGetMimeMessageEventArgs
    Inherits AgentEventArgs
    Public Property MimeMessage As MimeKit.MimeMessage
    Public Property Comments As IEnumerable(Of VellaTo.Struct_Comment)
End Class
''' <summary>
''' Carries a commented message with a ticket number and a GUID string; TicketID defaults to 0 when
''' not set.
''' </summary>
Public Class AgentMimeMessageReceivedEventArgs
    Inherits AgentEventArgs
    Public CommentedMimeMessage As CommentedMimeMessage
    Public TicketID As Integer
    Public GUID As String
End Class
Public Class AgentSkillLanguagTargetsEventArgs
    Inherits AgentEventArgs
    Public SkillLanguageTargets As SkillLanguageTargets
End Class
Public Class AgentTransferConversationEventArgs
    Inherits AgentEventArgs
    Public TransferData As VellaTo.AgentMessaging.MSG_Agent_TransferConversationToSkillLanguage
End Class
Public Class AgentInternalChatMessageEventArgs
    Inherits AgentEventArgs
    Public Peer As String
    Public Message As String
End Class
Public Class AgentInternalChatCloseEventArgs
    Inherits AgentEventArgs
    Public Peer As String
End Class
Public Class AgentWrapupPermissionEventArgs
    Inherits AgentEventArgs
    Public ConstraintReason As VellaTo.ConstraintReason
End Class
''' <summary>
''' This derives from EventArgs rather than AgentEventArgs, so it carries its own Client and Agent
''' fields plus a map from trace key to trace level.
''' </summary>
Public Class AgentTraceSettingsEventArgs
    Inherits EventArgs
    Public Client As Client.ClientAPI
    Public Agent As VellaTo.GeneralDefinitions.Struct_Agent
    Public Configuration As Dictionary(Of Tracing.Agent_TraceKeys, TraceLevel)
End Class

Public Class AgentErrorEventArgs
    Inherits AgentEventArgs
    Public ErrorType As VellaTo.GeneralEnums.AgentErrorType
End Class
Public Class AgentActivityPermissionEventArgs
    Inherits AgentEventArgs
    Public ConstraintReason As VellaTo.ConstraintReason
    Public ActivityType As VellaTo.GeneralDefinitions.Struct_Activity
End Class
Public Class AgentLogoffPermissionEventArgs
    Inherits AgentEventArgs
    Public ConstraintReason As VellaTo.ConstraintReason
End Class
''' <summary>
''' It adds no members, so only its type sets it apart from its base and lets handlers tell the
''' event apart.
''' </summary>
Public Class AgentMaxHandlingTimeEventArgs
    Inherits ConversationEventArgs
End Class
Public Class AgentMaxWrapupTimeElapsedEventArgs
    Inherits AgentEventArgs
End Class
Public Class AgentWarnHandlingTimeEventArgs
    Inherits ConversationEventArgs
    Public RemainingTime As TimeSpan
End Class
Public Class DefaultTemplateReceivedEventArgs
    Inherits EventArgs
    Public GUID As String
    Public Template As String
End Class
Public Class DispatcherDataEventArgs
    Inherits EventArgs
    Public Offset As Long
    Public myCCServer As String
    Public myCCServerAlternative As String
End Class
Public Class InvokeClassifierSelectorEventArgs
    Inherits EventArgs
    Public Conversation As VellaTo.GeneralDefinitions.Struct_Conversation
End Class
Public Class LineCreateEventArgs
    Inherits AgentEventArgs
    Public Line As ClientLine
End Class
Public Class LogoffPermissionRequestEventArgs
    Inherits EventArgs
    Public Agent As VellaTo.GeneralDefinitions.Struct_Agent
End Class
Public Class ManualCreateConversationResultReceivedEventArgs
    Inherits AgentEventArgs
    ''' <summary>
    ''' Declares Recipient, Subject and Sender as three String fields in one statement, next to the
    ''' result enum.
    ''' </summary>
    Public Recipient, Subject, Sender As String
    Public Result As VellaTo.GeneralEnums.ManualCreateResult
End Class
Public Class TransferDataRequestedEventArgs
    Inherits EventArgs
    Public Property Conversation As VellaTo.GeneralDefinitions.Struct_Conversation
End Class
''' <summary>
''' Permission is a writable field that starts as False, so a handler can set it on the args object
''' it receives.
''' </summary>
Public Class WrapupPermissionRequestEventArgs
    Inherits EventArgs
    Public Agent As VellaTo.GeneralDefinitions.Struct_Agent
    Public Permission As Boolean
End Class
#End Region
