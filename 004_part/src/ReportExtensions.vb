' Adds a DisplayValue extension that turns a report parameter's value into display text. The
' public method checks whether the value is a sequence of strings, integers, doubles or longs and
' passes it to the matching private overload. Any other value is shown through ToString. Each
' overload joins the items with commas and no spaces, then drops the final comma.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraReports.Parameters

<System.Runtime.CompilerServices.Extension()> _
Public Module ReportExtensions

    <Extension()> _
    Public Function DisplayValue(ByVal Parameter As Parameter) As String
        ' Each check casts to the sequence type it has just tested, so the matching overload
        ' receives the right element type; an Integer array, for instance, passes only the Integer
        ' check.
        If TypeOf Parameter.Value Is IEnumerable(Of String) Then
            Return DisplayValue(CType(Parameter.Value, IEnumerable(Of String)))
        End If

        If TypeOf Parameter.Value Is IEnumerable(Of Integer) Then
            Return DisplayValue(CType(Parameter.Value, IEnumerable(Of Integer)))
        End If

        If TypeOf Parameter.Value Is IEnumerable(Of Double) Then   'DX Treats Integers as Doubles
            Return DisplayValue(CType(Parameter.Value, IEnumerable(Of Double)))
        End If
        If TypeOf Parameter.Value Is IEnumerable(Of Long) Then
            Return DisplayValue(CType(Parameter.Value, IEnumerable(Of Long)))
        End If

        ' A Nothing value shows as an empty string. A single String is not an IEnumerable(Of String), so it
        ' shows as itself.
        Return If(Parameter.Value Is Nothing, String.Empty, Parameter.Value.ToString())
    End Function

    Private Function DisplayValue(ByVal Values As IEnumerable(Of Long)) As String
        Dim sList As String = String.Empty, iVal As Long
        ' Count comes from LINQ and walks the sequence once before the loop walks it again; a
        ' Nothing or empty sequence leaves the result empty.
        If Not Values Is Nothing AndAlso Values.Count > 0 Then
            ' Each Long is shown at its full value, so values outside the Integer range
            ' display as they are.
            For Each iVal In Values
                sList &= iVal.ToString() & ","
            Next
        End If
        ' Every pass appends a comma, so 3 and 12 build "3,12,", and Mid keeps the first four
        ' characters, "3,12".
        If sList.Length > 1 Then
            sList = Mid(sList, 1, sList.Length - 1)
        End If
        Return sList
    End Function

    Private Function DisplayValue(ByVal Values As IEnumerable(Of Double)) As String
        Dim sList As String = String.Empty, iVal As Integer
        If Not Values Is Nothing AndAlso Values.Count > 0 Then
            ' The loop variable is an Integer, so each Double is converted to a whole number
            ' before display; 3.7 shows as 4.
            For Each iVal In Values
                sList &= iVal.ToString() & ","
            Next
        End If
        If sList.Length > 1 Then
            sList = Mid(sList, 1, sList.Length - 1)
        End If
        Return sList
    End Function

    Private Function DisplayValue(ByVal Values As IEnumerable(Of Integer)) As String
        Dim sList As String = String.Empty, iVal As Integer
        If Not Values Is Nothing AndAlso Values.Count > 0 Then
            For Each iVal In Values
                sList &= iVal.ToString() & ","
            Next
        End If
        If sList.Length > 1 Then
            sList = Mid(sList, 1, sList.Length - 1)
        End If
        Return sList
    End Function

    Private Function DisplayValue(ByVal Values As IEnumerable(Of String)) As String
        Dim sList As String = String.Empty, iVal As String
        If Not Values Is Nothing AndAlso Values.Count > 0 Then
            For Each iVal In Values
                ' Items are appended unquoted, and a Nothing item adds only its comma.
                sList &= iVal & ","
            Next
        End If
        If sList.Length > 1 Then
            sList = Mid(sList, 1, sList.Length - 1)
        End If
        Return sList
    End Function
End Module
