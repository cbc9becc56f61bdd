' Groups the mail settings into one protobuf-net contract: POP and SMTP server settings plus
' filters for skill, language and attached data. Each property starts as a new instance, so a
' freshly built object has none of them set to Nothing.
Imports ProtoBuf
Imports wellevex.Tracing

Namespace GeneralDefinitions
<ProtoContract()>
Public Class MailConfiguration
    ''' <summary>
    ''' Carries no ProtoMember attribute, so serialization skips it.
    ''' </summary>
    Private Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
    <ProtoMember(1)>
    Public Property POPServer As New EMail.MailServerSettings
    <ProtoMember(2)>
    Public Property SMTPServer As New VellaTo.SMTPServerSettings
    <ProtoMember(3)>
    Public Property SkillFilter As New GeneralDefinitions.RegExpFilter
    <ProtoMember(4)>
    Public Property LanguageFilter As New GeneralDefinitions.RegExpFilter
    <ProtoMember(5)>
    Public Property AttachedDataFilter As New GeneralDefinitions.AttachedDataFilter
    <ProtoMember(6)>
    Public Property HeaderAttachedDataFilter As New VellaTo.HeaderAttachedDataFilter
End Class
End Namespace
