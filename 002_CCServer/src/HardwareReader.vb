' Supplies hardware identifiers to the licensing framework: Read creates a HardwareIdentifiers
' object, has it collect its own values through ReadIdentifiers, and returns it, and derived
' classes may override Read.
Imports System.Net.NetworkInformation
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports VellaTo
Imports OSVersionLib

Public Class HardwareReader
    Implements wellevex.LicensingFramework.IHardwareReader

    Public Overridable Function Read() As HardwareIdentifiers Implements wellevex.LicensingFramework.IHardwareReader.Read

        Dim ID As New HardwareIdentifiers
        ID.ReadIdentifiers()
        Return ID

    End Function
End Class
