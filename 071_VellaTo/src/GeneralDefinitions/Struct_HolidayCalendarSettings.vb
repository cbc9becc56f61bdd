' Defines per-skill holiday settings. Struct_HolidayCalendarSettings maps each Struct_Skill to a
' Struct_BaseHolidayCalendarSettings. That object holds integers keyed by channel type, and audio
' file names and holiday names keyed by language.
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Namespace GeneralDefinitions
<ProtoContract(), ProtoSerializeInheritedAsBase>
Public Class Struct_BaseHolidayCalendarSettings

    ''' <summary>
    ''' Each dictionary starts empty rather than Nothing.
    ''' </summary>
    <ProtoMember(1)> Public Property BoilerPlate As New Dictionary(Of ChannelType, Integer)
    <ProtoMember(2)> Public Property AudioFileNames As New Dictionary(Of Struct_Language, String)
    <ProtoMember(3)> Public Property HolidayName As New Dictionary(Of Struct_Language, String)


End Class

<ProtoContract(), ProtoSerializeInheritedAsBase>
Public Class Struct_HolidayCalendarSettings

    <ProtoMember(1)> Public Property Data As New Dictionary(Of Struct_Skill, Struct_BaseHolidayCalendarSettings)

End Class
End Namespace
