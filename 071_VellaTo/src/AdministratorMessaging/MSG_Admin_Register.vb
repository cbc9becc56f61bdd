' Protobuf contract for administrator registration. It combines AdminName, Passwort and
' AdminDomain with result fields: RegisterOK as a TriState, LoginReason and LicensingOK. It also
' carries the server time, the administrator data, the logged-in host and a version number.
Imports wellevex.Versioning
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_Register
    Inherits wellevex.Messaging.MessageBase


    <ProtoBuf.ProtoMember(1)> Public Property AdminName As String
    <ProtoBuf.ProtoMember(2)> Public Property Passwort As String
    <ProtoBuf.ProtoMember(3)> Public Property ServerTime As Date
    <ProtoBuf.ProtoMember(4)> Public Property RegisterOK As TriState
    <ProtoBuf.ProtoMember(5)> Public Property AdminData As Struct_Administrator
    <ProtoBuf.ProtoMember(6)> Public Property LoginReason As LoginResult
    ''' <summary>
    ''' Tags are protobuf wire numbers and need not be consecutive; keep each one fixed, because
    ''' renumbering breaks exchange with peers that use the current numbering.
    ''' </summary>
    <ProtoBuf.ProtoMember(8)> Public Property LicensingOK As Boolean
    <ProtoBuf.ProtoMember(9)> Public Property LoggedinHost As String
    <ProtoBuf.ProtoMember(10)> Public Property Version As VersionNumber
    <ProtoBuf.ProtoMember(11)> Public Property AdminDomain As String


End Class
End Namespace
