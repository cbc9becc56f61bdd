' Manufacturer type, serialized as the integers 0 and 1 in declared order.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum OEMManufacturerType
    wellevex
    Brirenix
End Enum
