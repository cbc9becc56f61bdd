' Holds a timestamped feed message with its text, color and peer, and keys it by the date's
' default string form.
Imports wellevex

Public Class FeedMessage
    Implements IHasStringKey
    Public Property [Date] As Date
    Public Property Message As String
    Public Property color As Color
    Public Property Peer As String
#Region "IHasStringKey"
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return [Date].ToString
        End Get
    End Property
#End Region
End Class
