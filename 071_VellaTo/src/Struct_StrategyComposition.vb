' Carries strategy counters that are serialized with protobuf-net, and the Or operator merges two
' instances.
Imports ProtoBuf
<ProtoContract()> Public Class Struct_StrategyComposition
    <ProtoMember(1)> Public Property LongestIdleTime As Integer
    <ProtoMember(2)> Public Property TotalHandlingTime As Integer
    <ProtoMember(3)> Public Property TotalNumberHandled As Integer
    <ProtoMember(4)> Public Property RegisterAgentsAsLast As Boolean

    ''' <summary>
    ''' Adds B's times and counts into A in place, ORs the flag and returns A, so the left operand
    ''' is changed. If one side is null the other is returned, and any exception returns Nothing.
    ''' </summary>
    Public Shared Operator Or(ByVal A As Struct_StrategyComposition, ByVal B As Struct_StrategyComposition) As Struct_StrategyComposition
        Try
            If Not A Is Nothing And Not (B Is Nothing) Then
                A.LongestIdleTime += B.LongestIdleTime
                A.RegisterAgentsAsLast = A.RegisterAgentsAsLast Or B.RegisterAgentsAsLast
                A.TotalHandlingTime += B.TotalHandlingTime
                A.TotalNumberHandled += B.TotalNumberHandled

                Return A
            ElseIf Not A Is Nothing Then
                Return A
            Else
                Return B
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Operator
End Class
