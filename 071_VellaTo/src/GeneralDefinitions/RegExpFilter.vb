' Maps integer keys to lists of regular-expression patterns and finds which key an input matches.
' The single-string FindMatch walks the dictionary, and the list overload passes each input to it
' in turn. Both return -1 when nothing matches or an error is caught.
Imports wellevex.Tracing
Imports ProtoBuf

Namespace GeneralDefinitions
<ProtoContract()>
Public Class RegExpFilter
    Private Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
    ''' <summary>Creates a New object containing the RegExp filter for the database connection.</summary>
    <ProtoMember(1)>
    Public Property Data As New Dictionary(Of Integer, List(Of String))
    ''' <summary>Allows indexed access to the data items stored in this object.</summary>
    ''' <param name="key">Index to retrieve or set the data element.</param>
    ''' <value>Dataelement to write at index.</value>
    Default Public Property Item(Key As Integer) As List(Of String)
        Get
            ' A missing key yields a new empty list that is not stored, so items added to it are
            ' lost; assign through the setter to keep a list.
            If Data.ContainsKey(Key) Then
                Return Data(Key)
            Else
                Return New List(Of String)
            End If
        End Get
        Set(value As List(Of String))
            ' Adds the key if it is absent, otherwise replaces its list.
            Data(Key) = value
        End Set
    End Property
    Public Function ContainsKey(ByVal Key As Integer) As Boolean
        Return Data.ContainsKey(Key)
    End Function
    Public Function FindMatch(ByVal Input As String) As Integer
        Try
            ' The first key in dictionary enumeration order whose patterns match wins, so with
            ' overlapping patterns that order decides the result.
            For Each kvp As KeyValuePair(Of Integer, List(Of String)) In Data
                If RegExParser.RegExpressionMatches(Input, kvp.Value) Then Return kvp.Key
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function
    Public Function FindMatch(ByVal InputList As IEnumerable(Of String)) As Integer
        Try
            If InputList IsNot Nothing Then
                For Each i As String In InputList
                    Dim result As Integer = FindMatch(i)
                    ' Input order decides: the first string that hits any key returns that key,
                    ' and later strings are not tried.
                    If result <> -1 Then Return result
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function
    Public Sub Clear()
        Data.Clear()
    End Sub
End Class
End Namespace
