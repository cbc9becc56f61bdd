Imports ProtoBuf

Namespace GeneralDefinitions

    ''' <summary>
    ''' How an ACD or campaign widens the agents it looks for: by skill and/or language level, the
    ''' minimum levels, and the delays (seconds, percentage, waiting calls, longest wait) before
    ''' the next level is taken. Minimums of Integer.MaxValue accept any qualification.
    ''' </summary>
    <ProtoContract()>
    Public Class EscalationConfiguration
        <ProtoMember(1)> Public Property UseEscalationBySkill As Boolean = True
        <ProtoMember(2)> Public Property UseEscalationByLanguage As Boolean
        <ProtoMember(3)> Public Property EscalateLanguageFirst As Boolean
        <ProtoMember(4)> Public Property EscalateSeparatly As Boolean
        <ProtoMember(5)> Public Property MinSkillQualification As Integer = Integer.MaxValue
        <ProtoMember(6)> Public Property MinLanguageQualification As Integer = Integer.MaxValue
        <ProtoMember(7)> Public Property DelayEscalation As Integer
        <ProtoMember(8)> Public Property DelayEscalationPercentage As Integer
        <ProtoMember(9)> Public Property DelayEscalationNumberWaitingCalls As Integer
        <ProtoMember(10)> Public Property DelayEscalationLongestWaitingCall As TimeSpan
    End Class

End Namespace
