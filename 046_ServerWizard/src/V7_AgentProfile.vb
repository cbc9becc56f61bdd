' Holds one agent's settings as flat flags, strings and a few nested configuration objects,
' serialized with protobuf-net. Each persisted member carries a fixed ProtoMember tag that
' identifies it in the serialized data. The constructor and an inline initializer give the nested
' configurations and the matrix dictionary starting values. protobuf-net keeps these when a
' message omits those tags, because it runs the parameterless constructor before filling members.
' Apart from one alias property the class holds no logic, so no flag is checked against another
' here; any relation between them is up to the code reading the profile.
Imports ProtoBuf

''' <summary>
''' ProtoContract lets protobuf-net serialize only members marked with ProtoMember. Data is matched
''' by tag number, not by member name or declaration order. Renaming a property is harmless, but
''' changing or reusing a tag makes data written before the change load into the wrong member.
''' </summary>
<ProtoContract>
Public Class V7_AgentProfile
    Public Sub New()
        ' Created here so HotKeys and ChannelAvailability are not Nothing right after
        ' construction, including after deserializing a message that lacks tag 85 or 86.
        HotKeys = New VellaTo.HotKeys.HotKeyConfiguration
        ChannelAvailability = New VellaTo.GeneralDefinitions.ChannelAvailabilityConfiguration
    End Sub


    ''' <summary>
    ''' With IsRequired False, a member holding its default (False for Boolean, Nothing for String)
    ''' is not written. A profile with every flag off therefore serializes to very little and still
    ''' reads back with the same values.
    ''' </summary>
    <ProtoMember(1, IsRequired:=False)>
    Public Property ShowAgentTimeUsageStatistics As Boolean

    <ProtoMember(2, IsRequired:=False)>
    Public Property ShowPhoneCallStatistics As Boolean

    <ProtoMember(3, IsRequired:=False)>
    Public Property ShowEMailStatistics As Boolean

    <ProtoMember(4, IsRequired:=False)>
    Public Property ShowFaxStatistics As Boolean

    <ProtoMember(5, IsRequired:=False)>
    Public Property AllowShowQualificationOfACDCalls As Boolean

    <ProtoMember(6, IsRequired:=False)>
    Public Property AllowChangeQualificationForACDCalls As Boolean

    <ProtoMember(7, IsRequired:=False)>
    Public Property AllowActivateForACDCalls As Boolean

    <ProtoMember(8, IsRequired:=False)>
    Public Property AllowShowQualificationOfCampaigns As Boolean

    <ProtoMember(9, IsRequired:=False)>
    Public Property AllowChangeQualificationForCampaignCalls As Boolean

    <ProtoMember(10, IsRequired:=False)>
    Public Property AllowActivateForCampaignCalls As Boolean

    <ProtoMember(11, IsRequired:=False)>
    Public Property AllowShowQualificationOfACDFax As Boolean

    <ProtoMember(12, IsRequired:=False)>
    Public Property AllowChangeQualificationForACDFax As Boolean

    <ProtoMember(13, IsRequired:=False)>
    Public Property AllowActivateForACDFax As Boolean

    <ProtoMember(14, IsRequired:=False)>
    Public Property AllowShowQualificationOfACDEMail As Boolean

    <ProtoMember(15, IsRequired:=False)>
    Public Property AllowChangeQualificationForACDEMail As Boolean

    <ProtoMember(16, IsRequired:=False)>
    Public Property AllowActivateForACDEMail As Boolean

    <ProtoMember(17, IsRequired:=False)>
    Public Property ShowLanguages As Boolean

    <ProtoMember(18, IsRequired:=False)>
    Public Property AllowChangeLanguages As Boolean

    <ProtoMember(19, IsRequired:=False)>
    Public Property AllowActivateLanguages As Boolean

    <ProtoMember(20, IsRequired:=False)>
    Public Property ShowPresenceInformation As Boolean

    <ProtoMember(21, IsRequired:=False)>
    Public Property ShowQualifiedCalls As Boolean

    <ProtoMember(23, IsRequired:=False)>
    Public Property AllowWebBrowsing As Boolean

    <ProtoMember(24, IsRequired:=False)>
    Public Property IgnoreActivityConstraints As Boolean

    <ProtoMember(25, IsRequired:=False)>
    Public Property IgnoreWrapupConstraints As Boolean

    <ProtoMember(27, IsRequired:=False)>
    Public Property AllowChangeForceFeed As Boolean

    <ProtoMember(28, IsRequired:=False)>
    Public Property AllowQuickPick As Boolean

    <ProtoMember(29, IsRequired:=False)>
    Public Property AllowChangeTrayNotify As Boolean

    <ProtoMember(30, IsRequired:=False)>
    Public Property AllowChangeColorscheme As Boolean

    <ProtoMember(31, IsRequired:=False)>
    Public Property TrayNotifyOn As Boolean

    <ProtoMember(33, IsRequired:=False)>
    Public Property AllowInternalChat As Boolean

    <ProtoMember(34, IsRequired:=False)>
    Public Property ForceFeed As Boolean

    <ProtoMember(35, IsRequired:=False)>
    Public Property AllowHotKeyChange As Boolean

    <ProtoMember(44, IsRequired:=False)>
    Public Property ShowConversationAttachedData As Boolean

    ''' <summary>
    ''' Nothing when tag 45 is absent, because this class sets no starting theme; the same holds for
    ''' Culture, StartPage and the recording path and file name strings.
    ''' </summary>
    <ProtoMember(45, IsRequired:=False)>
    Public Property Theme As String

    ''' <summary>
    ''' Not initialized, so it is Nothing when tag 46 is absent. An empty list writes no entries, so
    ''' after a round trip it comes back as Nothing rather than empty; readers should allow for
    ''' Nothing.
    ''' </summary>
    <ProtoMember(46, IsRequired:=False)>
    Public Property URLFilters As List(Of String)

    <ProtoMember(47, IsRequired:=False)>
    Public Property Culture As String

    <ProtoMember(48, IsRequired:=False)>
    Public Property AllowCultureChange As Boolean

    <ProtoMember(49, IsRequired:=False)>
    Public Property StartPage As String

    <ProtoMember(51, IsRequired:=False)>
    Public Property AllowCreationOfQualifiedCalls As Boolean

    <ProtoMember(52, IsRequired:=False)>
    Public Property AllowCreationOfQualifiedFaxes As Boolean

    <ProtoMember(53, IsRequired:=False)>
    Public Property AllowCreationOfQualifiedEMails As Boolean

    <ProtoMember(54, IsRequired:=False)>
    Public Property AllowCreationOfPrivateCalls As Boolean

    <ProtoMember(55, IsRequired:=False)>
    Public Property AllowCreationOfPrivateFaxes As Boolean

    <ProtoMember(56, IsRequired:=False)>
    Public Property AllowCreationOfPrivateEMails As Boolean

    <ProtoMember(57, IsRequired:=False)>
    Public Property UsePBXRichPresenceOnWrapup As Boolean

    <ProtoMember(58, IsRequired:=False)>
    Public Property UsePBXRichPresenceOnActivity As Boolean

    <ProtoMember(59, IsRequired:=False)>
    Public Property ShowPrivateCalls As Boolean

    <ProtoMember(60, IsRequired:=False)>
    Public Property ShowPrivateEMails As Boolean

    <ProtoMember(61, IsRequired:=False)>
    Public Property ShowPrivateFaxes As Boolean

    <ProtoMember(63, IsRequired:=False)>
    Public Property ShowQualifiedEMails As Boolean

    <ProtoMember(64, IsRequired:=False)>
    Public Property ShowQualifiedFaxes As Boolean

    <ProtoMember(65, IsRequired:=False)>
    Public Property AllowQualifiedCallRecording As Boolean

    <ProtoMember(66, IsRequired:=False)>
    Public Property AllowPrivateCallRecording As Boolean

    <ProtoMember(67, IsRequired:=False)>
    Public Property PrivateCallRecordingPath As String

    <ProtoMember(68, IsRequired:=False)>
    Public Property ShowBroadcastConversations As Boolean

    ''' <summary>
    ''' Has no ProtoMember tag, so it is never serialized itself. It reads and writes
    ''' ShowBroadcastConversations, whose tag 68 carries the value. The Obsolete attribute makes
    ''' each use of this name raise a compiler warning.
    ''' </summary>
    <Obsolete()>
    Public Property ShowBroadcastContacts As Boolean
        Get
            Return Me.ShowBroadcastConversations
        End Get
        Set(value As Boolean)
            Me.ShowBroadcastConversations = value
        End Set
    End Property

    <ProtoMember(69, IsRequired:=False)>
    Public Property PrivateCallRecordingFileName As String

    <ProtoMember(70, IsRequired:=False)>
    Public Property UseForwardOnBusy As Boolean

    <ProtoMember(71, IsRequired:=False)>
    Public Property UseForwardOnNoAnswer As Boolean

    <ProtoMember(72, IsRequired:=False)>
    Public Property UseForwardDefault As Boolean

    <ProtoMember(73, IsRequired:=False)>
    Public Property UseDoNotDisturb As Boolean

    <ProtoMember(74, IsRequired:=False)>
    Public Property UseAway As Boolean

    ''' <summary>
    ''' The inline initializer gives an empty dictionary before deserialization fills it.
    ''' protobuf-net stores each entry as a key/value pair under tag 75, keyed by the Integer.
    ''' </summary>
    <ProtoMember(75, IsRequired:=False)>
    Public Property QualifiedContactMatrix As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)()

    <ProtoMember(76, IsRequired:=False)>
    Public Property BreakOnScreenSave As Boolean

    <ProtoMember(77, IsRequired:=False)>
    Public Property BreakOnSessionLock As Boolean

    <ProtoMember(78, IsRequired:=False)>
    Public Property WarnOnRichPresenceState As Boolean

    <ProtoMember(79, IsRequired:=False)>
    Public Property AllowQuickAgentTransfer As Boolean

    <ProtoMember(80, IsRequired:=False)>
    Public Property AllowQuickACDTransfer As Boolean

    <ProtoMember(81, IsRequired:=False)>
    Public Property AllowShowQualificationForACDChat As Boolean

    <ProtoMember(82, IsRequired:=False)>
    Public Property AllowChangeQualificationForACDChat As Boolean

    <ProtoMember(83, IsRequired:=False)>
    Public Property AllowActivateForACDChat As Boolean

    <ProtoMember(84, IsRequired:=False)>
    Public Property ShowWebChatStatistics As Boolean

    ''' <summary>
    ''' A public field rather than a property; protobuf-net serializes fields under their tag just
    ''' as it does properties. Because it is assignable, code can still replace the constructor's
    ''' instance, or set it to Nothing, afterwards.
    ''' </summary>
    <ProtoMember(85, IsRequired:=False)>
    Public HotKeys As VellaTo.HotKeys.HotKeyConfiguration

    <ProtoMember(86, IsRequired:=False)>
    Public ChannelAvailability As VellaTo.GeneralDefinitions.ChannelAvailabilityConfiguration


    ''' <summary>
    ''' Tag numbers in this class are not contiguous. A new member must take a number not already
    ''' used anywhere in the class, since two members sharing a tag in one contract is an error in
    ''' protobuf-net.
    ''' </summary>
    <ProtoMember(87, IsRequired:=False)>
    Public Property ShowPrivateChat As Boolean

    <ProtoMember(89, IsRequired:=False)>
    Public Property ShowQualifiedChat As Boolean

    <ProtoMember(90, IsRequired:=False)>
    Public Property ReleaseOnScreenSaved As Boolean

    <ProtoMember(91, IsRequired:=False)>
    Public Property ReleaseOnSessionLocked As Boolean

    ''' <summary>
    ''' The class does not tie this flag to MandatoryHighlightAndDialImmediately. Both are stored
    ''' independently under tags 110 and 111, so any combination of the two can be saved and loaded.
    ''' </summary>
    <ProtoMember(110, IsRequired:=False)>
    Public Property AllowChangeHighlightAndDialImmediately As Boolean

    <ProtoMember(111, IsRequired:=False)>
    Public Property MandatoryHighlightAndDialImmediately As Boolean

End Class
