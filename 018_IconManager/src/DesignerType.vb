''' <summary>
''' Two designer modes, with Clear = 0 as the default value.
''' </summary>
Public Enum DesignerType
    Clear = 0
    Layout
End Enum
