''' <summary>
''' Corner for CombineImages' indicator. TopRight = 0 is the default value and also CombineImages'
''' fallback placement.
''' </summary>
Public Enum IndicatorCorner
    TopRight = 0
    TopLeft = 1
    BottomRight = 2
    BottomLeft = 3
End Enum
