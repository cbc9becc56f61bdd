' Collects host, drive, OS, administrator, Mcc service and database, traceroute, environment and
' verb details into one protobuf-net contract. Each value lives in a Friend field tagged with a
' ProtoMember number, and each public property only returns its field. Collections are exposed as
' IEnumerable, and the drive names as the array itself. No code here fills the fields, so they
' stay empty collections or default values until code with Friend access, or deserialization, sets
' them.
Imports System.Net.NetworkInformation
Imports ProtoBuf

''' <summary>
''' Wraps user specific system information into a single serializable object.
''' </summary>
<ProtoContract>
Public Class SystemInformation

    ''' <summary>
    ''' Tag numbers set the wire format and are not consecutive, so keep existing numbers when
    ''' adding members. Fields are Friend so only this assembly and the server's
    ''' SystemInformationReader (InternalsVisibleTo) fill them; the public surface is read-only.
    ''' </summary>
    <ProtoMember(1)>
    Friend _adapters As New Dictionary(Of String, NetworkInterfaceProperties)

    <ProtoMember(2)>
    Friend _hostname As String

    <ProtoMember(3)>
    Friend _dnsHostname As String

    ''' <summary>
    ''' This field has no initializer, so DriveNames returns Nothing until it is assigned; ToString
    ''' guards against that.
    ''' </summary>
    <ProtoMember(4)>
    Friend _driveNames As String()

    <ProtoMember(5)>
    Friend _is64BitOS As Boolean

    <ProtoMember(6)>
    Friend _osVersion As String

    ''' <summary>
    ''' Adding a duplicate key with Add throws ArgumentException, while assigning through the
    ''' indexer overwrites the existing value.
    ''' </summary>
    <ProtoMember(7)>
    Friend _currentAdmins As New Dictionary(Of String, String)

    <ProtoMember(11)>
    Friend _mccServiceAccountName As String

    <ProtoMember(12)>
    Friend _mccDatabaseConnectionString As String

    <ProtoMember(13)>
    Friend _mccDatabaseServerIPAddresses As New List(Of String)

    ''' <summary>
    ''' Hops are kept in the order they were added, and the list serializes in that order.
    ''' </summary>
    <ProtoMember(14)>
    Friend _traceRouteHops As New List(Of TraceRTArgs)

    <ProtoMember(15)>
    Friend _environmentVariables As New Dictionary(Of String, String)

    <ProtoMember(16)>
    Friend _verbs As New List(Of String)

    ''' <summary>
    ''' Returns the dictionary itself, typed as a sequence of pairs, so callers cannot add entries
    ''' without casting. Enumeration order is not guaranteed to match insertion order.
    ''' </summary>
    Public ReadOnly Property Adapters As IEnumerable(Of KeyValuePair(Of String, NetworkInterfaceProperties))
        Get
            Return Me._adapters
        End Get
    End Property

    Public ReadOnly Property Hostname As String
        Get
            Return _hostname
        End Get
    End Property

    Public ReadOnly Property DnsHostname As String
        Get
            Return _dnsHostname
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored array itself, so if a caller changes an element, this object sees the
    ''' change.
    ''' </summary>
    Public ReadOnly Property DriveNames As String()
        Get
            Return _driveNames
        End Get
    End Property

    Public ReadOnly Property Is64BitOS As Boolean
        Get
            Return _is64BitOS
        End Get
    End Property

    Public ReadOnly Property OSVersion As String
        Get
            Return _osVersion
        End Get
    End Property

    Public ReadOnly Property CurrentAdmins As IEnumerable(Of KeyValuePair(Of String, String))
        Get
            Return _currentAdmins
        End Get
    End Property


    Public ReadOnly Property MccServiceAccountName As String
        Get
            Return _mccServiceAccountName
        End Get
    End Property

    Public ReadOnly Property MccDatabaseConnectionString As String
        Get
            Return _mccDatabaseConnectionString
        End Get
    End Property

    Public ReadOnly Property MccDatabaseServerIPAddresses As IEnumerable(Of String)
        Get
            Return _mccDatabaseServerIPAddresses
        End Get
    End Property
    Public ReadOnly Property TraceRouteHops As IEnumerable(Of TraceRTArgs)
        Get
            Return _traceRouteHops
        End Get
    End Property

    Public ReadOnly Property EnvironmentVariables As IEnumerable(Of KeyValuePair(Of String, String))
        Get
            Return Me._environmentVariables
        End Get
    End Property

    Public ReadOnly Property Verbs As IEnumerable(Of String)
        Get
            Return Me._verbs
        End Get
    End Property


    ''' <summary>
    ''' Example: hostname "PC1", drives "C:\" and "D:\", a 64-bit OS and version "10.0" give
    ''' "SystemInformation with PC1, C:\, D:\, True, 10.0". A Nothing drive array gives an empty
    ''' drive part, and any exception falls back to the bare type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try
            Return $"SystemInformation with {Hostname}, {String.Join(", ", If(DriveNames, New String() {}))}, {Is64BitOS}, {OSVersion}"
        Catch ex As Exception

        End Try
        Return "SystemInformation"
    End Function
End Class
