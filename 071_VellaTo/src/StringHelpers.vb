Imports System.Text.RegularExpressions
Imports System.IO

Public Module StringHelpers

    ''' <summary>
    ''' This will clear ANY HTML leaving only the displayable text
    ''' </summary>
    ''' <param name="HTML">The HTML that you want to clean</param>
    ''' <returns>Cleared text</returns>
    Public Function ClearHTML(ByVal HTML As String) As String
        If Not String.IsNullOrEmpty(HTML) Then
            ' Quoted attribute values may contain '>' without ending the tag. Entities such as
            ' &amp; are left as they are.
            Return Regex.Replace(HTML, "<(?:[^>=]|='[^']*'|=""[^""]*""|=[^'""][^\s>]*)*>", String.Empty, RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.Singleline Or RegexOptions.IgnorePatternWhitespace)
        Else
            Return String.Empty
        End If
    End Function

    Public Function MakeSafeFileName(FileName As String) As String
        If Not String.IsNullOrEmpty(FileName) Then
            ' Invalid characters are dropped, not replaced: "a/b:c.txt" becomes "abc.txt". The
            ' result can be empty.
            Return New String(FileName.Where(Function(x) Not IO.Path.GetInvalidFileNameChars().Contains(x)).ToArray())
        Else
            ' Null stays Nothing and empty stays empty.
            Return FileName
        End If
    End Function

End Module
