' Outcome codes for applying an activation key; members take implicit values 0 to 9 in declared
' order.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum ApplyActivationKeyResult
    Undefined
    AddedSuccessfully
    KeyIsAlreadyInUse
    KeyWithInvalidHardware
    KeyInvalid
    SystemTimeInvalid
    KeyIsTooOld
    DatabaseAccessFailed
    VersionConflict
    DatabaseIsCorrupted
End Enum
