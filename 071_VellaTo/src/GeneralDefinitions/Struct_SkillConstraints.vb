' Holds one set of skill constraint settings as a plain data contract that protobuf-net serializes
' by the numeric tag on each property. It contains no logic, so every check against these values
' happens in the code that reads them. The members come in blocks of four per action and outcome.
' The call settings for Pause, Wrapup, Logout, SkillChange and LanguageChange come first, each
' with a Warning and a Deny variant. Fax, e-mail and web chat thresholds for the same ten
' combinations follow in later tag ranges.
Imports ProtoBuf
Imports System


Namespace GeneralDefinitions

#Region "Tenant API Datacontract"

  ''' <summary>
  ''' Both attributes matter. Serializable covers .NET runtime serialization, which stores the
  ''' compiler-generated backing fields of these auto-properties by name, so renaming a property can
  ''' break that path even though protobuf-net only looks at tags. ProtoContract makes protobuf-net
  ''' serialize only the members marked ProtoMember.
  ''' </summary>
  <Serializable()> <ProtoContract()> _
  Public Class Struct_SkillConstraints
    ''' <summary>
    ''' Tags 1 to 40 repeat one pattern of four per action and outcome: a Use flag, a threshold, a
    ''' call-rate threshold and an average call wait TimeSpan. For example, Pause Warning uses 1 to
    ''' 4 and Pause Deny uses 5 to 8. Tags are the wire identity, so an existing number must never
    ''' be changed or reused for a different property.
    ''' </summary>
    <ProtoMember(1)> Public Property UsePauseWarning As Boolean
    <ProtoMember(2)> Public Property PauseWarningThreshold As Integer
    <ProtoMember(3)> Public Property PauseWarningCallRateThreshold As Integer
    <ProtoMember(4)> Public Property PauseWarningAVGCallWaitTimeThreshold As TimeSpan

    ''' <summary>
    ''' The Deny block mirrors the Warning block with its own Use flag and thresholds. Nothing in
    ''' this class keeps a Deny value above or below its Warning counterpart, and nothing limits any
    ''' integer to a range. Callers must enforce any such ordering.
    ''' </summary>
    <ProtoMember(5)> Public Property UsePauseDeny As Boolean
    <ProtoMember(6)> Public Property PauseDenyThreshold As Integer
    <ProtoMember(7)> Public Property PauseDenyCallRateThreshold As Integer
    <ProtoMember(8)> Public Property PauseDenyAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(9)> Public Property UseWrapupWarning As Boolean
    <ProtoMember(10)> Public Property WrapupWarningThreshold As Integer
    <ProtoMember(11)> Public Property WrapupWarningCallRateThreshold As Integer
    <ProtoMember(12)> Public Property WrapupWarningAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(13)> Public Property UseWrapupDeny As Boolean
    <ProtoMember(14)> Public Property WrapupDenyThreshold As Integer
    <ProtoMember(15)> Public Property WrapupDenyCallRateThreshold As Integer
    <ProtoMember(16)> Public Property WrapupDenyAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(17)> Public Property UseLogoutWarning As Boolean
    <ProtoMember(18)> Public Property LogoutWarningThreshold As Integer
    <ProtoMember(19)> Public Property LogoutWarningCallRateThreshold As Integer
    <ProtoMember(20)> Public Property LogoutWarningAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(21)> Public Property UseLogoutDeny As Boolean
    <ProtoMember(22)> Public Property LogoutDenyThreshold As Integer
    <ProtoMember(23)> Public Property LogoutDenyCallRateThreshold As Integer
    <ProtoMember(24)> Public Property LogoutDenyAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(25)> Public Property UseSkillChangeWarning As Boolean
    <ProtoMember(26)> Public Property SkillChangeWarningThreshold As Integer
    <ProtoMember(27)> Public Property SkillChangeWarningCallRateThreshold As Integer
    <ProtoMember(28)> Public Property SkillChangeWarningAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(29)> Public Property UseSkillChangeDeny As Boolean
    <ProtoMember(30)> Public Property SkillChangeDenyThreshold As Integer
    <ProtoMember(31)> Public Property SkillChangeDenyCallRateThreshold As Integer
    <ProtoMember(32)> Public Property SkillChangeDenyAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(33)> Public Property UseLanguageChangeWarning As Boolean
    <ProtoMember(34)> Public Property LanguageChangeWarningThreshold As Integer
    <ProtoMember(35)> Public Property LanguageChangeWarningCallRateThreshold As Integer
    <ProtoMember(36)> Public Property LanguageChangeWarningAVGCallWaitTimeThreshold As TimeSpan

    <ProtoMember(37)> Public Property UseLanguageChangeDeny As Boolean
    <ProtoMember(38)> Public Property LanguageChangeDenyThreshold As Integer
    <ProtoMember(39)> Public Property LanguageChangeDenyCallRateThreshold As Integer
    <ProtoMember(40)> Public Property LanguageChangeDenyAVGCallWaitTimeThreshold As TimeSpan

    ''' <summary>
    ''' When older data without these tags is deserialized, the properties keep their defaults on
    ''' the new object: 0 for the rates and TimeSpan.Zero for the waits.
    ''' </summary>
    <ProtoMember(41)> Public Property PauseWarningFaxRateThreshold As Integer
    <ProtoMember(42)> Public Property PauseWarningAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(43)> Public Property PauseDenyFaxRateThreshold As Integer
    <ProtoMember(44)> Public Property PauseDenyAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(45)> Public Property WrapupWarningFaxRateThreshold As Integer
    <ProtoMember(46)> Public Property WrapupWarningAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(47)> Public Property WrapupDenyFaxRateThreshold As Integer
    <ProtoMember(48)> Public Property WrapupDenyAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(49)> Public Property LogoutWarningFaxRateThreshold As Integer
    <ProtoMember(50)> Public Property LogoutWarningAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(51)> Public Property LogoutDenyFaxRateThreshold As Integer
    <ProtoMember(52)> Public Property LogoutDenyAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(53)> Public Property SkillChangeWarningFaxRateThreshold As Integer
    <ProtoMember(54)> Public Property SkillChangeWarningAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(55)> Public Property SkillChangeDenyFaxRateThreshold As Integer
    <ProtoMember(56)> Public Property SkillChangeDenyAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(57)> Public Property LanguageChangeWarningFaxRateThreshold As Integer
    <ProtoMember(58)> Public Property LanguageChangeWarningAVGFaxWaitTimeThreshold As TimeSpan

    <ProtoMember(59)> Public Property LanguageChangeDenyFaxRateThreshold As Integer
    <ProtoMember(60)> Public Property LanguageChangeDenyAVGFaxWaitTimeThreshold As TimeSpan

    ''' <summary>
    ''' Tags 61 to 80 repeat the fax layout for e-mail, in the same action order: Pause, Wrapup,
    ''' Logout, SkillChange, LanguageChange, with Warning before Deny.
    ''' </summary>
    <ProtoMember(61)> Public Property PauseWarningEMailRateThreshold As Integer
    <ProtoMember(62)> Public Property PauseWarningAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(63)> Public Property PauseDenyEMailRateThreshold As Integer
    <ProtoMember(64)> Public Property PauseDenyAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(65)> Public Property WrapupWarningEMailRateThreshold As Integer
    <ProtoMember(66)> Public Property WrapupWarningAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(67)> Public Property WrapupDenyEMailRateThreshold As Integer
    <ProtoMember(68)> Public Property WrapupDenyAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(69)> Public Property LogoutWarningEMailRateThreshold As Integer
    <ProtoMember(70)> Public Property LogoutWarningAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(71)> Public Property LogoutDenyEMailRateThreshold As Integer
    <ProtoMember(72)> Public Property LogoutDenyAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(73)> Public Property SkillChangeWarningEMailRateThreshold As Integer
    ''' <summary>
    ''' The capitalisation of this property differs from its neighbours. Callers bind to this exact
    ''' spelling, so keep it as it stands unless every reference changes too.
    ''' </summary>
    <ProtoMember(74)> Public Property SkillCHangeWarningAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(75)> Public Property SkillChangeDenyEMailRateThreshold As Integer
    <ProtoMember(76)> Public Property SkillChangeDenyAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(77)> Public Property LanguageChangeWarningEMailRateThreshold As Integer
    <ProtoMember(78)> Public Property LanguageChangeWarningAVGEMailWaitTimeThreshold As TimeSpan

    <ProtoMember(79)> Public Property LanguageChangeDenyEMailRateThreshold As Integer
    <ProtoMember(80)> Public Property LanguageChangeDenyAVGEMailWaitTimeThreshold As TimeSpan

    ''' <summary>
    ''' IsForACD sits at tag 81, between the e-mail and web chat blocks. A reader must not assume a
    ''' contiguous run of channel tags here: web chat starts at 82.
    ''' </summary>
    <ProtoMember(81)> Public Property IsForACD As Boolean

    ''' <summary>
    ''' Tags 82 to 101 repeat the two-per-pair layout for web chat. Any further member must take a
    ''' tag above 101 so that existing serialized data keeps decoding into the same properties.
    ''' </summary>
    <ProtoMember(82)> Public Property PauseWarningWebChatRateThreshold As Integer
    <ProtoMember(83)> Public Property PauseWarningAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(84)> Public Property PauseDenyWebChatRateThreshold As Integer
    <ProtoMember(85)> Public Property PauseDenyAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(86)> Public Property WrapupWarningWebChatRateThreshold As Integer
    <ProtoMember(87)> Public Property WrapupWarningAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(88)> Public Property WrapupDenyWebChatRateThreshold As Integer
    <ProtoMember(89)> Public Property WrapupDenyAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(90)> Public Property LogoutWarningWebChatRateThreshold As Integer
    <ProtoMember(91)> Public Property LogoutWarningAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(92)> Public Property LogoutDenyWebChatRateThreshold As Integer
    <ProtoMember(93)> Public Property LogoutDenyAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(94)> Public Property SkillChangeWarningWebChatRateThreshold As Integer
    ''' <summary>
    ''' This name shares the same capitalisation as the e-mail SkillCHange wait property. Keep it as
    ''' written for the same reason.
    ''' </summary>
    <ProtoMember(95)> Public Property SkillCHangeWarningAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(96)> Public Property SkillChangeDenyWebChatRateThreshold As Integer
    <ProtoMember(97)> Public Property SkillChangeDenyAVGWebChatWaitTimeThreshold As TimeSpan

    <ProtoMember(98)> Public Property LanguageChangeWarningWebChatRateThreshold As Integer
    <ProtoMember(99)> Public Property LanguageChangeWarningAVGWebChatWaitTimeThreshold As TimeSpan

    ''' <summary>
    ''' These are the last assigned tags, 100 and 101.
    ''' </summary>
    <ProtoMember(100)> Public Property LanguageChangeDenyWebChatRateThreshold As Integer
    <ProtoMember(101)> Public Property LanguageChangeDenyAVGWebChatWaitTimeThreshold As TimeSpan
  End Class

#End Region 'tenant api datacontract

End Namespace
