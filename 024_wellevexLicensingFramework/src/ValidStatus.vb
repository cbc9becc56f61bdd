' Validity status, with Undefined as zero and GracePeriod between Valid and Invalid.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum ValidStatus
    Undefined
    Valid
    GracePeriod
    Invalid
End Enum
