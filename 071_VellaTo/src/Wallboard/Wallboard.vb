' Maps a value to a display color using an ordered list of Condition(Of T) rules, each with a
' LowerBound, an UpperBound and a Color. ConditionsBase gives callers a non-generic
' ColorOf(Object). Its ProtoInclude attributes give every closed Conditions(Of T) its own field
' number, so protobuf-net can write and restore the concrete generic type through a base
' reference. Conditions(Of T) overrides ColorOf, converts the object to T and checks the rules in
' list order, returning the first match's color or Color.Empty.
Imports ProtoBuf
Imports System.Drawing
Namespace Wallboard
<ProtoContract()>
<ProtoInclude(100, GetType(Conditions(Of Boolean)))>
<ProtoInclude(101, GetType(Conditions(Of String)))>
<ProtoInclude(102, GetType(Conditions(Of TimeSpan)))>
<ProtoInclude(103, GetType(Conditions(Of Date)))>
<ProtoInclude(104, GetType(Conditions(Of DateTime)))>
<ProtoInclude(105, GetType(Conditions(Of Integer)))>
<ProtoInclude(106, GetType(Conditions(Of Double)))>
<ProtoInclude(107, GetType(Conditions(Of Single)))>
<ProtoInclude(108, GetType(Conditions(Of SwyxWareRelated.ChannelState)))>
<ProtoInclude(109, GetType(Conditions(Of GeneralEnums.ConversationState)))>
<ProtoInclude(110, GetType(Conditions(Of AlarmSystem.AlarmConsumer)))>
<ProtoInclude(111, GetType(Conditions(Of AlarmSystem.AlarmState)))>
<ProtoInclude(112, GetType(Conditions(Of AlarmSystem.PerformanceIndicatorType)))>
<ProtoInclude(113, GetType(Conditions(Of GeneralEnums.AgentErrorType)))>
<ProtoInclude(114, GetType(Conditions(Of GeneralEnums.IntrusionMode)))>
<ProtoInclude(115, GetType(Conditions(Of GeneralEnums.ChannelType)))>
<ProtoInclude(116, GetType(Conditions(Of GeneralEnums.MediastreamMode)))>
<ProtoInclude(117, GetType(Conditions(Of GeneralEnums.DTMFMode)))>
<ProtoInclude(119, GetType(Conditions(Of GeneralEnums.OutboundContactState)))>
<ProtoInclude(120, GetType(Conditions(Of GeneralEnums.OutboundConversationSuccessState)))>
<ProtoInclude(121, GetType(Conditions(Of GeneralEnums.PbxType)))>
<ProtoInclude(122, GetType(Conditions(Of GeneralEnums.PickMode)))>
<ProtoInclude(123, GetType(Conditions(Of GeneralEnums.ServerState)))>
<ProtoInclude(124, GetType(Conditions(Of wellevex.ServerType)))>
<ProtoInclude(125, GetType(Conditions(Of GeneralEnums.SpecialActivity)))>
<ProtoInclude(126, GetType(Conditions(Of SwyxWareRelated.DisconnectReason)))>
<ProtoInclude(127, GetType(Conditions(Of GeneralEnums.TransferState)))>
<ProtoInclude(128, GetType(Conditions(Of GeneralEnums.VirtualQueueMode)))>
<ProtoInclude(129, GetType(Conditions(Of ConversationType)))>
<ProtoInclude(130, GetType(Conditions(Of GeneralEnums.CTIState)))>
<ProtoInclude(131, GetType(Conditions(Of GeneralEnums.PBXLoginMode)))>
<ProtoInclude(132, GetType(Conditions(Of GeneralEnums.SkillQualificationType)))>
<ProtoInclude(133, GetType(Conditions(Of GeneralEnums.SpecialConversationAttachedDataType)))>
<ProtoInclude(134, GetType(Conditions(Of GeneralEnums.SpecialPhoneClass)))>
<ProtoInclude(135, GetType(Conditions(Of GeneralEnums.SpecialVIPClass)))>
Public Class ConditionsBase

    Public Overridable Property Conditions As List(Of Object)

    ''' <summary>
    ''' The base version returns the default Color, which is Color.Empty.
    ''' </summary>
    Public Overridable Function ColorOf(Value As Object) As Color
    End Function

End Class

<ProtoContract()> Public Class Conditions(Of ValueDataType As IComparable)
    Inherits ConditionsBase

    ''' <summary>
    ''' Serialized as field 1. ReadOnly still lets the constructor replace the list, and list order
    ''' decides which of several overlapping rules wins.
    ''' </summary>
    <ProtoMember(1)> Public ReadOnly m_Conditions As New List(Of Condition(Of ValueDataType))

    Private Function IntColorOf(Value As ValueDataType) As Color
        Try
            If Not Value Is Nothing Then
                Dim ValueAdded As Boolean = False

                If Not m_Conditions Is Nothing AndAlso m_Conditions.Count > 0 Then

                    For Each Condition As Condition(Of ValueDataType) In m_Conditions
                        ' Booleans, strings and enums match only when Value compares equal to
                        ' LowerBound, and UpperBound is ignored for them.
                        If GetType(ValueDataType) Is GetType(Boolean) Or GetType(ValueDataType) Is GetType(String) Or GetType(ValueDataType).IsEnum Then
                            If IsEqual(Value, Condition.LowerBound) Then
                                Return Condition.Color
                            End If
                        Else
                            ' For other types, equal bounds make the rule an exact-value rule.
                            If IsEqual(Condition.LowerBound, Condition.UpperBound) Or GetType(ValueDataType).IsEnum Then
                                If IsEqual(Value, Condition.LowerBound) Then
                                    Return Condition.Color
                                End If
                            Else
                                ' Otherwise the range is half-open. With rules [0,10) red and
                                ' [10,20) green, the value 10 gives green and 20 matches neither.
                                If (IsGreaterOrEqual(Value, Condition.LowerBound) And IsLess(Value, Condition.UpperBound)) = True Then
                                    Return Condition.Color
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

        ' Reached when Value is Nothing, when no rule matches, or when CompareTo throws, since the
        ' empty Catch swallows the exception.
        Return Color.Empty
    End Function

    Public Sub New()

    End Sub

    Public Sub New(Conditions As List(Of Condition(Of ValueDataType)))
        m_Conditions = Conditions
    End Sub

    Private Function IsEqual(Val1 As ValueDataType, Val2 As ValueDataType) As Boolean
        ' Every comparison calls CompareTo on the first argument, so that argument must not be
        ' Nothing.
        Return Val1.CompareTo(Val2) = 0
    End Function

    Private Function IsGreaterOrEqual(Val1 As ValueDataType, Val2 As ValueDataType) As Boolean
        Return Val1.CompareTo(Val2) >= 0
    End Function

    Private Function IsLess(Val1 As ValueDataType, Val2 As ValueDataType) As Boolean
        Return Val1.CompareTo(Val2) < 0
    End Function

    Public Overrides Function ColorOf(Value As Object) As Color
        Try
            Return IntColorOf(Value)
        Catch ex As Exception
            ' Value arrives as Object and is converted to ValueDataType for IntColorOf. A value of
            ' another type fails that conversion and gives Color.Black instead of Color.Empty.
            Return Color.Black
        End Try
    End Function
End Class
End Namespace
