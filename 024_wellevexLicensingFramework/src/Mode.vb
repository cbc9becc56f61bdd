' Licensing mode: KeyUsage, which is the zero default, or PayPerUse.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum Mode
    KeyUsage
    PayPerUse
End Enum
