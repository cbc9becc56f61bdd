' How validity is bounded: unlimited, a number of days, or a date.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum ValidType
    Unlimited
    LimitedDays
    ValidTillDate
End Enum
