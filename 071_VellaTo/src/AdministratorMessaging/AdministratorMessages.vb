' Declares the protobuf-net message classes sent for administrator work: unregistering,
' configuration, saving, deleting and listing administrators, administrator profiles and their
' skill-profile relations, the licensing proxy address, and tests of SMTP and POP mail settings.
' Every class inherits MessageBase and only carries data, with no logic of its own. The
' ProtoMember numbers are the wire tags, so renumbering one would make messages serialized with
' the old layout load into the wrong member. The mail checks come in request and result pairs that
' share RequestID and Configuration at tags 1 and 2.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.EMail
Imports ProtoBuf
Imports VellaTo.GeneralEnums
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports wellevex.Messaging
Imports wellevex.EMail
Imports wellevex

Namespace AdministratorMessaging
#Region "Configuration"
    ''' <summary>
    ''' Names the administrator being unregistered both by Integer ID and by name string, with the
    ''' reason as an UnregisterReason value.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Admin_Unregister
        Inherits MessageBase
        <ProtoMember(1)> Public ID As Integer
        <ProtoMember(2)> Public Reason As UnregisterReason
        <ProtoMember(3)> Public Administrator As String
    End Class
    <ProtoContract()> Public Class MSG_Admin_Configuration
        Inherits MessageBase
        <ProtoMember(1)> Public Configuration As Struct_Administrator
    End Class
#End Region
#Region "Administrator configuration"
    <ProtoContract()> Public Class MSG_Delete_Admin
        Inherits MessageBase
        <ProtoMember(1)> Public AdminToDelete As Struct_Administrator
    End Class
    <ProtoContract()> Public Class MSG_Save_Admin
        Inherits MessageBase
        <ProtoMember(1)> Public AdminToSave As Struct_Administrator
    End Class
    ''' <summary>
    ''' Contains all administrators
    ''' </summary>
    <ProtoContract()> Public Class MSG_Admins
        Inherits MessageBase
        ''' <summary>
        ''' Holds administrators in one Integer-keyed map, so a single message carries the whole set
        ''' the summary describes rather than one administrator at a time.
        ''' </summary>
        <ProtoMember(1)> Public Admins As Dictionary(Of Integer, Struct_Administrator)
    End Class

#End Region

#Region "Administratorprofile configuration"
    ''' <summary>
    ''' Has the same layout as MSG_SkillProfileRelations below: a string at tag 1 and an
    ''' Integer-keyed relation map at tag 2. This class uses properties and that one uses fields,
    ''' but protobuf-net encodes both alike, so the two produce identical bytes.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Administrator_SkillProfileRelations
        Inherits MessageBase
        <ProtoMember(1)> Public Property AdminName As String
        <ProtoMember(2)> Public Property SkillProfileRelations As Dictionary(Of Integer, Struct_AdministratorProfileRelation)
    End Class
    <ProtoContract()> Public Class MSG_AdministratorProfileRelations2
        Inherits MessageBase
        <ProtoMember(1)> Public Admin As Struct_Administrator
        ''' <summary>
        ''' A List rather than a dictionary, so relations keep the order they were sent in and are
        ''' not forced to unique keys.
        ''' </summary>
        <ProtoMember(2)> Public ProfileRelations As List(Of Struct_AdministratorProfileRelation)
    End Class
    <ProtoContract()> Public Class MSG_SkillProfileRelations
        Inherits MessageBase
        <ProtoMember(1)> Public AdminName As String
        <ProtoMember(2)> Public SkillProfileRelations As Dictionary(Of Integer, Struct_AdministratorProfileRelation)
    End Class
    ''' <summary>
    ''' Sending all Profiles to server
    ''' </summary>
    <ProtoContract()> Public Class MSG_All_AdministratorProfiles
        Inherits MessageBase
        <ProtoMember(1)> Public Profiles As Dictionary(Of Integer, Struct_AdministratorProfile)
    End Class
    <ProtoContract()> Public Class MSG_Save_Profile
        Inherits MessageBase
        <ProtoMember(1)> Public Profile As Struct_AdministratorProfile
    End Class
    <ProtoContract()> Public Class MSG_Delete_Profile
        Inherits MessageBase
        <ProtoMember(1)> Public Profile As Struct_AdministratorProfile
    End Class
#End Region

#Region "RTC"
    <ProtoContract()> Public Class MSG_LicensingProxy
        Inherits MessageBase
        <ProtoMember(1)> Public LicensingProxyName As String
        ''' <summary>
        ''' Plain Integer with no range check in this class; any value the sender sets is passed on.
        ''' </summary>
        <ProtoMember(2)> Public LicensingProxyPort As Integer
    End Class
#End Region
#Region "Configuration Check"
    ''' <summary>
    ''' MSG_Check_SMTP_Result carries RequestID at the same tag, which lets a result be matched to
    ''' the request that asked for it.
    ''' </summary>
    <ProtoContract()> Public Class MSG_Check_SMTP_Settings
        Inherits MessageBase
        <ProtoMember(1)> Public RequestID As String
        <ProtoMember(2)> Public Configuration As SMTPServerSettings
        <ProtoMember(3)> Public Subject As String
        <ProtoMember(4)> Public Body As String
        ''' <summary>
        ''' Brackets are needed because To is a Visual Basic keyword; the member is still named To.
        ''' </summary>
        <ProtoMember(5)> Public [To] As String
        <ProtoMember(6)> Public From As String
        <ProtoMember(7)> Public FromDisplayName As String
    End Class
    <ProtoContract()> Public Class MSG_Check_POP_Settings
        Inherits MessageBase
        <ProtoMember(1)> Public RequestID As String
        ''' <summary>
        ''' Carries only the settings to test, with no message fields, unlike the SMTP request
        ''' above.
        ''' </summary>
        <ProtoMember(2)> Public Configuration As MailServerSettings
    End Class

    <ProtoContract()> Public Class MSG_Check_SMTP_Result
        Inherits MessageBase
        <ProtoMember(1)> Public RequestID As String
        <ProtoMember(2)> Public Configuration As SMTPServerSettings
        ''' <summary>
        ''' Result is the pass or fail flag and ResultText holds the accompanying text;
        ''' Configuration repeats the tested settings.
        ''' </summary>
        <ProtoMember(3)> Public Result As Boolean
        <ProtoMember(4)> Public ResultText As String
    End Class

    <ProtoContract()> Public Class MSG_Check_POP_Result
        Inherits MessageBase
        <ProtoMember(1)> Public RequestID As String
        <ProtoMember(2)> Public Configuration As MailServerSettings
        <ProtoMember(3)> Public Result As Boolean
        <ProtoMember(4)> Public ResultText As String
    End Class
#End Region
End Namespace
