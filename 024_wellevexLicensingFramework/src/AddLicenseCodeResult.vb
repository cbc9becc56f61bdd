' Outcome codes for adding a license code, with Undefined as the zero default and two success
' variants.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum AddLicenseCodeResult
    Undefined
    AddedSuccessfully
    ReAddedSuccessfully
    KeyAlreadyAdded
    KeyInvalid
    DatabaseAccessFailed
    ServerKeyDoesNotExist
    KeyDisabled
    KeyWrongServerType
    IncompatibleManufacturerType
End Enum
