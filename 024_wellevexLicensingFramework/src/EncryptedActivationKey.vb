' Carries an encrypted activation key plus its metadata as JSON; the constructor validates the
' values once stored, so an invalid instance is never built.
Imports Newtonsoft.Json
<JsonObject()> _
Public Class EncryptedActivationKey
    Public ReadOnly Property Type As String
    Public ReadOnly Property AssemblyVersion As String
    Public ReadOnly Property KeyVersion As Integer
    Public ReadOnly Property Key As String
    Public Sub New(type As String, assemblyVersion As String, keyVersion As Integer, key As String)
        _Type = type
        _AssemblyVersion = assemblyVersion
        _KeyVersion = keyVersion
        _Key = key
        CheckIfValid()
    End Sub
    ''' <summary>
    ''' Stops at the first failed check; AssemblyVersion comes last, where Version.Parse throws for
    ''' text such as "abc" but accepts "1.2.3".
    ''' </summary>
    Public Sub CheckIfValid()
        If String.IsNullOrEmpty(Type) Then
            Throw New ArgumentNullException("Type")
        ElseIf Type <> "ActivationKey" Then
            Throw New ArgumentOutOfRangeException("Type")
        ElseIf KeyVersion <= 0 Then
            Throw New ArgumentOutOfRangeException("KeyVersion")
        ElseIf String.IsNullOrEmpty(Key) Then
            Throw New ArgumentNullException("Key")
        End If
        Version.Parse(AssemblyVersion)
    End Sub
End Class
