' Holds, as public fields with no behaviour, the details of one contact: channel and conversation
' type, originator and target, sender and recipient, skill, language, attached data and recording
' permission.
Imports VellaTo

Public MustInherit Class Awaiter
    Public ChannelType As GeneralEnums.ChannelType
    Public From As Long
    Public Target As String
    Public Skill As GeneralDefinitions.Struct_Skill
    Public Language As GeneralDefinitions.Struct_Language
    Public AttachedData As GeneralDefinitions.Struct_ConversationAttachedData
    Public Sender As String
    Public Recipient As String
    Public GUID As String
    Public ConversationType As VellaTo.ConversationType
    Public PreviousConnectedAgents As List(Of GeneralDefinitions.Struct_Agent)
    Public RecordingPermitted As Boolean

End Class
