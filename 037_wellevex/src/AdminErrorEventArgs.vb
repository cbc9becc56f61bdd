''' <summary>
''' Carries one administrative error report to event handlers: its type, identifier, severity, first
''' and last occurrence times, lines of text, and how often it occurred.
''' </summary>
Public Class AdminErrorEventArgs
    Inherits EventArgs

#Region "Constructors"

    Public Sub New()
    End Sub
#End Region

#Region "Public Properties"
    Public ErrorType As Integer
    Public ErrorIdentifier As String
    Public Severity As Integer
    Public FirstOccurrenceTimeStamp As Date
    Public LastOccurrenceTimeStamp As Date
    ''' <summary>
    ''' Both lists start empty, so handlers can add lines without a null check.
    ''' </summary>
    Public ErrorText As Generic.List(Of String) = New Generic.List(Of String)
    Public AdditionalInfoAboutLastOccurence As Generic.List(Of String) = New Generic.List(Of String)
    Public NumberOfOccurrences As Integer
#End Region
End Class
