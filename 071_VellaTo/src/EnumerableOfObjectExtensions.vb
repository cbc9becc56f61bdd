''' <summary>
''' Lists as text, in the form HashSetHelpers.CreateCommaSeparatedString writes and the readers split:
''' the items' texts joined by "," without blanks, so {3, 7} gives "3,7". Nothing gives an empty string.
''' </summary>
Public Module EnumerableOfObjectExtensions

    <Runtime.CompilerServices.Extension()>
    Public Function ToCommaSeparatedString(Of T)(items As IEnumerable(Of T)) As String
        If items Is Nothing Then Return String.Empty
        Return String.Join(",", items)
    End Function

End Module
