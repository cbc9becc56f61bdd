' Outcome codes for deleting a license code by serial number, Undefined being zero.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum DeleteLicenseCodeResult
    Undefined
    DeletedSuccessfully
    DatabaseAccessFailed
    KeyDoesNotExist
End Enum
