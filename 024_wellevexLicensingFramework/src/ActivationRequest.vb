' Holds the data a system sends to ask for licence activation. It is serialised with protobuf-net
' through the numbered ProtoMember tags, and offers helpers that read it back. SystemTimeIsValid
' compares the licensing state's last update against the request date, while ToString and
' GetTraceString render summaries for tracing. Each method catches its own exceptions, records
' them on the per-instance Trace, and returns a fixed fallback value instead of throwing.
Imports System.Reflection
Imports System.Text
Imports Newtonsoft.Json
Imports ProtoBuf
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo
<ProtoBuf.ProtoContract()> _
Public Class ActivationRequest
    ''' <summary>
    ''' Not tagged with ProtoMember, so the tracer is created for each instance and is never part of
    ''' the serialised form; it is given the version of the executing assembly.
    ''' </summary>
    Private Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
    Public Shared ReadOnly CurrentActivationRequestVersion As Integer = 3
    ''' <summary>
    ''' Tag numbers, not property names, identify fields on the wire, so each number must stay with
    ''' its property for earlier serialised requests to read back correctly; tags 17 to 29 are
    ''' unassigned here.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> _
     Public Property RequestDate As Date
    <ProtoBuf.ProtoMember(2)> _
    Public Property ActivationReason As ActivationReason
    <ProtoBuf.ProtoMember(3)> _
    Public Property RequestedMode As Mode
    <ProtoBuf.ProtoMember(4)> _
    Public Property SystemVersion As Versioning.VersionNumber
    <ProtoBuf.ProtoMember(5)> _
    Public Property Customer As Customer
    <ProtoBuf.ProtoMember(6)> _
    Public Property LicensingState As LicensingState
    <ProtoBuf.ProtoMember(7)> _
    Public Property HardwareIdentifiers As HardwareIdentifiers
    <ProtoBuf.ProtoMember(8)> _
    Public Property SystemInformation As SystemInformation
    <ProtoBuf.ProtoMember(9)> _
    Public Property RequestingUser As UserInformation
    <ProtoBuf.ProtoMember(10)> _
    Public Property SystemIdentifier As SystemIdentifier
    ''' <summary>
    ''' Initialised to empty collections, so a new request formats in GetTraceString as an empty
    ''' list instead of failing on Nothing.
    ''' </summary>
    <ProtoBuf.ProtoMember(11)> _
    Public Property FeatureLicenseKeyStates As New List(Of LicenseKeyState)
    <ProtoBuf.ProtoMember(12)> _
    Public Property FeatureSusKeyStates As New List(Of KeyState)
    <ProtoBuf.ProtoMember(13)> _
    Public Property PackageLicenseKeyStates As New List(Of LicenseKeyState)
    <ProtoBuf.ProtoMember(14)> _
    Public Property PackageSusKeyStates As New List(Of KeyState)
    ''' <summary>
    ''' A set, so adding the same key number twice keeps only one entry.
    ''' </summary>
    <ProtoBuf.ProtoMember(15)> _
    Public Property DeletedKeys As New HashSet(Of Integer)
    <ProtoBuf.ProtoMember(16)> _
    Public Property RequestedPayPerUseServerType As ServerType
    <ProtoBuf.ProtoMember(30)> _
    Public Property CurrentActivationKey As ActivationKey
    <ProtoBuf.ProtoMember(31)> _
    Public Property ReleaseDate As Date
    ''' <summary>
    ''' True only when LicensingState.LastUpdate lies strictly before one day past RequestDate: an
    ''' update 23 hours after the request passes, and one exactly 24 or 25 hours after fails. A
    ''' missing LicensingState throws, which is traced and yields False.
    ''' </summary>
    Public Function SystemTimeIsValid() As Boolean
        Try
            Return LicensingState.LastUpdate < RequestDate.AddDays(1)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Public Overrides Function ToString() As String
        Try
            Return String.Format("ActivationRequest ({0})", RequestedMode)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return "ActivationRequests"
    End Function
    Public Function GetTraceString() As String
        Try
            Dim traceStringBuilder As New StringBuilder()
            With traceStringBuilder
                .AppendLine("Activation Request:")
                .AppendLine(String.Format("- Request date: {0}", RequestDate))
                .AppendLine(String.Format("- Activation reason: {0}", ActivationReason))
                .AppendLine(String.Format("- Requested mode: {0}", RequestedMode))
                .AppendLine(String.Format("- System version: {0}", SystemVersion))
                .AppendLine(String.Format("- {0}", Customer))
                .AppendLine(String.Format("- Requesting user: {0}", RequestingUser))
                .AppendLine(String.Format("- System identifier: {0}", SystemIdentifier))
                .AppendLine(String.Format("- Feature licenses: {0}", String.Join(",", (From entry As LicenseKeyState In FeatureLicenseKeyStates Select entry.SerialNumber))))
                .AppendLine(String.Format("- Feature SUSs: {0}", String.Join(",", (From entry As KeyState In FeatureSusKeyStates Select entry.SerialNumber))))
                .AppendLine(String.Format("- Package licenses: {0}", String.Join(",", (From entry As LicenseKeyState In PackageLicenseKeyStates Select entry.SerialNumber))))
                .AppendLine(String.Format("- Package SUSs: {0}", String.Join(",", (From entry As KeyState In PackageSusKeyStates Select entry.SerialNumber))))
                .AppendLine(String.Format("- Deleted keys: {0}", CreateCommaSeparatedString(DeletedKeys)))
                ' Reads SerialNumber directly, so a request without CurrentActivationKey throws
                ' here and the whole method returns the placeholder below.
                .AppendLine(String.Format("- Current activation key: {0}", CurrentActivationKey.SerialNumber))
                .AppendLine(String.Format("- Release date: {0}", ReleaseDate))
                Return .ToString()
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return "ActivationRequestTraceString"
    End Function
End Class
