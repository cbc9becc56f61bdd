' Kinds of feature users, serialized as the integers 0 to 3.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum UserType
    Agent
    Admin
    Wallboard
    Server
End Enum
