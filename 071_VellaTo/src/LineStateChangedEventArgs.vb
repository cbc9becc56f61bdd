''' <summary>
''' Event data naming a line by ID, with its previous and new channel states.
''' </summary>
Public Class LineStateChangedEventArgs
    Inherits System.EventArgs

    Public ID As String

    Public PreviousState As SwyxWareRelated.ChannelState
    Public State As SwyxWareRelated.ChannelState

End Class
