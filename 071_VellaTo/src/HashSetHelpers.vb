' Converts sets of Integer or Long IDs to and from comma-separated text. Each function traces any
' exception and swallows it, so callers get back a string or a set rather than an exception. The
' join functions append each ID followed by a comma and then cut off the final comma. The parse
' functions split the text on commas and convert each piece. Joining and then parsing gives back
' the same IDs, in the set's enumeration order.
Imports wellevex.Tracing
Imports wellevex.Versioning
Public Module HashSetHelpers
    ''' <summary>
    ''' Trace target for this module, built from the default facility, the default switch and the
    ''' executing assembly's version; every catch block below reports through it.
    ''' </summary>
    Private Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

    Public Function CreateCommaSeparatedString(IDs As HashSet(Of Integer)) As String
        ' Starts empty so that a Nothing or empty set yields an empty string rather than Nothing.
        Dim s = String.Empty
        Try
            If IDs IsNot Nothing Then
                For Each ID In IDs
                    s += ID & ","
                Next
                ' Removes the trailing comma: for IDs {3, 7} the loop builds "3,7," and Mid keeps
                ' the first Length-1 characters, "3,7". The guard skips an empty result, where
                ' Length-1 would be -1.
                If s.Length > 0 Then
                    s = Mid(s, 1, s.Length - 1)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return s
    End Function

    Public Function CreateCommaSeparatedString(IDs As HashSet(Of Long)) As String
        Dim s = String.Empty
        Try
            If IDs IsNot Nothing Then
                For Each ID In IDs
                    s += ID & ","
                Next
                ' Same trailing-comma trim as the Integer overload.
                If s.Length > 0 Then
                    s = Mid(s, 1, s.Length - 1)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return s
    End Function

    Public Function CreateHashSet(IDString As String) As HashSet(Of Integer)
        Dim HashSet As New HashSet(Of Integer)
        Try
            ' Text containing a comma is split and every piece is converted with CInt, so "1,2,2"
            ' gives {1, 2}. An empty or non-numeric piece, as in "1,,3", throws into the catch and
            ' leaves only the values added before it. A Nothing IDString fails at Contains and
            ' returns an empty set.
            If IDString.Contains(",") Then
                Dim IDs As String() = IDString.Split(","c)
                For i = 0 To IDs.Length - 1
                    Dim value = CInt(IDs(i))
                    HashSet.Add(value)
                Next
            Else
                ' Without a comma, TryParse screens the text first, so an empty or non-numeric
                ' string yields an empty set without tracing an error.
                Dim result = 0I
                If Integer.TryParse(IDString, result) Then
                    HashSet.Add(CInt(IDString))
                Else
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return HashSet
    End Function

    Public Function CreateHashSetLong(IDString As String) As HashSet(Of Long)
        Dim HashSet As New HashSet(Of Long)
        Try
            ' Same rules as CreateHashSet, but converting with CLng, so values beyond Integer
            ' range such as "5000000000" are kept.
            If IDString.Contains(",") Then
                Dim IDs As String() = IDString.Split(","c)
                For i = 0 To IDs.Length - 1
                    Dim value = CLng(IDs(i))
                    HashSet.Add(value)
                Next
            Else
                Dim result As Long = 0L
                If Long.TryParse(IDString, result) Then
                    HashSet.Add(CLng(IDString))
                Else
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return HashSet
    End Function

    Public Function CreateSkillsDescription(IDs As HashSet(Of Integer), UseAll As Boolean) As String
        Return "CreateSkillsDescription Must be corrected"
    End Function

    Public Function CreateLanguagesDescription(IDs As HashSet(Of Integer), UseAll As Boolean) As String
        Return "CreateLanguagesDescription Must be corrected"
    End Function

    Public Function CreateAgentsDescription(IDs As HashSet(Of Long), UseAll As Boolean) As String
        Return "CreateAgentsDescription Must be corrected"
    End Function
End Module
