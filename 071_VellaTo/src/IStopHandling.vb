''' <summary>
''' Declares one Stop method, bracketed because Stop is a keyword.
''' </summary>
Public Interface IStopHandling
    Sub [Stop]()
End Interface
