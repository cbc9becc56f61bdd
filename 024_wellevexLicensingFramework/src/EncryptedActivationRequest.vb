''' <summary>
''' Holds an encrypted activation request with its metadata in read-only properties set once by the
''' constructor, which then runs CheckIfValid. Checks run in order and throw at the first failure:
''' Type must be exactly "ActivationRequest", RequestVersion must be at least 1, and Reason, Request
''' and Customer must be non-empty. RequestDate is not checked, so any date, including the default,
''' is accepted.
''' </summary>
Public Class EncryptedActivationRequest
    Public ReadOnly Property Type As String
    Public ReadOnly Property Reason As String
    Public ReadOnly Property RequestVersion As Integer
    Public ReadOnly Property Request As String
    Public ReadOnly Property Customer As String
    Public ReadOnly Property RequestDate As Date
    Public Sub New(type As String, reason As String, requestVersion As Integer, request As String, customer As String, requestDate As Date)
        _Type = type
        _Reason = reason
        _RequestVersion = requestVersion
        _Request = request
        _Customer = customer
        _RequestDate = requestDate
        CheckIfValid()
    End Sub
    Public Sub CheckIfValid()
        If String.IsNullOrEmpty(Type) Then
            Throw New ArgumentNullException("Type")
        ElseIf Type <> "ActivationRequest" Then
            Throw New ArgumentOutOfRangeException("Type")
        ElseIf String.IsNullOrEmpty(Reason) Then
            Throw New ArgumentNullException("Reason")
        ElseIf RequestVersion <= 0 Then
            Throw New ArgumentOutOfRangeException("RequestVersion")
        ElseIf String.IsNullOrEmpty(Request) Then
            Throw New ArgumentNullException("Request")
        ElseIf String.IsNullOrEmpty(Customer) Then
            Throw New ArgumentNullException("Customer")
        End If
    End Sub
End Class
