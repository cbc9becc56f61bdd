' Server roles, marked so protobuf-net passes the enum values straight through.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)>
Public Enum ServerType
    Undefined
    Master
    Standby
End Enum
