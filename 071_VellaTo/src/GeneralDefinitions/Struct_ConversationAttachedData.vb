' Keeps contact data elements for a conversation, keyed by name without regard to case, in a form
' that protobuf can serialize. Writers go through AddOrUpdate, which copies fields into an element
' already stored under the key, or through TryAddRange, which only adds keys not yet present.
' Readers get elements filtered by visibility and sorted by Position, single values by key, or
' space-joined strings built from elements flagged as sender data. The trace and ToString outputs
' all render each element through ContactDataElement.TraceString.
Namespace GeneralDefinitions

    <ProtoBuf.ProtoContract()>
    Public Class Struct_ConversationAttachedData
        ''' <summary>
        ''' Receives the exceptions caught in AddOrUpdate and GetTraceString.
        ''' </summary>
        Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

        <ProtoBuf.ProtoMember(1)>
        Public Property Data As Dictionary(Of String, ContactDataElement) = New Dictionary(Of String, ContactDataElement)(System.StringComparer.OrdinalIgnoreCase)

#Region "Data Handling"


        ''' <summary>
        ''' Through this overload an update to an existing key also resets its Position to 0 and its
        ''' IsSenderData to False, because the element overload copies all four fields.
        ''' </summary>
        Public Sub AddOrUpdate(ByVal Key As String, ByVal Value As String)
            Try
                Me.AddOrUpdate(New ContactDataElement() With {.Position = 0, .Key = Key, .Value = Value, .IsVisible = True})
            Catch ex As Exception
                ' error Here
                Trace.Error(ex)
            End Try
        End Sub

        Public Sub AddOrUpdate(ByVal Element As ContactDataElement)
            Try
                ' A null element, a null Data, or a null or empty key is dropped without any
                ' error.
                If ((Element IsNot Nothing) AndAlso (Data IsNot Nothing) AndAlso Not String.IsNullOrEmpty(Element.Key)) Then
                    Dim ExistingElement As ContactDataElement = Nothing
                    ' The stored element is changed in place and its Key is not copied, so the key
                    ' keeps the casing of its first insertion.
                    If (Data.TryGetValue(Element.Key, ExistingElement)) Then
                        ' existing element
                        With ExistingElement
                            .Position = Element.Position
                            .Value = Element.Value
                            .IsVisible = Element.IsVisible
                            .IsSenderData = Element.IsSenderData
                        End With
                    Else
                        ' new element
                        Data.Add(Element.Key, Element)
                    End If
                Else
                    ' No Key Data
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Existing keys are never overwritten, and when the input repeats a key only the first
        ''' occurrence is kept; an empty key passes this test but AddOrUpdate then drops it.
        ''' </summary>
        Public Sub TryAddRange(ByVal Elements As IEnumerable(Of ContactDataElement))
            If (Elements IsNot Nothing) Then
                For Each Element In Elements
                    If (Element IsNot Nothing) AndAlso (Element.Key IsNot Nothing) AndAlso Not Me.ContainsKey(Element.Key) Then Me.AddOrUpdate(Element)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns False for a null key or an absent key, and otherwise the result of the removal.
        ''' </summary>
        Public Function TryRemove(ByVal Key As String) As Boolean
            If (Data IsNot Nothing) AndAlso (Key IsNot Nothing) Then
                If (Me.ContainsKey(Key)) Then
                    Return Data.Remove(Key)
                End If
            End If
            Return False
        End Function

        Public Function ContainsKey(ByVal Key As String) As Boolean
            Return Data.ContainsKey(Key)
        End Function

        ''' <summary>
        ''' Returns Nothing when the key is absent.
        ''' </summary>
        Public Function DataElement(ByVal Key As String) As ContactDataElement
            Dim RetVal As ContactDataElement = Nothing
            Data.TryGetValue(Key, RetVal)
            Return RetVal
        End Function

        Public ReadOnly Property VisibleElements As IEnumerable(Of ContactDataElement)
            Get
                ' The query runs lazily, so each enumeration reflects Data at that moment;
                ' elements with equal Position stay in dictionary order because OrderBy is stable.
                Return Data.Values.Where(Function(Element) Element.IsVisible).OrderBy(Function(Element) Element.Position)
            End Get
        End Property

        Public ReadOnly Property HiddenElements As IEnumerable(Of ContactDataElement)
            Get
                Return Data.Values.Where(Function(Element) (Not Element.IsVisible)).OrderBy(Function(Element) Element.Position)
            End Get
        End Property

        Public ReadOnly Property Elements As IEnumerable(Of ContactDataElement)
            Get
                Return Data.Values.OrderBy(Function(Element) Element.Position)
            End Get
        End Property

        Public Function StringValue(ByVal Key As String) As String
            Dim RetVal As String = Nothing
            ' An absent key yields "", but a present key whose Value is Nothing yields Nothing.
            Return If(Me.TryGetStringValue(Key, RetVal), RetVal, "")
        End Function

        Public Function TryGetStringValue(ByVal Key As String, ByRef Value As String) As Boolean
            Dim Element As ContactDataElement = Nothing
            Dim RetVal As Boolean = Data.TryGetValue(Key, Element)
            If (RetVal) Then
                Value = Element.Value
            End If
            Return RetVal
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Data.Count
            End Get
        End Property

        ''' <summary>
        ''' For example "Ann" and "Lee" give "Ann Lee", SurName alone gives "Lee" with no leading
        ''' space, and FirstName alone gives "Ann " with a trailing space.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Dim RetVal As String = ""
                RetVal &= Me.StringValue("FirstName")
                If (RetVal <> "") Then
                    RetVal &= " "
                End If
                RetVal &= Me.StringValue("SurName")
                Return RetVal
            End Get
        End Property

        ''' <summary>
        ''' Joins the values of sender-flagged elements in dictionary order, not in Position order.
        ''' </summary>
        Public ReadOnly Property CallerData As String
            Get
                Dim RetVal = String.Empty
                For Each Item In Me.Data.Values
                    If Item.IsSenderData Then
                        RetVal &= Item.Value & " "
                    End If
                Next
                ' Drops the final separator: values "A" and "B" build "A B " of length 4, and Mid
                ' keeps 3 characters, giving "A B".
                If RetVal.Length > 0 Then RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                Return RetVal
            End Get
        End Property

        ''' <summary>
        ''' Works like CallerData but also requires IsVisible.
        ''' </summary>
        Public ReadOnly Property DisplayName As String
            Get
                Dim RetVal = String.Empty
                For Each Item In Me.Data.Values
                    If Item.IsSenderData And Item.IsVisible Then
                        RetVal &= Item.Value & " "
                    End If
                Next
                If RetVal.Length > 0 Then RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                Return RetVal
            End Get
        End Property

        Public ReadOnly Property TraceString As String
            Get
                Dim msg As String = "AttachedData:" & Environment.NewLine
                For Each Item In Data.Values
                    msg &= Item.TraceString & Environment.NewLine
                Next
                Return msg
            End Get
        End Property

