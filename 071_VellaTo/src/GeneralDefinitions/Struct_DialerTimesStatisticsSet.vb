' Groups fourteen Double timing figures for customer, agent and analyzer lines, plus real
' conversation and agent selection, as public fields. Protobuf-net serializes them by tags 1 to
' 14.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable(), ProtoContract>
Public Class Struct_DialerTimesStatisticsSet
    ''' <summary>
    ''' The fields are value types, so a new instance starts with every timing at 0 until something
    ''' assigns it.
    ''' </summary>
    <ProtoMember(1)> Public CustomerLineHookOffTime As Double
    <ProtoMember(2)> Public CustomerLineDialTime As Double
    <ProtoMember(3)> Public CustomerLineAlertingTime As Double
    <ProtoMember(4)> Public CustomerLineConversationTime As Double
    <ProtoMember(5)> Public AgentLineHookOffTime As Double
    <ProtoMember(6)> Public AgentLineDialTime As Double
    <ProtoMember(7)> Public AgentLineAlertingTime As Double
    <ProtoMember(8)> Public AgentLineConversationTime As Double
    <ProtoMember(9)> Public AnalyzerLineHookOffTime As Double
    <ProtoMember(10)> Public AnalyzerLineDialTime As Double
    <ProtoMember(11)> Public AnalyzerLineAlertingTime As Double
    <ProtoMember(12)> Public AnalyzerDetectionTime As Double
    <ProtoMember(13)> Public RealConversationTime As Double
    <ProtoMember(14)> Public AgentSelectTime As Double
End Class
End Namespace
