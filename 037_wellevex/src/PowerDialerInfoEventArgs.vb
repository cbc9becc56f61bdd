''' <summary>
''' Carries power dialer information as a details string and a Boolean state.
''' </summary>
Public Class PowerDialerInfoEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Details As String
    Public State As Boolean
#End Region
End Class
