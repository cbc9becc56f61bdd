Imports myCCControls
Imports wellevex.Tickets
Imports VellaTo
Imports wellevex.Agent

Public Class PlayerForm

    ''' <summary>
    ''' Only passes the calls and the API to the embedded player.
    ''' </summary>
    Public Sub New(Data As IEnumerable(Of PhoneCall), API As AgentAPI)
        ' Dieser Aufruf ist für Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.MediaPlayer.Data = Data
        Me.MediaPlayer.API = API
    End Sub

End Class
