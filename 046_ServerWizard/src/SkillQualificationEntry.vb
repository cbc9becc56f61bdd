Imports ProtoBuf

''' <summary>
''' A skill group calendar entry as stored before version 8: one skill with a level for each of the
''' four channels of that time. CalendarToScheduler reads old calendars with it and converts them to
''' Struct_SkillQualificationEntry, which keeps numbers 1 and 2 for ID and SkillID and leaves 3 to 7
''' unused; the levels are read from 3 to 6.
''' </summary>
<ProtoContract>
Public Class SkillQualificationEntry
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property SkillID As Integer
    <ProtoMember(3)> Public Property QualificationInbound As Integer
    <ProtoMember(4)> Public Property QualificationOutbound As Integer
    <ProtoMember(5)> Public Property QualificationEMail As Integer
    <ProtoMember(6)> Public Property QualificationFax As Integer
End Class
