' Maps a number onto a condition index by way of per-condition upper bounds.
Imports ProtoBuf

Namespace Wallboard
<ProtoContract()> Public Class StateConditions
    <ProtoMember(1)> Public ReadOnly Conditions As New List(Of StateCondition)

    Public Function IndexOf(Value As Double) As Integer?
        Try
            If (Me.Conditions IsNot Nothing) AndAlso (Me.Conditions.Count > 0) Then
                ' Scans by ascending Index, and the first condition with Value <= Bound wins. With
                ' bounds 10 and 20 on indices 0 and 1, a value of 15 gives 1, and 25 passes every
                ' bound and falls back to the highest index, 1.
                For Each Condition In Me.Conditions.OrderBy(Function(C) C.Index)
                    If Value <= Condition.Bound Then Return Condition.Index
                Next

                Return Me.Conditions.Max(Function(C) C.Index)
            End If
        Catch ex As Exception
        End Try
        ' An empty list, a null list or any exception yields Nothing.
        Return Nothing
    End Function

    Public Sub New()
    End Sub
    Public Sub New(Conditions As List(Of StateCondition))
        Me.Conditions = Conditions
    End Sub
End Class
End Namespace
