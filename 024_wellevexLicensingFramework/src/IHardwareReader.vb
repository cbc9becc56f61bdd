''' <summary>
''' Supplies a HardwareIdentifiers value from its single Read method.
''' </summary>
Public Interface IHardwareReader
    Function Read() As HardwareIdentifiers
End Interface
