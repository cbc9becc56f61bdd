''' <summary>
''' Server type of the licensing: the key's server half-byte (Default, Server, Workstation), the
''' activation's installation kind (Production, Development; License, Hub for packages) and the
''' requester (Admin; CCSERVER is the server installation under its other name). Values stay below 16, the key's
''' half-byte.
''' </summary>
Public Enum ServerType As Byte
    [Default] = 0
    Server = 1
    Workstation = 2
    Production = 3
    Development = 4
    License = 5
    Hub = 6
    Admin = 7
    CCSERVER = Server
    Unknown = 15
    Standby = 8
End Enum
