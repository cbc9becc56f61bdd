' Collects machine identifiers and compares two snapshots by counting the values they share. It
' reads processor IDs, disk serials (or signatures), the MACs of Ethernet-type adapters and the
' system product UUID through WMI and NetworkInformation. Each HardwareIdentifier subclass owns a
' string list that its Refresh clears and refills. HardwareIdentifiers holds one of each,
' refreshes all four in ReadIdentifiers, sums their overlaps in NumberOfEqualIdentifiers and
' applies a threshold in Equals. Most query failures are swallowed, so an unreadable source yields
' fewer identifiers instead of an exception.
Imports System.Management
Imports System.Net.NetworkInformation
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports ProtoBuf

''' <summary>
''' The ProtoInclude tags record which concrete subclass was written, so deserialization rebuilds
''' the right type. Changing a tag breaks data that was already stored.
''' </summary>
<ProtoContract>
<ProtoInclude(101, GetType(CPUIDs))>
<ProtoInclude(102, GetType(HDSerials))>
<ProtoInclude(103, GetType(MacAddresses))>
<ProtoInclude(104, GetType(MainboardSerial))>
Public MustInherit Class HardwareIdentifier
    <ProtoMember(1)>
    Public Identifiers As List(Of String)

    Protected Sub New()
        Identifiers = New List(Of String)()
    End Sub

    ''' <summary>
    ''' Joins the entries with single spaces, so ["A","B"] becomes "A B".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result = String.Empty
        For Each item In Identifiers
            If String.IsNullOrEmpty(result) Then
                result = item
            Else
                result &= Space(1) & item
            End If
        Next
        Return result
    End Function

    Public Function Count() As Integer
        Return Identifiers.Count
    End Function

    ''' <summary>
    ''' Reads one WMI property from every instance of the class and stores its ToString value. Null
    ''' values are skipped. An error on one instance skips only that instance, while an error on the
    ''' class itself, such as an unknown class name, leaves the list as it was.
    ''' </summary>
    Protected Sub AddIdentifiers(managementClassName As String, itemName As String)
        Try
            Using mc As New ManagementClass(managementClassName)
                Using moc As ManagementObjectCollection = mc.GetInstances
                For Each mo As ManagementObject In moc
                    Try
                        Using mo
                        Dim id = mo.Item(itemName)
                        If id IsNot Nothing Then
                            TryAddIdentifier(id.ToString)
                        End If
                        End Using
                    Catch exc As Exception
                    End Try
                Next
                End Using
            End Using
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Duplicates are dropped using List.Contains, which compares strings by exact equality, so
    ''' values that differ only in case are both kept.
    ''' </summary>
    Protected Sub TryAddIdentifier(identifier As String)
        If Not Identifiers.Contains(identifier) Then
            Identifiers.Add(identifier)
        End If
    End Sub

    ''' <summary>
    ''' Counts the other list's entries that also appear in this one. For example, {A,B,C} against
    ''' {B,C,D} gives 2. A repeated value in the other list is counted each time it appears.
    ''' </summary>
    Public Function NumberOfEqualIdentifiers(otherHardwareIdentifier As HardwareIdentifier) As Integer
        Dim count = 0
        For Each identifier In otherHardwareIdentifier.Identifiers
            If Identifiers.Contains(identifier) Then
                count += 1
            End If
        Next
        Return count
    End Function
End Class

<ProtoContract>
Public Class CPUIDs
    Inherits HardwareIdentifier

    Public Overridable Sub Refresh()
        ' Clearing first means that repeated refreshes do not keep values from earlier reads.
        Identifiers.Clear()
        Me.AddIdentifiers("Win32_Processor", "ProcessorID")
    End Sub

    Public Overrides Function ToString() As String
        Return $"CPUIDs {MyBase.ToString()}"
    End Function
End Class

<ProtoContract>
Public Class MainboardSerial
    Inherits HardwareIdentifier

    Public Overridable Sub Refresh()
        Identifiers.Clear()
        Me.AddIdentifiers("Win32_ComputerSystemProduct", "UUID")
    End Sub

    Public Overrides Function ToString() As String
        Return $"MainboardSerial {MyBase.ToString()}"
    End Function
End Class

<ProtoContract>
Public Class HDSerials
    Inherits HardwareIdentifier

    Public Overridable Sub Refresh()
        Identifiers.Clear()
        Me.AddIdentifiers("Win32_DiskDrive", "SerialNumber")
        ' Disk signatures are read only when no drive reported a serial number.
        If Me.Count = 0 Then
            AddIdentifiers("Win32_DiskDrive", "Signature")
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return $"HDs {MyBase.ToString()}"
    End Function
End Class

<ProtoContract>
Public Class MacAddresses
    Inherits HardwareIdentifier

    Public Overridable Sub Refresh()
        Identifiers.Clear()
        Try
            Dim networkCards() = NetworkInterface.GetAllNetworkInterfaces
            For Each networkCard In networkCards
                Try
                    ' Only wired Ethernet kinds are kept, and wireless, loopback and tunnel
                    ' adapters are skipped. PhysicalAddress.ToString yields uppercase hex with no
                    ' separators.
                    If networkCard.NetworkInterfaceType = NetworkInterfaceType.Ethernet _
                        OrElse networkCard.NetworkInterfaceType = NetworkInterfaceType.Ethernet3Megabit _
                        OrElse networkCard.NetworkInterfaceType = NetworkInterfaceType.FastEthernetFx _
                        OrElse networkCard.NetworkInterfaceType = NetworkInterfaceType.FastEthernetT _
                        OrElse networkCard.NetworkInterfaceType = NetworkInterfaceType.GigabitEthernet Then
                        TryAddIdentifier(networkCard.GetPhysicalAddress.ToString)
                    End If
                Catch exp As Exception
                End Try
            Next
        Catch exp As Exception
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return $"MacAddresses {MyBase.ToString()}"
    End Function
End Class

<ProtoContract>
Public Class HardwareIdentifiers
    ''' <summary>
    ''' This one shared Trace instance is used by every HardwareIdentifiers object.
    ''' </summary>
    Public Shared Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch,
                                     AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

    <ProtoMember(1)>
    Public CPUIDs As New CPUIDs
    <ProtoMember(2)>
    Public HDSerials As New HDSerials
    <ProtoMember(3)>
    Public MacAddresses As New MacAddresses
    <ProtoMember(4)>
    Public MainboardSerial As New MainboardSerial

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Refreshes the four categories in a fixed order and logs the elapsed time in milliseconds.
    ''' Any exception that escapes a Refresh is logged and stops the remaining refreshes.
    ''' </summary>
    Friend Overridable Sub ReadIdentifiers()
        Try
            Dim start = ServerTime.Now
            CPUIDs.Refresh()
            HDSerials.Refresh()
            MacAddresses.Refresh()
            MainboardSerial.Refresh()

            Dim duration = ServerTime.Now - start
            Trace.Info("HardwareIdentifiers refresh time: ", CLng(duration.TotalMilliseconds), " ms")
        Catch e As Exception
            Trace.[Error](e)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Try
            Return $"HardwareIdentifiers with {CPUIDs}, {HDSerials}, {MacAddresses}, {MainboardSerial}"
        Catch e As Exception
            Trace.[Error](e)
        End Try
        Return "HardwareIdentifiers"
    End Function

    ''' <summary>
    ''' Adds up the overlaps of the four categories. For example, 1 shared MAC, 1 CPU ID, 0 disks
    ''' and 1 UUID give 3. A Nothing argument or an exception gives 0.
    ''' </summary>
    Public Function NumberOfEqualIdentifiers(otherHardwareIdentifiers As HardwareIdentifiers) As Integer
        Dim result = 0
        Try
            If otherHardwareIdentifiers IsNot Nothing Then
                result = MacAddresses.NumberOfEqualIdentifiers(otherHardwareIdentifiers.MacAddresses) +
                    CPUIDs.NumberOfEqualIdentifiers(otherHardwareIdentifiers.CPUIDs) +
                        HDSerials.NumberOfEqualIdentifiers(otherHardwareIdentifiers.HDSerials) +
                            MainboardSerial.NumberOfEqualIdentifiers(otherHardwareIdentifiers.MainboardSerial)
            End If
        Catch e As Exception

            Trace.[Error](e)
        End Try
        Return result
    End Function

    Public Function Equals(otherHardwareIdentifiers As HardwareIdentifiers, minNumberEqual As Integer) As Boolean
        Dim equalCount = NumberOfEqualIdentifiers(otherHardwareIdentifiers)
        ' A negative threshold is clamped to 0, so any threshold of 0 or less returns True even
        ' against Nothing. For example, a threshold of 2 with 3 matches returns True.
        Return equalCount >= Math.Max(0, minNumberEqual)
    End Function

    Public Function Count() As Integer
        Try
            ' This is the total number of identifiers across all four categories. It returns 0 if
            ' counting fails.
            Return MacAddresses.Count + CPUIDs.Count + HDSerials.Count + MainboardSerial.Count
        Catch e As Exception
            Trace.[Error](e)
        End Try
        Return 0
    End Function

End Class