#End Region


        ''' <summary>
        ''' If the loop throws, the text built so far is returned instead of an error.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim RetVal = "Data -> "
            Try
                For Each Item In Data.Values
                    RetVal &= Item.TraceString & " :: "
                Next
                Return RetVal
            Catch ex As Exception
                Return RetVal
            End Try

        End Function

        ''' <summary>
        ''' A null sequence gives an empty string; an exception in the loop is logged and the
        ''' partial text is returned.
        ''' </summary>
        Public Function GetTraceString(ByVal Elements As IEnumerable(Of ContactDataElement)) As String
            Dim RetVal As String = String.Empty
            Try
                If (Elements IsNot Nothing) Then
                    For Each Element In Elements
                        RetVal &= Element.TraceString & Environment.NewLine
                    Next
                End If
            Catch ex As Exception
                ' error here
                Trace.Error(ex)
            End Try
            Return RetVal
        End Function
    End Class

    <Serializable(), ProtoBuf.ProtoContract()>
    Public Class ContactDataElement

        ''' <summary>
        ''' These numbers are the protobuf field tags, so changing them breaks reading data already
        ''' serialized with the old tags.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Public Property Position As Integer
        <ProtoBuf.ProtoMember(2)>
        Public Property Key As String
        <ProtoBuf.ProtoMember(3)>
        Public Property Value As String
        <ProtoBuf.ProtoMember(4)>
        Public Property IsVisible As Boolean
        <ProtoBuf.ProtoMember(5)>
        Public Property IsSenderData As Boolean
        Public ReadOnly Property TraceString As String
            Get
                ' Renders the element as one pipe-delimited row: Position, Key, Value, IsVisible,
                ' IsSenderData.
                Return String.Format("| {0} | {1} | {2} | {3} | {4} |", Me.Position, Me.Key, Me.Value, Me.IsVisible, Me.IsSenderData)
            End Get
        End Property

    End Class

End Namespace
