''' <summary>
''' Three microphone states: NoMicro = 0, then Muted = 1 and Open = 2.
''' </summary>
Public Enum MicromuteType
    NoMicro = 0
    Muted
    Open
End Enum
