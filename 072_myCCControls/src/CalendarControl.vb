''' <summary>
''' Calendar control whose scheduled value is a plain String.
''' </summary>
Public Class CalendarControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
End Class
