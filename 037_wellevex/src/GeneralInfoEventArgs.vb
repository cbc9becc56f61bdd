''' <summary>
''' Carries an informational message: its type, heading, text, and the count of occurrences since
''' the last message.
''' </summary>
Public Class GeneralInfoEventArgs
    Inherits EventArgs

#Region "Constructors"
#End Region

#Region "Public Properties"
    Public InfoType As String
    Public Head As String
    Public InfoText As String
    Public NumberOfOccurrencesSinceLastMessage As Integer
#End Region
End Class
