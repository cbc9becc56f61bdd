Public Class PBXConnectionLostForm

    ''' <summary>
    ''' All texts and layout come from the designer.
    ''' </summary>
    Public Sub New()

        ' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
End Class
