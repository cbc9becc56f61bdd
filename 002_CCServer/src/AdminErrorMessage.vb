Imports VellaTo.GeneralEnums

Namespace Global.VellaTo.GeneralDefinitions

    ''' <summary>
    ''' One reported administrator error, queued by AdminErrorManager.InformAdmin.
    ''' </summary>
    Public Class AdminError
        Public Property ErrorSeverity As AdminSeverity
        Public Property ErrorType As AdminErrorType
        Public Property ErrorIdentifier As String
        Public Property ErrorText As String
        Public Property AdditionalInfo As IEnumerable(Of String)
        Public Property TimeStamp As DateTime

        Public Overrides Function ToString() As String
            Return String.Format("<{0}, {1}> {2} at {3}: {4}", ErrorType, ErrorIdentifier, ErrorSeverity, TimeStamp, ErrorText)
        End Function
    End Class

    ''' <summary>
    ''' The errors of one (ErrorType, ErrorIdentifier) pair merged since they were last sent to the
    ''' administrators: count, most severe severity, distinct texts, first and last occurrence, and
    ''' the additional info of the last occurrence.
    ''' </summary>
    Public Class AdminErrorMessage
        Private ReadOnly _lock As New Object

        Public ReadOnly Property ErrorType As AdminErrorType
        Public ReadOnly Property ErrorIdentifier As String
        Public ReadOnly Property ErrorSeverity As AdminSeverity = AdminSeverity.Info
        Public ReadOnly Property FirstOccurrenceTimeStamp As DateTime = DateTime.MinValue
        Public ReadOnly Property LastOccurrenceTimeStamp As DateTime = DateTime.MinValue
        Public ReadOnly Property LastSentTimeStamp As DateTime = DateTime.MinValue
        Public ReadOnly Property NumberOfOccurrences As Integer
        Public ReadOnly Property ErrorText As New List(Of String)
        Public ReadOnly Property AdditionalInfoAboutLastOccurence As New List(Of String)

        Public Sub New(errorType As AdminErrorType, errorIdentifier As String)
            _ErrorType = errorType
            _ErrorIdentifier = errorIdentifier
        End Sub

        ''' <summary>
        ''' The entry that follows a sent one: it keeps the first occurrence and starts counting
        ''' anew from the send time.
        ''' </summary>
        Public Sub New(errorType As AdminErrorType, errorIdentifier As String, firstOccurrenceTimeStamp As DateTime, lastSentTimeStamp As DateTime)
            Me.New(errorType, errorIdentifier)
            _FirstOccurrenceTimeStamp = firstOccurrenceTimeStamp
            _LastSentTimeStamp = lastSentTimeStamp
        End Sub

        Public Sub AddError(adminError As AdminError)
            If adminError Is Nothing Then Return
            SyncLock _lock
                If _NumberOfOccurrences = 0 OrElse adminError.ErrorSeverity < _ErrorSeverity Then _ErrorSeverity = adminError.ErrorSeverity
                _NumberOfOccurrences += 1
                If _FirstOccurrenceTimeStamp = DateTime.MinValue Then _FirstOccurrenceTimeStamp = adminError.TimeStamp
                _LastOccurrenceTimeStamp = adminError.TimeStamp
                If Not String.IsNullOrEmpty(adminError.ErrorText) AndAlso Not _ErrorText.Contains(adminError.ErrorText) Then _ErrorText.Add(adminError.ErrorText)
                _AdditionalInfoAboutLastOccurence.Clear()
                If adminError.AdditionalInfo IsNot Nothing Then _AdditionalInfoAboutLastOccurence.AddRange(adminError.AdditionalInfo)
            End SyncLock
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format("<{0}, {1}> {2}, {3} occurrence(s), first {4}, last {5}, sent {6}", ErrorType, ErrorIdentifier, ErrorSeverity, NumberOfOccurrences, FirstOccurrenceTimeStamp, LastOccurrenceTimeStamp, LastSentTimeStamp)
        End Function
    End Class

End Namespace
