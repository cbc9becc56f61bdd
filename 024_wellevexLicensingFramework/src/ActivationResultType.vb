' Outcome codes of an activation attempt: Undefined is 0, ActivateSuccessfully is 1, and every
' later member names a failure. With EnumPassthru, protobuf-net writes the raw integer, so member
' order fixes each wire value.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum ActivationResultType
    Undefined
    ActivateSuccessfully
    CustomerDoesNotExist
    HardwareIdentifiersChanged
    SystemTimeInvalid
    DatabaseCorrupted
    ServerKeyDoesNotMatchSystemIdentifier
    NoUsableServerKey
    SystemIdentifierInvalid
    KeyUsageModeNotReachable
    ActivationRequestInvalid
    HardwareIdentifiersInvalid
    DatabaseAccessFailed
    KeysLinkedToOtherSystem
    ActivationServiceCantBeReached
End Enum
