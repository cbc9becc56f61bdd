''' <summary>
''' Five subtypes numbered 0 to 4 from Unused; the blank lines do not affect numbering.
''' </summary>
Public Enum IconSubType
    Unused

    StaticWrapup
    DynamicWrapup

    StaticActivity
    DynamicActivity
End Enum
