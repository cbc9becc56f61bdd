Imports DevExpress.XtraScheduler
Imports System.Text.RegularExpressions

Public Module FormulaHelper

    ''' <summary>
    ''' Turns a list-view filter into row-formula syntax. Example: Contains([Name], 'abc')
    ''' becomes Name.Contains("abc").
    ''' </summary>
    Public Function ToExpressionTableRowFormula(listViewFilterString As String) As String
        listViewFilterString = listViewFilterString.Replace("[", String.Empty).Replace("]", String.Empty).Replace("'True'", "True").Replace("'False'", "False")
        Dim containsPattern As New Regex("(Contains\()(\w*)(\W*)(\w*)")
        listViewFilterString = containsPattern.Replace(listViewFilterString, "$2.Contains(""$4")

        Dim startsWithPattern As New Regex("(StartsWith\()(\w*)(\W*)(\w*)")
        listViewFilterString = startsWithPattern.Replace(listViewFilterString, "$2.StartsWith(""$4")

        ' Runs before the TimeSpan pattern so a date's time part is already comma-separated
        ' and is not wrapped again. Arguments come out as year, month, day, hour, minute,
        ' second.
        Dim dateTimePattern As New Regex("([0-3][0-9])\.([0-1][0-9])\.([0-9][0-9][0-9][0-9])\ ([0-3][0-9]|[0-9]):([0-5][0-9]|[0-9]):([0-5][0-9]|[0-9])")
        listViewFilterString = dateTimePattern.Replace(listViewFilterString, "DateTime( $3, $2, $1, $4, $5, $6)")

        Dim timespanPattern As New Regex("(([0-9][0-9][0-9][0-9])||([0-9][0-9][0-9])|([0-9][0-9])|([2][0-3])):([0-5][0-9]):([0-5][0-9])")
        'Create a valid timespan object from the string that is passed in
        listViewFilterString = timespanPattern.Replace(listViewFilterString, "TimeSpan($0)")

        ' Colons become commas only after both patterns ran, because they match on colons.
        ' Example: 01:30:00 becomes TimeSpan(01,30,00).
        listViewFilterString = listViewFilterString.Replace(":", ",").Replace("'TimeSpan", "Timespan").Replace("'DateTime", "DateTime") _
                                  .Replace(",.Contains", ".Contains").Replace(")'", ")").Replace("'", """")

        Return listViewFilterString

    End Function

End Module
