' Package tiers, with Agent values 0 to 4 and Wallboard values 5 to 8, serialized as raw integers.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum PackageType
    Agent_Entry
    Agent_Basic
    Agent_Professional
    Agent_Premium
    Agent_PremiumPlus
    Wallboard_Entry
    Wallboard_Basic
    Wallboard_Professional
    Wallboard_Premium
End Enum
