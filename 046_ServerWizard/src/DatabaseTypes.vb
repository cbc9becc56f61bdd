''' <summary>
''' Keeps one project-wide DatabaseType value that any caller reads or sets; nothing here
''' initializes it.
''' </summary>
Public Module DatabaseTypes
 Public DatabaseType As VellaTo.DatabaseType
End Module
