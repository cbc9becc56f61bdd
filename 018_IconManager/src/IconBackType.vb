''' <summary>
''' Six background colours, implicitly numbered 0 to 5, with Red first as 0.
''' </summary>
Public Enum IconBackType
    Red = 0
    Yellow
    Orange
    Green
    gray
    blue
End Enum
