''' <summary>
''' An exception type that adds nothing beyond what Exception provides.
''' </summary>
Public Class ImageNotFoundExeption
    Inherits Exception
End Class
