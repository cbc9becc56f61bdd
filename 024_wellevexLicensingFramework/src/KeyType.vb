' Four key kinds: license or SUS, each per feature or per package.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum KeyType
    FeatureLicense
    PackageLicense
    FeatureSUS
    PackageSUS
End Enum
