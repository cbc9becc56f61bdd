' Outcome codes for building an activation request; most failure members name an input that the
' request needs.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum GetActivationRequestResult
    Undefined
    Successfully
    CanNotBeEncrypted
    RequestingUserRequired
    NonEvalServerKeyRequired
    LicensingStateRequired
    DatabaseIsOffline
    CustomerRequired
    InvalidJsonString
    HardwareRequired
    SystemInformationRequired
End Enum
