''' <summary>
''' Supplies a SystemInformation value from its single Read method.
''' </summary>
Public Interface ISystemInformationReader
    Function Read() As SystemInformation
End Interface
