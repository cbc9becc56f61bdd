''' <summary>
''' Calendar control whose scheduled value is a plain String.
''' </summary>
Public Class CalendarControl

    Public Sub New()

    End Sub
End Class
