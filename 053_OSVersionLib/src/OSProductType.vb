''' <summary>
''' Invalid is the zero default, kept unless WMI reports ProductType 1, 2 or 3.
''' </summary>
Public Enum OSProductType
    Invalid
    Workstation
    DomainController
    Server
End Enum
