' Reasons an activation can be triggered, serialized by protobuf-net as their position integers.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum ActivationReason
    LicenseKeyAdded
    Upgrade
    HardwareChanged
    SystemTimeChanged
    LicensingCorrupt
    Other
End Enum
