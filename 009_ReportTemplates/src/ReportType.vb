''' <summary>
''' The report kinds the designer's template selector offers.
''' </summary>
Public Enum ReportType
    Agent
    Conversation
    ConversationRawData
    Alarm
End Enum
