' Holds a map from a ContactDataElement template to a list of regex patterns, and turns input text
' into new ContactDataElement values wherever a pattern list matches. The indexer and ContainsKey
' give access to that map. The three Apply overloads build on each other: the per-filter overload
' runs RegExParser.FindCascadedMatch and copies the template's fields onto a new element holding
' the matched text. The single-string overload runs every filter on one input, and the sequence
' overload does the same for each input in turn. Exceptions are written to the default trace
' instead of being thrown.
Imports wellevex.Tracing
Namespace GeneralDefinitions
    <protobuf.ProtoContract()>
    Public Class AttachedDataFilter
        <protobuf.ProtoMember(1)>
        Public Data As New Dictionary(Of ContactDataElement, List(Of String))

        Default Public Property Item(key As ContactDataElement) As List(Of String)
            Get
                ' Indexes Data directly, so a key that is not present throws; check ContainsKey
                ' first.
                Return Data(key)
            End Get
            Set(ByVal value As List(Of String))
                ' Adds or replaces the pattern list for the key, and does nothing when Data is
                ' null.
                If Data IsNot Nothing Then Data(key) = value
            End Set
        End Property
        Public Function ContainsKey(Key As ContactDataElement) As Boolean
            If Data IsNot Nothing Then Return Data.ContainsKey(Key)
            Return False
        End Function

        Public Function Apply(Input As String, Filter As KeyValuePair(Of ContactDataElement, List(Of String))) As ContactDataElement
            Try
                ' An empty result string counts as no match, and the method then returns Nothing.
                Dim result As String = RegExParser.FindCascadedMatch(Input, Filter.Value).ToString
                If result <> String.Empty Then
                    ' Position, Key, IsVisible and IsSenderData come from the filter's template
                    ' key; only Value is replaced with the matched text.
                    Return New ContactDataElement With {.Position = Filter.Key.Position, .Key = Filter.Key.Key, .Value = result, .IsVisible = Filter.Key.IsVisible, .IsSenderData = Filter.Key.IsSenderData}
                End If
            Catch ex As Exception
                TraceObjects.DefaultTrace.Error(ex)
            End Try
            Return Nothing
        End Function

        Public Function Apply(Input As String) As List(Of ContactDataElement)
            Dim result As New List(Of ContactDataElement)
            Try
                If Data IsNot Nothing Then
                    For Each Filter As KeyValuePair(Of ContactDataElement, List(Of String)) In Data
                        Dim found As ContactDataElement = Apply(Input, Filter)
                        ' Filters that do not match are skipped, so the list holds at most one
                        ' element per filter, in dictionary enumeration order.
                        If found IsNot Nothing Then result.Add(found)
                    Next
                End If
            Catch ex As Exception
                TraceObjects.DefaultTrace.Error(ex)
            End Try
            Return result
        End Function

        Public Function Apply(FilterInputs As IEnumerable(Of String)) As List(Of ContactDataElement)
            Dim result As New List(Of ContactDataElement)
            Try
                If FilterInputs IsNot Nothing AndAlso Data IsNot Nothing Then
                    ' Outer loop over inputs, so results are grouped by input. For example, 2
                    ' inputs and 3 filters give up to 6 elements, and the same key can appear more
                    ' than once.
                    For Each filterInput In FilterInputs
                        For Each filter As KeyValuePair(Of ContactDataElement, List(Of String)) In Data
                            Dim filteritem As ContactDataElement = Apply(filterInput, filter)
                            If filteritem IsNot Nothing Then result.Add(filteritem)
                        Next
                    Next
                End If
            Catch ex As Exception
                TraceObjects.DefaultTrace.Error(ex)
            End Try
            Return result
        End Function
    End Class
End Namespace
