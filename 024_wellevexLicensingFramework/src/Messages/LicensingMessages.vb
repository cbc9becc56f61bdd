Imports ProtoBuf
Imports wellevex.Messaging

Namespace Messages

    ''' <summary>
    ''' Request (empty) and answer: the server's licensing and its version.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_Licensing
        Inherits MessageBase
        <ProtoMember(1)> Public Property Licensing As Licensing
        <ProtoMember(2)> Public Property Version As wellevex.Versioning.VersionNumber
    End Class

    ''' <summary>
    ''' A licence code to add; the server echoes it with Result set.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_AddLicense
        Inherits MessageBase
        <ProtoMember(1)> Public Property LicenseCode As String
        <ProtoMember(2)> Public Property Result As AddLicenseCodeResult
    End Class

    ''' <summary>
    ''' Deletes the key with this serial number.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_DeleteLicense
        Inherits MessageBase
        <ProtoMember(1)> Public Property Serial As Integer
    End Class

    ''' <summary>
    ''' Asks the server to build an activation request; answered by MSG_ActivationRequest.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_GetActivationRequest
        Inherits MessageBase
        <ProtoMember(1)> Public Property Customer As Customer
        <ProtoMember(2)> Public Property Reason As ActivationReason
        <ProtoMember(3)> Public Property RequestingUser As UserInformation
        <ProtoMember(4)> Public Property Mode As Mode
        <ProtoMember(5)> Public Property ServerType As ServerType
    End Class

    ''' <summary>
    ''' The activation request as JSON text and how building it went.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_ActivationRequest
        Inherits MessageBase
        <ProtoMember(1)> Public Property ActivationRequest As String
        <ProtoMember(2)> Public Property ActivationRequestResult As GetActivationRequestResult
    End Class

    ''' <summary>
    ''' An activation key (JSON text) to apply; the server echoes it with Result set.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_ApplyActivationKey
        Inherits MessageBase
        <ProtoMember(1)> Public Property ActivationKeyAsJsonString As String
        <ProtoMember(2)> Public Property Result As ApplyActivationKeyResult
    End Class

    ''' <summary>
    ''' Pay-per-use licence limits, in both directions.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_LicenseLimits
        Inherits MessageBase
        <ProtoMember(1)> Public Property Limits As LicenseQuantities
    End Class

    ''' <summary>
    ''' From the dispatcher: the licences the standby lacks against its master, per feature.
    ''' </summary>
    <ProtoContract>
    Public Class MSG_Dispatcher_StandbyLicensingState
        Inherits MessageBase
        <ProtoMember(1)> Public Property ServerType As wellevex.ServerType
        <ProtoMember(2)> Public Property Missing_Licenses As Dictionary(Of Feature, Integer)
    End Class

End Namespace
