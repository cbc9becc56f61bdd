' A serializable activity record holding an ID, text, a duration in seconds and behavior flags,
' with fixed ProtoBuf field numbers 1 to 10. The equality operators compare all ten stored
' properties. ToString gives an error or special-activity name for negative IDs. Ordering goes by
' Name, and Key exposes the ID as a string.
Imports System.Drawing.Drawing2D.Matrix
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions.GeneralFunctions
Imports ProtoBuf
Imports wellevex

Namespace GeneralDefinitions
    <Serializable()>
    <ProtoContract(EnumPassthru:=True)>
    <ProtoSerializeInheritedAsBase>
    Public Class Struct_Activity
        Implements IComparable
        Implements IHasStringKey

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

        <ProtoBuf.ProtoMember(2)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(3)>
        Public Property Description As String

        ''' <summary>
        ''' Held in seconds, since DurationTimeSpan passes it as the seconds argument of TimeSpan.
        ''' </summary>
        <ProtoBuf.ProtoMember(4)>
        Public Property Duration As Integer

        Public ReadOnly Property DurationTimeSpan As TimeSpan
            Get
                ' TimeSpan carries overflowing seconds into minutes, so a Duration of 90 gives
                ' 00:01:30.
                Dim RetVal As New TimeSpan(0, 0, Duration)
                Return RetVal
            End Get
        End Property

        <ProtoMember(5)>
        Public Property IsBusyTime As Boolean

        <ProtoMember(6)>
        Public Property AllowCalls As Boolean

        <ProtoMember(7)>
        Public Property ErrorType As AgentErrorType

        <ProtoMember(8)>
        Public Property AnswerBySupervisor As Boolean

        <ProtoMember(9)>
        Public Property AutomaticRelease As Boolean


        ''' <summary>
        ''' Activity cannot be selected on a message escalation.
        ''' </summary>
        <ProtoMember(10)>
        Public Property SkipInEscalation As Boolean

        Public Shared Operator =(A As Struct_Activity, B As Struct_Activity) As Boolean
            If Not A Is Nothing And Not B Is Nothing Then
                ' SkipInEscalation is compared too, so two activities differing only in that flag
                ' are not equal.
                Return (A.AllowCalls = B.AllowCalls) AndAlso
                        (A.AnswerBySupervisor = B.AnswerBySupervisor) AndAlso
                        (A.AutomaticRelease = B.AutomaticRelease) AndAlso
                        (A.Description = B.Description) AndAlso
                        (A.Duration = B.Duration) AndAlso
                        (A.ErrorType = B.ErrorType) AndAlso
                        (A.ID = B.ID) AndAlso
                        (A.IsBusyTime = B.IsBusyTime) AndAlso
                        (A.SkipInEscalation = B.SkipInEscalation) AndAlso
                        (A.Name = B.Name)
            ElseIf Not A Is Nothing Or Not B Is Nothing Then
                ' Exactly one side is Nothing, so the two are never equal.
                Return False
            Else
                ' Both sides are Nothing, which counts as equal, so A <> B is False for two null
                ' references.
                Return True
            End If
        End Operator

        Public Shared Operator <>(A As Struct_Activity, B As Struct_Activity) As Boolean
            Return Not (A = B)
        End Operator


        Public Overrides Function ToString() As String
            Try
                ' A negative ID marks a non-regular activity. A nonzero ErrorType takes
                ' precedence; otherwise the ID is cast to SpecialActivity and that enum name is
                ' shown.
                If (ID < 0) Then
                    If (ErrorType <> 0) Then
                        Return ErrorType.ToString
                    Else
                        Return CType(ID, SpecialActivity).ToString
                    End If
                End If
                Return Name
            Catch ex As Exception
                ' Any failure while building the special name falls back to the plain Name.
                Return Name
            End Try
        End Function

        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            ' CType throws InvalidCastException for a non-activity argument. A Nothing argument
            ' passes the cast but then fails on a.Name.
            Dim a As Struct_Activity = CType(obj, Struct_Activity)
            ' Ordering uses only Name, so activities with equal names compare as 0 even when their
            ' IDs differ.
            If Name < a.Name Then
                Return -1
            ElseIf Name = a.Name Then
                Return 0
            Else
                Return 1
            End If
        End Function

        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                ' The Integer ID is implicitly converted to its decimal string, so an ID of 42
                ' gives the key "42".
                Return ID
            End Get
        End Property
    End Class

End Namespace
