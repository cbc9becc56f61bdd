' Wraps .NET Regex to join and split a list of patterns stored as one carriage-return-separated
' string, and to match single patterns or lists of them. The two CreateRegularExpressionList
' overloads convert between that string and a List(Of String). FindMatch, RegExpressionMatchCount
' and RegExpressionMatches each build a new Regex with the module-wide RegExOptions, and the list
' overloads and FindCascadedMatch call them once per pattern. Every method catches its own
' exceptions, logs them and returns an empty string, zero or False, so an invalid pattern looks
' the same to callers as no match.
Imports System.Text.RegularExpressions
Public Module RegExParser

    ''' <summary>
    ''' Carriage return, Chr(13), separates the patterns in the joined string, so a pattern that
    ''' contains this character would be split apart when the string is read back.
    ''' </summary>
    Public Const RegExSeperator As Char = Chr(13)

    ''' <summary>
    ''' Every Regex this module builds uses these options, so setting them changes all later
    ''' matching, including the check in IsRegExpression.
    ''' </summary>
    Public Property RegExOptions() As RegexOptions

    Public Function CreateRegularExpressionList(List As String) As List(Of String)
        Dim RegExList As New List(Of String)
        Try
            ' VB string comparison treats Nothing as equal to String.Empty, so a null or empty
            ' input returns an empty list rather than a list with one empty entry.
            If List <> String.Empty Then
                ' Parts are kept as they are, empty ones included: "a", CR, CR, "b" gives "a", "",
                ' "b".
                Dim arrParts() As String = List.Split(RegExSeperator)
                For Each strRegEx As String In arrParts
                    RegExList.Add(strRegEx)
                Next
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return RegExList
    End Function

    Public Function CreateRegularExpressionList(List As List(Of String)) As String

        Dim CreatedRegExp As String = String.Empty
        Try
            If Not List Is Nothing AndAlso List.Count > 0 Then
                For Each strRegEx As String In List
                    CreatedRegExp += strRegEx + RegExSeperator
                Next

                If CreatedRegExp.Length > 0 Then
                    ' Drops the separator added after the last item, so ["a","b"] becomes "a" CR
                    ' "b", which the other overload splits back into the same two items.
                    CreatedRegExp = Mid(CreatedRegExp, 1, CreatedRegExp.Length - 1)
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return CreatedRegExp
    End Function

    ''' <summary>
    ''' Each pattern runs against the text matched by the previous one, which narrows the result
    ''' step by step. For input "id=42;" with patterns "id=\d+" then "\d+", the result is "id=42"
    ''' and then "42". An empty intermediate result stops the chain and is returned.
    ''' </summary>
    Public Function FindCascadedMatch(Input As String, Patterns As List(Of String)) As String
        Try
            If Not String.IsNullOrEmpty(Input) AndAlso Patterns IsNot Nothing AndAlso Patterns.Count > 0 Then
                Dim Value As String = Input
                For Each Pattern As String In Patterns
                    Value = FindMatch(Value, Pattern)
                    If Value = String.Empty Then Exit For
                Next

                Return Value
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return String.Empty
    End Function

    Public Function FindMatch(Input As String, Pattern As String) As String
        Try
            If Not String.IsNullOrEmpty(Input) AndAlso Not String.IsNullOrEmpty(Pattern) Then
                ' An invalid pattern throws here, and the exception is logged and String.Empty
                ' returned, just as for a failed match.
                Dim RegExObject As Regex = New Regex(Pattern, RegExOptions)
                Dim FoundMatch As Match = RegExObject.Match(Input)
                If FoundMatch.Success Then
                    Return FoundMatch.Value
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return String.Empty
    End Function

    Public Function RegExpressionMatchCount(ByVal Input As String, ByVal Pattern As String) As Integer
        Try
            If Not String.IsNullOrEmpty(Input) AndAlso Not String.IsNullOrEmpty(Pattern) Then
                Dim RegExObject As Regex = New Regex(Pattern, RegExOptions)
                ' Matches scans from left to right and counts non-overlapping matches only.
                Dim FoundMatches As MatchCollection = RegExObject.Matches(Input)
                Return FoundMatches.Count
            End If
        Catch ex As Exception
            If Not GeneralTrace.Trace Is Nothing Then
                GeneralTrace.Trace.Error(ex)
            End If

        End Try
        Return 0
    End Function

    Public Function RegExpressionMatchCount(ByVal Input As String, ByVal Patterns As List(Of String)) As Integer
        Try
            If Not Patterns Is Nothing Then
                Dim MatchCount As Integer = 0
                For Each strPattern As String In Patterns
                    ' The per-pattern counts are summed, so two patterns that hit the same text
                    ' count it twice. An empty Input gives 0 for every pattern.
                    MatchCount += RegExpressionMatchCount(Input, strPattern)
                Next
                Return MatchCount
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return 0
    End Function

    Public Function RegExpressionMatches(ByVal Input As String, ByVal Pattern As String) As Boolean
        Try
            If Not String.IsNullOrEmpty(Input) AndAlso Not String.IsNullOrEmpty(Pattern) Then
                Dim RegExObject As Regex = New Regex(Pattern, RegExOptions)
                Dim FoundMatch As Match = RegExObject.Match(Input)
                Return FoundMatch.Success
            End If
        Catch ex As Exception
            If Not GeneralTrace.Trace Is Nothing Then
                GeneralTrace.Trace.Error(ex)
            End If

        End Try
        Return False
    End Function

    Public Function RegExpressionMatches(ByVal Input As String, ByVal Patterns As List(Of String)) As Boolean
        Try
            If Not Patterns Is Nothing Then
                ' Any stops at the first pattern that matches. An invalid pattern counts as not
                ' matching because the inner call returns False.
                Return Patterns.Any(Function(Pattern) RegExpressionMatches(Input, Pattern))
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return False
    End Function

    Public Function IsRegExpression(Expression As String) As Boolean
        Try
            Dim RegExObject As Regex = New Regex(Expression, RegExOptions)
            ' The constructor above already throws on bad syntax or a Nothing expression, so
            ' reaching Return True means the pattern parsed under the current RegExOptions.
            RegExObject.Match("")
            Return True
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Function

End Module
