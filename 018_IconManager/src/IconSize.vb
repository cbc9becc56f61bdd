''' <summary>
''' Two icon sizes, with Small = 0 as the default value.
''' </summary>
Public Enum IconSize
    Small = 0
    Medium
End Enum
