''' <summary>
''' Holds a window's title, class name and handle as plain public fields.
''' </summary>
Public Class ApiWindow

    Public MainWindowTitle As String = ""
    Public ClassName As String = ""
    Public hWnd As Integer
End Class
