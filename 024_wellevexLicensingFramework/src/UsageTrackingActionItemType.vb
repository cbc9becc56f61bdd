''' <summary>
''' Kinds of usage tracking action items, with CurrentValue as the zero default.
''' </summary>
Public Enum UsageTrackingActionItemType
    CurrentValue
    SendData
    WriteData
    ResetCurrentMonth
End Enum
