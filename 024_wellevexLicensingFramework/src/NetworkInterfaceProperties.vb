' Copies a System.Net.NetworkInformation.NetworkInterface's IP configuration into plain strings,
' string lists and flags that protobuf-net can serialize. The public constructor calls
' GetIPProperties once and fills each member in its own Try block. If the platform cannot supply
' one property, that member keeps its default (an empty list, Nothing or False) and the other
' members are still filled. The parameterless Friend constructor leaves every list empty and every
' other member unset.
Imports System.Net.NetworkInformation
Imports ProtoBuf

''' <summary>
''' Networkinterface properties for vb6 authentication messages. Substitute for <see cref="System.Net.NetworkInformation.NetworkInterface"/>
''' which is not available in vb6.
''' </summary>
<ProtoContract>
Public Class NetworkInterfaceProperties
    ''' <summary>
    ''' Tag numbers 1 to 11 fix the wire layout, so keep them when renaming or adding properties.
    ''' List properties start as empty lists so the constructor can append without null checks.
    ''' </summary>
    <ProtoMember(1)>
    Public Property AnyCastAdresses As New List(Of String)
    <ProtoMember(2)>
    Public Property DhcpServerAddresses As New List(Of String)
    <ProtoMember(3)>
    Public Property DNSAddresses As New List(Of String)
    <ProtoMember(4)>
    Public Property DnsSuffix As String
    <ProtoMember(5)>
    Public Property GatewayAddresses As New List(Of String)
    <ProtoMember(6)>
    Public Property IsDnsEnabled As Boolean
    <ProtoMember(7)>
    Public Property IsDynamicDnsEnabled As Boolean
    <ProtoMember(8)>
    Public Property MulticastAddresses As New List(Of String)
    <ProtoMember(9)>
    Public Property UnicastAddresses As New List(Of String)
    <ProtoMember(10)>
    Public Property WinsServersAddresses As New List(Of String)

    <ProtoMember(11)>
    Public Property InterfaceType As String
    Friend Sub New()

    End Sub
    Public Sub New(networkInterface As NetworkInterface)


        'Retrieve information form a networkinterface object
        Dim ipInterfaceProperties As IPInterfaceProperties = networkInterface.GetIPProperties

        ' Stored as the enum member's name text, for example "Ethernet", rather than its numeric
        ' value.
        Me.InterfaceType = networkInterface.NetworkInterfaceType.ToString

        ' If a loop fails partway, the addresses it already added stay in that list.
        Try
            For Each ipAddress In ipInterfaceProperties.AnycastAddresses
                Me.AnyCastAdresses.Add(ipAddress.ToString())
            Next
        Catch ex As Exception

        End Try
        Try
            For Each ipAddress In ipInterfaceProperties.DhcpServerAddresses
                Me.DhcpServerAddresses.Add(ipAddress.ToString())
            Next
        Catch ex As Exception

        End Try
        Try
            For Each ipAddress In ipInterfaceProperties.DnsAddresses
                Me.DNSAddresses.Add(ipAddress.ToString())
            Next
        Catch ex As Exception

        End Try

        Try
            Me.DnsSuffix = ipInterfaceProperties.DnsSuffix
        Catch ex As Exception

        End Try

        Try
            For Each address In ipInterfaceProperties.GatewayAddresses
                Me.GatewayAddresses.Add(address.Address.ToString())
            Next
        Catch ex As Exception

        End Try
        Try
            Me.IsDnsEnabled = ipInterfaceProperties.IsDnsEnabled
        Catch ex As Exception

        End Try
        Try
            Me.IsDynamicDnsEnabled = ipInterfaceProperties.IsDynamicDnsEnabled
        Catch ex As Exception

        End Try

        Try
            For Each address In ipInterfaceProperties.MulticastAddresses
                Me.MulticastAddresses.Add(address.Address.ToString())
            Next
        Catch ex As Exception

        End Try

        Try
            For Each address In ipInterfaceProperties.UnicastAddresses
                Me.UnicastAddresses.Add(address.Address.ToString())
            Next
        Catch ex As Exception

        End Try
        Try
            For Each address In ipInterfaceProperties.WinsServersAddresses
                Me.WinsServersAddresses.Add(address.ToString())
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
