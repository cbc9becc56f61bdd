' Holds the server configuration shared by the SNMP reply builders.
Option Explicit On
Option Strict On

Imports VellaTo.GeneralDefinitions

Public Module SNMPGeneral

    Public ServerData As Struct_ServerConfiguration

End Module
