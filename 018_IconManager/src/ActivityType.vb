''' <summary>
''' Four activity modes numbered explicitly 0 to 3, with [No] as the zero default.
''' </summary>
Public Enum ActivityType
    [No] = 0
    Manual = 1
    Dynamic = 2
    WithCalls = 3
End Enum
