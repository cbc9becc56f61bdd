' Maps a measured value to an alarm severity by comparing it with thresholds stored per
' Severity.Index, and merges two mappings into a new one. The shared AllSeverities list supplies
' both the scan order for lookups and the indices used as keys. The value order sets the rules:
' ascending and descending mappings return the last listed severity whose threshold the value has
' reached, unordered ones need an exact match, and AddOrUpdate keeps neighbouring thresholds in
' that order. The abstract base lets callers hold a mapping of any value type and lets
' protobuf-net restore the concrete generic subclass.
Imports System.Linq
Imports wellevex.Extensions
Imports wellevex.MessageBase
Imports VellaTo.AlarmSystem

<ProtoBuf.ProtoContract()>
Public Class SeverityMapping(Of TValue As IComparable)
    Inherits SeverityMappingBase
    ''' <summary>
    ''' Keys are Severity.Index values, not positions in AllSeverities; writing this public field
    ''' directly bypasses the order check in AddOrUpdate.
    ''' </summary>
    <ProtoBuf.ProtoMember(100)>
    Public Thresholds As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, TValue)
    Sub New()
    End Sub
    Sub New(ValueOrder As ValueOrder)
        Order = ValueOrder
    End Sub

    Public Overrides Function GetSeverity(Value As IComparable) As Severity
        Try
            ' Only an exact runtime type match is looked up, so a boxed Integer against a Double
            ' mapping gives Nothing; a Nothing value or any exception, such as an unset
            ' AllSeverities, also yields Nothing.
            If Value.GetType Is GetType(TValue) Then
                Dim SeveritIndex = GetSeverityInteger(Value)
                If SeveritIndex.HasValue Then
                    Return AllSeverities.Where(Function(SV) SV.Index = SeveritIndex).FirstOrDefault
                Else : Return Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(TValue)
        End Get
    End Property

    Protected Function GetSeverityInteger(Value As TValue) As Integer?
        Dim ret As Integer?
        Dim OldPropertyValue As TValue = Nothing
        Select Case Order
            Case AlarmSystem.ValueOrder.Ascending
                ' Scanning from the end returns the last listed severity whose threshold is at
                ' most Value. With 10 at Index 0 and 20 at Index 1 in that list order, 25 gives 1,
                ' 15 gives 0 and 5 gives Nothing.
                For severity As Integer = AllSeverities.Count - 1 To 0 Step -1
                    If Thresholds.ContainsKey(AllSeverities(severity).Index) Then
                        If IsGreaterOrEqual(Thresholds(AllSeverities(severity).Index), Value) Then
                            Return AllSeverities(severity).Index
                        End If
                    End If
                Next
            Case AlarmSystem.ValueOrder.Descending
                ' Here the hit is a threshold at least Value: with 50 at Index 0 and 20 at Index
                ' 1, 10 gives 1, 30 gives 0 and 60 gives Nothing.
                For severity As Integer = AllSeverities.Count - 1 To 0 Step -1
                    If Thresholds.ContainsKey(AllSeverities(severity).Index) Then
                        If IsLessOrEqual(Thresholds(AllSeverities(severity).Index), Value) Then
                            Return AllSeverities(severity).Index
                        End If
                    End If
                Next
            Case AlarmSystem.ValueOrder.Unordered
                ' Unordered thresholds are exact values scanned from the front, so the earliest
                ' listed severity wins when two share a value.
                For severity As Integer = 0 To AllSeverities.Count - 1
                    If Thresholds.ContainsKey(AllSeverities(severity).Index) Then
                        If IsEqual(Thresholds(AllSeverities(severity).Index), Value) Then
                            Return AllSeverities(severity).Index
                        End If
                    End If
                Next
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' This Method is used for Combining AlarmSystem Thresholds  ,TResh1   <= TResh2
    ''' </summary>
    ''' <param name="Mapping"></param>
    ''' <param name="UseBest">true to use the best Treshold false to use the worse</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CombineMapping(Mapping As SeverityMapping(Of TValue), UseBest As Boolean) As SeverityMapping(Of TValue)
        ' Both sides must share one order or a CombineException is thrown; neither input is
        ' modified, since each merge builds and returns a new mapping.
        If Order <> Mapping.Order Then Throw New AlarmSystem.CombineException("Different sort orders in combiner not supported " & Order.ToString & "::" & CType(Mapping.Order, Integer))
        Dim ret As SeverityMapping(Of TValue)
        If UseBest = True Then
            ret = CombineMappingToHigherThresholds(Mapping)
        Else
            ret = CombineMappingToLowerThresholds(Mapping)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' For each index, keeps the larger of the two thresholds, or the only one present.
    ''' Indices missing in both are left out. Example: 10 and 15 give 15.
    ''' </summary>
    Private Function CombineMappingToHigherThresholds(Mapping As SeverityMapping(Of TValue)) As SeverityMapping(Of TValue)
        Dim ret As New SeverityMapping(Of TValue)
        ret.Order = Order
        ' Adding in ascending Index order lets the new mapping's order check compare each merged
        ' value with the one just below it, so a merge can throw WrongOrderAddedException, as for
        ' an ascending pair with 10 at Index 0 here and only 5 at Index 1 there.
        For Each SV In AllSeverities.OrderBy(Function(S) S.Index)
            If Thresholds.ContainsKey(SV.Index) Then
                If Mapping.Thresholds.ContainsKey(SV.Index) Then
                    ' IsGreater holds when the first value sorts lower, so the other threshold is
                    ' taken exactly when it is larger; a tie keeps this mapping's value.
                    If IsGreater(Thresholds(SV.Index), Mapping.Thresholds(SV.Index)) Then
                        ret.AddOrUpdate(SV, Mapping.Thresholds(SV.Index))
                    Else
                        ret.AddOrUpdate(SV, Thresholds(SV.Index))
                    End If
                Else
                    ret.AddOrUpdate(SV, Thresholds(SV.Index))
                End If
            Else
                If Mapping.Thresholds.ContainsKey(SV.Index) Then
                    ret.AddOrUpdate(SV, Mapping.Thresholds(SV.Index))
                End If
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Per index keeps the smaller threshold, or the only one present, and leaves out indices
    ''' missing in both; 10 and 15 give 10.
    ''' </summary>
    Private Function CombineMappingToLowerThresholds(Mapping As SeverityMapping(Of TValue)) As SeverityMapping(Of TValue)
        Dim ret As New SeverityMapping(Of TValue)
        ret.Order = Order
        For Each SV In AllSeverities.OrderBy(Function(S) S.Index)
            If Thresholds.ContainsKey(SV.Index) AndAlso Mapping.Thresholds.ContainsKey(SV.Index) Then
                ' IsLess holds when the first value sorts higher, so the other threshold wins only
                ' when it is strictly smaller.
                If IsLess(Thresholds(SV.Index), Mapping.Thresholds(SV.Index)) Then
                    ret.AddOrUpdate(SV, Mapping.Thresholds(SV.Index))
                Else
                    ret.AddOrUpdate(SV, Thresholds(SV.Index))
                End If
            Else
                If Thresholds.ContainsKey(SV.Index) Then
                    ret.AddOrUpdate(SV, Thresholds(SV.Index))
                Else
                    If Mapping.Thresholds.ContainsKey(SV.Index) Then
                        ret.AddOrUpdate(SV, Mapping.Thresholds(SV.Index))
                    End If
                End If
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' The value is stored only when IsAddAllowed returns True; a False drops it silently and an
    ''' order violation escapes as WrongOrderAddedException.
    ''' </summary>
    Public Sub AddOrUpdate(Severity As Severity, Value As TValue)
        Dim ret As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, TValue)
        If IsAddAllowed(Severity.Index, Value) Then
            If Thresholds.ContainsKey(Severity.Index) Then
                Thresholds(Severity.Index) = Value
            Else : Thresholds.TryAdd(Severity.Index, Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks if the Value Added is allowed
    ''' </summary>
    ''' <param name="ThresholdIndex"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsAddAllowed(ThresholdIndex As Integer, Value As TValue) As Boolean
        ' The first threshold is accepted at any Index and in any order.
        If Thresholds.Count = 0 Then Return True

        Select Case Order
            Case AlarmSystem.ValueOrder.Descending
                ' Descending needs each threshold no larger than the one at the Index below: with
                ' 50 at Index 0, 20 at Index 1 passes and 60 throws.
                If Thresholds.ContainsKey(ThresholdIndex - 1) Then
                    If IsLessOrEqual(Thresholds(ThresholdIndex - 1), Value) Then
                        Return True
                    Else
                        Throw New AlarmSystem.WrongOrderAddedException("Value Added in Wrong order")
                    End If
                Else
                    ' Index 0 is checked against Index 1 instead; if Index 1 is absent as well, no
                    ' Return is reached and the function gives False, so nothing is stored.
                    If ThresholdIndex = 0 Then
                        If Thresholds.ContainsKey(ThresholdIndex + 1) Then

                            If IsLessOrEqual(Value, Thresholds(ThresholdIndex + 1)) Then
                                Return True
                            Else
                                Throw New AlarmSystem.WrongOrderAddedException("Value Added in Wrong order")
                            End If
                        End If
                    Else
                        ' With no neighbour below, a non-zero Index passes only when it is above
                        ' the current count: with thresholds at Index 0 and 5, Index 3 is added (3
                        ' > 2) while Index 2 throws.
                        If ThresholdIndex > Thresholds.Count Then
                            Return True
                        Else
                            Throw New AlarmSystem.WrongOrderAddedException("Not Supported Level")
                        End If
                    End If
                End If
            Case AlarmSystem.ValueOrder.Ascending
                If Thresholds.ContainsKey(ThresholdIndex - 1) Then
                    ' Ascending needs each threshold no smaller than the one at the Index below:
                    ' with 10 at Index 0, 20 at Index 1 passes and 5 throws.
                    If IsGreaterOrEqual(Thresholds(ThresholdIndex - 1), Value) Then
                        Return True
                    Else
                        Throw New AlarmSystem.WrongOrderAddedException("Value Added in Wrong order")
                    End If
                Else
                    If ThresholdIndex = 0 Then
                        If Thresholds.ContainsKey(ThresholdIndex + 1) Then

                            ' Index 0 must not exceed the Index 1 threshold, and without Index 1
                            ' it falls through to False as in the descending branch.
                            If IsGreaterOrEqual(Value, Thresholds(ThresholdIndex + 1)) Then
                                Return True
                            Else
                                Throw New AlarmSystem.WrongOrderAddedException("Value Added in Wrong order")
                            End If
                        End If
                    Else
                        If ThresholdIndex > Thresholds.Count Then
                            Return True
                        Else
                            Throw New AlarmSystem.WrongOrderAddedException("Not Supported Level")
                        End If
                    End If
                End If
            Case Else
                Return True
        End Select
    End Function

    Public Sub Delete(Severity As Severity)
        ' Removal runs no order check; after removing Index 1 from thresholds at 0, 1 and 2, a
        ' later write at Index 2 takes the count rule and throws, since 2 is not above 2.
        Thresholds.TryRemove(Severity.Index, Nothing)
    End Sub

    Private Function IsEqual(Val1 As TValue, Val2 As TValue) As Boolean
        Return Val1.CompareTo(Val2) = 0
    End Function
    ''' <summary>
    ''' These helpers go by the CompareTo sign alone: IsLess and IsLessOrEqual hold when Val1 sorts
    ''' above, or equal to, Val2, and IsGreater and IsGreaterOrEqual when it sorts below or equal;
    ''' every call in this class is written to that meaning.
    ''' </summary>
    Private Function IsLess(Val1 As TValue, Val2 As TValue) As Boolean
        Return Val1.CompareTo(Val2) > 0
    End Function
    Private Function IsLessOrEqual(Val1 As TValue, Val2 As TValue) As Boolean
        Return Val1.CompareTo(Val2) >= 0
    End Function
    Private Function IsGreater(Val1 As TValue, Val2 As TValue) As Boolean
        Return Val1.CompareTo(Val2) < 0
    End Function
    Private Function IsGreaterOrEqual(Val1 As TValue, Val2 As TValue) As Boolean
        Return Val1.CompareTo(Val2) <= 0
    End Function
    ''' <summary>
    ''' Returns the stored threshold boxed as Object, or Nothing when the severity has none or is
    ''' itself Nothing.
    ''' </summary>
    Public Overrides Function GetSeverityThreshold(Severity As VellaTo.AlarmSystem.Severity) As Object
        Try
            If Thresholds.ContainsKey(Severity.Index) Then Return Thresholds(Severity.Index)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
