''' <summary>
''' Marker exception with no members of its own, identifying database access failures by type.
''' </summary>
Public Class DatabaseAccessException
    Inherits Exception

End Class
