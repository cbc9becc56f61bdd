' Holds one agent's profile settings as a protobuf-net contract. Most members are Boolean show,
' allow and use switches, and the rest are a few strings, a list of URL filters, an integer-keyed
' dictionary and two nested configuration objects. Each serialized member is known on the wire
' only by its ProtoMember tag number, so data already written is read back by matching tag and
' type, not by name. Gaps in the numbering mark members that no longer exist here. One obsolete
' property has no tag and forwards to another property, so it adds nothing to the serialized form.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

''' <summary>
''' The contract does not set SkipConstructor, so protobuf-net constructs the object normally while
''' deserializing. The New initializers below therefore run first, and stream values are then
''' applied on top of them.
''' </summary>
<ProtoContract>
Public Class V8_AgentProfile 'Don't change!

    ''' <summary>
    ''' With IsRequired False, protobuf-net need not write a member that holds its default value,
    ''' such as False, zero or Nothing. A reader that finds no such tag keeps the default, so an
    ''' unset switch and an explicit False read back the same way.
    ''' </summary>
    <ProtoMember(1, IsRequired:=False)> Public Property ShowAgentTimeUsageStatistics As Boolean

    <ProtoMember(2, IsRequired:=False)> Public Property ShowPhoneCallStatistics As Boolean

    <ProtoMember(3, IsRequired:=False)> Public Property ShowEMailStatistics As Boolean

    <ProtoMember(4, IsRequired:=False)> Public Property ShowFaxStatistics As Boolean

    <ProtoMember(5, IsRequired:=False)> Public Property AllowShowQualificationOfACDCalls As Boolean

    <ProtoMember(6, IsRequired:=False)> Public Property AllowChangeQualificationForACDCalls As Boolean

    <ProtoMember(7, IsRequired:=False)> Public Property AllowActivateForACDCalls As Boolean

    <ProtoMember(8, IsRequired:=False)> Public Property AllowShowQualificationOfCampaigns As Boolean

    <ProtoMember(9, IsRequired:=False)> Public Property AllowChangeQualificationForCampaignCalls As Boolean

    <ProtoMember(10, IsRequired:=False)> Public Property AllowActivateForCampaignCalls As Boolean

    <ProtoMember(11, IsRequired:=False)> Public Property AllowShowQualificationOfACDFax As Boolean

    <ProtoMember(12, IsRequired:=False)> Public Property AllowChangeQualificationForACDFax As Boolean

    <ProtoMember(13, IsRequired:=False)> Public Property AllowActivateForACDFax As Boolean

    <ProtoMember(14, IsRequired:=False)> Public Property AllowShowQualificationOfACDEMail As Boolean

    <ProtoMember(15, IsRequired:=False)> Public Property AllowChangeQualificationForACDEMail As Boolean

    <ProtoMember(16, IsRequired:=False)> Public Property AllowActivateForACDEMail As Boolean

    <ProtoMember(17, IsRequired:=False)> Public Property ShowLanguages As Boolean

    <ProtoMember(18, IsRequired:=False)> Public Property AllowChangeLanguages As Boolean

    <ProtoMember(19, IsRequired:=False)> Public Property AllowActivateLanguages As Boolean

    <ProtoMember(20, IsRequired:=False)> Public Property ShowPresenceInformation As Boolean

    <ProtoMember(21, IsRequired:=False)> Public Property ShowQualifiedCalls As Boolean

    '   ShowContactsOfSelectedLocation ->Removed

    <ProtoMember(23, IsRequired:=False)> Public Property AllowWebBrowsing As Boolean

    <ProtoMember(24, IsRequired:=False)> Public Property IgnoreActivityConstraints As Boolean

    <ProtoMember(25, IsRequired:=False)> Public Property IgnoreWrapupConstraints As Boolean

    ' Reserved member 26: not usable in V7; former AllowChangeTeam

    <ProtoMember(27, IsRequired:=False)> Public Property AllowChangeForceFeed As Boolean

    <ProtoMember(28, IsRequired:=False)> Public Property AllowQuickPick As Boolean

    <ProtoMember(29, IsRequired:=False)> Public Property AllowChangeTrayNotify As Boolean

    <ProtoMember(30, IsRequired:=False)> Public Property AllowChangeColorscheme As Boolean

    <ProtoMember(31, IsRequired:=False)> Public Property TrayNotifyOn As Boolean

    ' Reserved member 32: not usable in V7; former Colorscheme

    <ProtoMember(33, IsRequired:=False)> Public Property AllowInternalChat As Boolean

    <ProtoMember(34, IsRequired:=False)> Public Property ForceFeed As Boolean

    <ProtoMember(35, IsRequired:=False)> Public Property AllowHotKeyChange As Boolean

    ' Reserved members 36-41: not usable in V7; former ChatStatistics/ChatStatisticRE

    ' Reserved member 42: not usable in V7; former Team

    ' Reserved member 43: not usable in V7; former DepartmentID

    <ProtoMember(44, IsRequired:=False)> Public Property ShowConversationAttachedData As Boolean

    <ProtoMember(45, IsRequired:=False)> Public Property Theme As String

    ''' <summary>
    ''' This list has no initializer, so it stays Nothing after deserialization unless the data or
    ''' calling code supplies it. Code that reads it has to allow for Nothing.
    ''' </summary>
    <ProtoMember(46, IsRequired:=False)> Public Property URLFilters As List(Of String)

    <ProtoMember(47, IsRequired:=False)> Public Property Culture As String

    <ProtoMember(48, IsRequired:=False)> Public Property AllowCultureChange As Boolean

    <ProtoMember(49, IsRequired:=False)> Public Property StartPage As String

    ' Reserved member 50: not usable in V7; former DisplayIDPrivacyPolicy

    <ProtoMember(51, IsRequired:=False)> Public Property AllowCreationOfQualifiedCalls As Boolean

    <ProtoMember(52, IsRequired:=False)> Public Property AllowCreationOfQualifiedFaxes As Boolean

    <ProtoMember(53, IsRequired:=False)> Public Property AllowCreationOfQualifiedEMails As Boolean

    <ProtoMember(54, IsRequired:=False)> Public Property AllowCreationOfPrivateCalls As Boolean

    <ProtoMember(55, IsRequired:=False)> Public Property AllowCreationOfPrivateFaxes As Boolean

    <ProtoMember(56, IsRequired:=False)> Public Property AllowCreationOfPrivateEMails As Boolean

    <ProtoMember(57, IsRequired:=False)> Public Property UsePBXRichPresenceOnWrapup As Boolean

    <ProtoMember(58, IsRequired:=False)> Public Property UsePBXRichPresenceOnActivity As Boolean

    <ProtoMember(59, IsRequired:=False)> Public Property ShowPrivateCalls As Boolean

    <ProtoMember(60, IsRequired:=False)> Public Property ShowPrivateEMails As Boolean

    <ProtoMember(61, IsRequired:=False)> Public Property ShowPrivateFaxes As Boolean

    ' Reserved member 62: not usable in V7

    <ProtoMember(63, IsRequired:=False)> Public Property ShowQualifiedEMails As Boolean

    <ProtoMember(64, IsRequired:=False)> Public Property ShowQualifiedFaxes As Boolean

    <ProtoMember(65, IsRequired:=False)> Public Property AllowQualifiedCallRecording As Boolean

    <ProtoMember(66, IsRequired:=False)> Public Property AllowPrivateCallRecording As Boolean

    <ProtoMember(67, IsRequired:=False)> Public Property PrivateCallRecordingPath As String

    <ProtoMember(68, IsRequired:=False)> Public Property ShowBroadcastConversations As Boolean

    ''' <summary>
    ''' This property has no ProtoMember, so protobuf-net never writes or reads it. Its getter and
    ''' setter read and write ShowBroadcastConversations, tag 68. Old callers and new callers
    ''' therefore share one stored value, which is written once under tag 68.
    ''' </summary>
    <System.Obsolete>
    Public Property ShowBroadcastContacts As Boolean
        Get
            Return ShowBroadcastConversations
        End Get

        Set(value As Boolean)
            ShowBroadcastConversations = value
        End Set
    End Property

    <ProtoMember(69, IsRequired:=False)> Public Property PrivateCallRecordingFileName As String

    <ProtoMember(70, IsRequired:=False)> Public Property UseForwardOnBusy As Boolean

    <ProtoMember(71, IsRequired:=False)> Public Property UseForwardOnNoAnswer As Boolean

    <ProtoMember(72, IsRequired:=False)> Public Property UseForwardDefault As Boolean

    <ProtoMember(73, IsRequired:=False)> Public Property UseDoNotDisturb As Boolean

    <ProtoMember(74, IsRequired:=False)> Public Property UseAway As Boolean

    ''' <summary>
    ''' The dictionary is created with the object, so a profile read from data without tag 75 still
    ''' has an empty, non-Nothing matrix. Its values are Struct_QualifiedContactMatrixEntry items
    ''' keyed by an integer.
    ''' </summary>
    <ProtoMember(75, IsRequired:=False)> Public Property QualifiedContactMatrix As New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)
    <ProtoMember(76, IsRequired:=False)> Public Property BreakOnScreenSave As Boolean
    <ProtoMember(77, IsRequired:=False)> Public Property BreakOnSessionLock As Boolean


    <ProtoMember(78, IsRequired:=False)> Public Property WarnOnRichPresenceState As Boolean

    <ProtoMember(79, IsRequired:=False)> Public Property AllowQuickAgentTransfer As Boolean
    <ProtoMember(80, IsRequired:=False)> Public Property AllowQuickACDTransfer As Boolean
    <ProtoMember(81, IsRequired:=False)> Public Property AllowShowQualificationForACDChat As Boolean
    <ProtoMember(82, IsRequired:=False)> Public Property AllowChangeQualificationForACDChat As Boolean
    <ProtoMember(83, IsRequired:=False)> Public Property AllowActivateForACDChat As Boolean
    <ProtoMember(84, IsRequired:=False)> Public Property ShowWebChatStatistics As Boolean

    '#Keys
    <ProtoMember(85, IsRequired:=False)> Public HotKeys As New VellaTo.HotKeys.HotKeyConfiguration

    ''' <summary>
    ''' HotKeys above and this member are public fields, not properties, and protobuf-net serializes
    ''' them under tags 85 and 86. Both are created with the object, so they are not Nothing even
    ''' when their tags are absent from the data.
    ''' </summary>
    <ProtoMember(86, IsRequired:=False)> Public ChannelAvailability As New VellaTo.GeneralDefinitions.ChannelAvailabilityConfiguration

    <ProtoMember(87, IsRequired:=False)> Public Property ShowPrivateChat As Boolean

    ''' <summary>
    ''' Tag 88 is skipped between ShowPrivateChat and ShowQualifiedChat, so the numbering does not
    ''' follow declaration order.
    ''' </summary>
    <ProtoMember(89, IsRequired:=False)> Public Property ShowQualifiedChat As Boolean

    ''' <summary>
    ''' ReleaseOnScreenSaved and ReleaseOnSessionLocked, tags 90 and 91, are separate members from
    ''' BreakOnScreenSave and BreakOnSessionLock, tags 76 and 77. Each of the four is stored and
    ''' read on its own.
    ''' </summary>
    <ProtoMember(90, IsRequired:=False)> Public Property ReleaseOnScreenSaved As Boolean

    <ProtoMember(91, IsRequired:=False)> Public Property ReleaseOnSessionLocked As Boolean

    'Highlight and Dial immediately

    ''' <summary>
    '''  An Agent is allowed to change the "Hilight and Dial Immediately" Setting
    ''' </summary>
    <ProtoMember(110, IsRequired:=False)>
    Public Property AllowChangeHighlightAndDialImmediately As Boolean

    ''' <summary>
    ''' Tags 92 to 109 are unused in this class, and the two highlight-and-dial members start at
    ''' 110. Both default to False when their tags are missing, the same as every other Boolean
    ''' here.
    ''' </summary>
    <ProtoMember(111, IsRequired:=False)>
    Public Property MandatoryHighlightAndDialImmediately As Boolean


End Class
