Public Class ConversationRawDataReport

    ''' <summary>
    ''' Without InitializeComponent the report has no data source or parameters.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist fÜr den Designer erforderlich.
        InitializeComponent()
    End Sub

End Class
