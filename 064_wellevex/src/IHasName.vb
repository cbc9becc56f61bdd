''' <summary>
''' Contract for any object carrying a readable and writable String name.
''' </summary>
Public Interface IHasName
    Property Name As String
End Interface
