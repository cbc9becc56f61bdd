''' <summary>
''' Its only constructor does nothing but call InitializeComponent on each new instance.
''' </summary>
Public Class ConversationTrackingReport

    Sub New()
        InitializeComponent()
    End Sub

End Class
