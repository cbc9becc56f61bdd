''' <summary>
''' Three selection states with implicit values 0 to 2, so Selected is the default.
''' </summary>
Public Enum ElementSelectionState
    Selected
    Unselected
    Unconfigured
End Enum
