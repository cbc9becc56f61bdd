''' <summary>
''' Holds a chat message string and a destination object as two public public fields.
''' </summary>
Public Class ChatControlMessageEventArgs
    Public ChatMessage As String
    Public Destination As Object
End Class
