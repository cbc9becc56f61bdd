' Keeps one filter element per MIME header field, keyed by the field's integer value for
' protobuf-net storage, and runs each element over a header list, collecting every non-Nothing
' contact data result; an exception is traced and the results gathered so far are returned.
Imports MimeKit
Imports wellevex.Extensions

<protobuf.ProtoContract()> Public Class HeaderAttachedDataFilter
    <protobuf.ProtoMember(1)> Dim Data As Dictionary(Of Integer, HeaderFilterElement)

    Public Sub New()
        Data = New Dictionary(Of Integer, HeaderFilterElement)
    End Sub

    Default Public Property Item(HeaderField As HeaderId) As HeaderFilterElement
        Get
            ' Reading an unknown field creates and stores an inactive element for it, so reads
            ' also add entries.
            If Data.ContainsKey(HeaderField) = False Then
                Data.Add(HeaderField, New HeaderFilterElement With {.HeaderField = HeaderField, .Active = False})
            End If
            Return Data.Item(HeaderField)
        End Get
        Set(ByVal value As HeaderFilterElement)
            If Data.ContainsKey(HeaderField) = False Then Data.Add(HeaderField, Nothing)
            If value IsNot Nothing Then Data(HeaderField) = value
        End Set
    End Property

    Public Function Apply(Header As HeaderList) As List(Of VellaTo.GeneralDefinitions.ContactDataElement)
        Dim ret As New List(Of VellaTo.GeneralDefinitions.ContactDataElement)
        Try
            If Data IsNot Nothing Then
                For Each KV In Data
                    ' HeaderField is reset from each key first, so each element filters on the
                    ' field it is stored under.
                    KV.Value.HeaderField = CType(KV.Key, HeaderId)
                Next
                For Each HF In Data.Values
                    Dim Data = HF.Apply(Header)
                    If Data IsNot Nothing Then ret.Add(Data)
                Next
            End If

        Catch ex As Exception
            wellevex.Tracing.TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return ret
    End Function
End Class
