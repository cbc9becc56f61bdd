''' <summary>
''' Seven states from RED = -1 to Undefined = 5. GREEN, not the first member, is the zero default.
''' </summary>
Public Enum ControlState
    RED = -1
    GREEN = 0
    GREENyellow = 1
    GRAY = 2
    GRAYyellow = 3
    ORANGE = 4
    Undefined = 5
End Enum
