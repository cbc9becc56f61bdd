' Outcome codes for removing encrypted usage tracking entries from a start date.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum RemoveEncryptedUsageTrackingEntriesResult
    Undefined
    RemovedSuccessfully
    NothingToBeRemoved
    DatabaseAccessFailed
End Enum
