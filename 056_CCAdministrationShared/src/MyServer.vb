''' <summary>
''' Pairs a server string with a PBX string as public fields.
''' </summary>
Public Class MyServer
    Public Server As String
    Public PBX As String

End Class
