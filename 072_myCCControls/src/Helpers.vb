' Declares small data holders: an event-args class carrying one conversation, plus tag structures.
' The tags pair a GUID string or a conversation with a queue, an agent, a language, a position, a
' target string, an intrusion mode or a recording flag. Also declares an interface for refreshing
' UI text.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.Localization

Public Module PhoneCallsGridHelper
    Public Class PhoneCallsDataGridEventArgs
        Public PhoneCall As Struct_Conversation
    End Class

    ''' <summary>
    ''' Pairs a conversation with the intrusion mode that goes with it.
    ''' </summary>
    Public Structure ContactMonitoringTag
        Public Contact As Struct_Conversation
        Public IntrusionMode As IntrusionMode
    End Structure

    Public Structure ConversationMonitoringTag
        Public Conversation As Struct_Conversation
        Public IntrusionMode As IntrusionMode
    End Structure


    Public Structure MenuQueueTag
        Public GUID As String
        Public ACD As Struct_ACD
    End Structure

    Public Structure MenuAgentTag
        Public GUID As String
        Public Agent As Struct_Agent
    End Structure

    Public Structure MenuLanguageTag
        Public GUID As String
        Public Language As Struct_Language
    End Structure

    ''' <summary>
    ''' Position is a plain integer; no range is enforced here.
    ''' </summary>
    Public Structure MenuMoveToTag
        Public GUID As String
        Public Position As Integer
    End Structure


    Public Structure MenuTransferToArbitraryTargetTag
        Public GUID As String
        Public Target As String
    End Structure

    Public Structure PhoneCallRecordingTag
        Public Contact As Struct_Conversation
        Public Recording As Boolean
    End Structure

End Module

''' <summary>
''' Implementers refresh their displayed text when TranslateUI is called.
''' </summary>
Public Interface IUITranslation
    Sub TranslateUI()
End Interface
