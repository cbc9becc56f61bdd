''' <summary>
''' Four wrap-up modes numbered 0 to 3, matching ActivityType except that value 3 is Unavailable.
''' </summary>
Public Enum WrapupType
    [No] = 0
    Manual = 1
    Dynamic = 2
    Unavailable = 3
End Enum
