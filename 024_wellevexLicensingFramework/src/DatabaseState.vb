''' <summary>
''' Connection state of the licensing database, with Undefined as the zero default.
''' </summary>
Public Enum DatabaseState
    Undefined
    Online
    Offline
End Enum
