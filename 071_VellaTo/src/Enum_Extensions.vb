Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' An enum member's name as words for display: "CallQueueEnter" gives "Call Queue Enter" and
''' "Queue_Timeout" gives "Queue Timeout". Nothing gives an empty string.
''' </summary>
Public Module Enum_Extensions

    <Extension()>
    Public Function ToFriendlyString(value As [Enum]) As String
        If value Is Nothing Then Return String.Empty
        Dim Name As String = value.ToString().Replace("_", " ")
        Dim Result As New StringBuilder()
        For i As Integer = 0 To Name.Length - 1
            Dim C As Char = Name(i)
            If i > 0 AndAlso Char.IsUpper(C) AndAlso Char.IsLower(Name(i - 1)) Then Result.Append(" "c)
            Result.Append(C)
        Next
        Return Result.ToString()
    End Function

End Module