End Class

''' <summary>
''' Registers each closed SeverityMapping type so protobuf-net can write and rebuild the concrete
''' subclass behind a base reference; a new TValue needs its own entry, and existing tag numbers
''' must stay as they are for stored data to read back.
''' </summary>
<ProtoBuf.ProtoContract()>
<ProtoBuf.ProtoInclude(100, GetType(SeverityMapping(Of Boolean)))>
<ProtoBuf.ProtoInclude(101, GetType(SeverityMapping(Of String)))>
<ProtoBuf.ProtoInclude(102, GetType(SeverityMapping(Of Double)))>
<ProtoBuf.ProtoInclude(103, GetType(SeverityMapping(Of Single)))>
<ProtoBuf.ProtoInclude(104, GetType(SeverityMapping(Of Int16)))>
<ProtoBuf.ProtoInclude(105, GetType(SeverityMapping(Of Int32)))>
<ProtoBuf.ProtoInclude(106, GetType(SeverityMapping(Of Int64)))>
<ProtoBuf.ProtoInclude(107, GetType(SeverityMapping(Of TimeSpan)))>
<ProtoBuf.ProtoInclude(108, GetType(SeverityMapping(Of Date)))>
<ProtoBuf.ProtoInclude(109, GetType(SeverityMapping(Of SwyxWareRelated.ChannelState)))>
<ProtoBuf.ProtoInclude(110, GetType(SeverityMapping(Of GeneralEnums.ConversationState)))>
<ProtoBuf.ProtoInclude(111, GetType(SeverityMapping(Of GeneralEnums.IntrusionMode)))>
<ProtoBuf.ProtoInclude(112, GetType(SeverityMapping(Of GeneralEnums.ChannelType)))>
<ProtoBuf.ProtoInclude(113, GetType(SeverityMapping(Of GeneralEnums.MediastreamMode)))>
<ProtoBuf.ProtoInclude(114, GetType(SeverityMapping(Of GeneralEnums.DTMFMode)))>
<ProtoBuf.ProtoInclude(116, GetType(SeverityMapping(Of GeneralEnums.OutboundContactState)))>
<ProtoBuf.ProtoInclude(117, GetType(SeverityMapping(Of GeneralEnums.OutboundConversationSuccessState)))>
<ProtoBuf.ProtoInclude(118, GetType(SeverityMapping(Of GeneralEnums.PbxType)))>
<ProtoBuf.ProtoInclude(119, GetType(SeverityMapping(Of GeneralEnums.PickMode)))>
<ProtoBuf.ProtoInclude(120, GetType(SeverityMapping(Of GeneralEnums.ServerState)))>
<ProtoBuf.ProtoInclude(121, GetType(SeverityMapping(Of wellevex.ServerType)))>
<ProtoBuf.ProtoInclude(122, GetType(SeverityMapping(Of GeneralEnums.SpecialActivity)))>
<ProtoBuf.ProtoInclude(123, GetType(SeverityMapping(Of SwyxWareRelated.DisconnectReason)))>
<ProtoBuf.ProtoInclude(124, GetType(SeverityMapping(Of GeneralEnums.TransferState)))>
<ProtoBuf.ProtoInclude(125, GetType(SeverityMapping(Of GeneralEnums.VirtualQueueMode)))>
Public MustInherit Class SeverityMappingBase
    Implements wellevex.IHasStringKey

    <ProtoBuf.ProtoMember(1)>
    Public ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Friend Order As ValueOrder = ValueOrder.Unordered
    <ProtoBuf.ProtoMember(3)>
    Property EMailAddresses As String
    <ProtoBuf.ProtoMember(4)>
    Property Supervisors As List(Of Long)
    <ProtoBuf.ProtoMember(5)>
    Property RaiseOnPassiveServer As Boolean
    <ProtoBuf.ProtoMember(6)>
    Property SNMPTrap As Boolean
    ''' <summary>
    ''' Shared by every mapping and not serialized, so it must be filled before any lookup, add or
    ''' merge.
    ''' </summary>
    Public Shared AllSeverities As List(Of Severity)
    Public MustOverride Function GetSeverity(Value As IComparable) As Severity
    Public MustOverride Function GetSeverityThreshold(Severity As Severity) As Object
    Public MustOverride ReadOnly Property ValueType As Type
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return CStr(ID)
        End Get
    End Property
End Class
