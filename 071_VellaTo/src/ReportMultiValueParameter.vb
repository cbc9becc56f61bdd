''' <summary>
''' A report parameter holding a list of values, which ToString joins with commas: 1, 2 and 3 become
''' "1,2,3", and an empty or missing list gives an empty string.
''' </summary>
<ProtoBuf.ProtoContract()>
Public Class ReportMultiValueParameter(Of T)
    Inherits ReportParameter

    <ProtoBuf.ProtoMember(10)> Public Property Value As List(Of T)

    Public Sub New()
        MyBase.New
        Me.Value = New List(Of T)
    End Sub

    Public Overrides Function ToString() As String
        Dim value_ As String = String.Empty

        If Me.Value IsNot Nothing AndAlso Me.Value.Count > 0 Then
            For Each entry As T In Me.Value
                value_ = value_ & entry.ToString & ","
            Next
        End If
        'remove last comma
        If value_.Length > 1 Then
            value_ = Mid(value_, 1, value_.Length - 1)
        End If

        Return value_
    End Function

End Class
