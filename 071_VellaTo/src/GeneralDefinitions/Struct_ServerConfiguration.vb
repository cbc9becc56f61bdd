Option Strict On

Imports System.Net.Mail
Imports System.Net
Imports System.Text.RegularExpressions
Imports wellevex.Tracing
Imports VellaTo.GeneralEnums
Imports System.Reflection
Imports System.Net.Sockets
Imports System.Collections.Concurrent
Imports ProtoBuf
Imports wellevex.CoreLib
Imports wellevex
Imports wellevex.Data
Imports wellevex.Versioning

Namespace GeneralDefinitions
    <Serializable>
    <ProtoContract>
    Public Class Struct_ServerConfiguration

        ''' <summary>
        ''' Private and without a ProtoMember, so this is neither serialized nor copied by Update.
        ''' Each instance creates its own.
        ''' </summary>
        Private Property Trace() As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

#Region "Config Fields"
        ''' <summary>
        ''' The ProtoMember numbers are what identify each value in the protobuf data. Changing or
        ''' reusing a number changes how data written by other instances is read.
        ''' </summary>
        <ProtoMember(1)> Public Property Version As String
        <ProtoMember(2)> Public Property SerialNumber As String
        <ProtoMember(3)> Public Property ServerType As wellevex.ServerType
        <ProtoMember(4)> Public Property LoggedinUsers As Integer
        <ProtoMember(5)> Public Property PBXUsers As Integer
        <ProtoMember(6)> Public Property StartTime As Date
#End Region
#Region "Config properties"
        <ProtoMember(11)> Public Property DefaultScript As String
        ''' <summary>
        ''' end the wrapup automatically after a certain time
        ''' </summary>
        <ProtoMember(12)> Public Property MaxManualWrapupTime As Integer

        ''' <summary>
        ''' Pause a agent when he reaches no pick threshold
        ''' </summary>
        <ProtoMember(13)> Public Property UseAgentPauseAtNoPick As Boolean

        ''' <summary>
        ''' threshold how many no pick activities are until he gets paused
        ''' </summary>
        <ProtoMember(14)> Public Property AgentNoPickThreshold As Integer

        ''' <summary>
        ''' Logout a agent when he reaches no pick threshold
        ''' </summary>
        <ProtoMember(15)> Public Property UseAgentLogoutAtNoPick As Boolean

        ''' <summary>
        ''' Release the agent when he reaches pause to long
        ''' </summary>
        <ProtoMember(17)> Public Property UseAgentReleaseAtPauseToLong As Boolean

        ''' <summary>
        ''' noPickThreshold before the reason get reseted
        ''' </summary>
        <ProtoMember(18)> Public Property AgentReleaseAtPauseToLongThreshold As Integer

        ''' <summary>
        ''' Logout the agent when he reaches pause to long
        ''' </summary>
        <ProtoMember(19)> Public Property UseAgentLogoutAtPauseToLong As Boolean

        ''' <summary>
        ''' noPickThreshold before the reason get reseted
        ''' </summary>
        <ProtoMember(20)> Public Property AgentLogoutAtPauseToLongThreshold As Integer

        ''' <summary>
        ''' should the MCC force an agent to log out, if he does not send any present
        ''' </summary>
        <ProtoMember(21)> Public Property UseForceAgentLogoutAtNoActivity As Boolean

        ''' <summary>
        ''' use the longest wait time of a skill as timeout
        ''' default false
        ''' </summary>
        <ProtoMember(22)> Public Property UseLongestSkillWaitTimeAsTimeout As Boolean

        ''' <summary>
        ''' use the longest skill wrapup time as wrapup
        ''' default false
        ''' </summary>
        <ProtoMember(23)> Public Property UseLongestSkillWrapupTimeAsWrapup As Boolean

        ''' <summary>
        ''' use the skill wrapup timeout if it is configured
        ''' </summary>
        <ProtoMember(24)> Public Property UseSkillWrapupIfConfigured As Boolean

        ''' <summary>
        ''' use the longest wait time threshold as wait time threshold
        ''' default false
        ''' </summary>
        <ProtoMember(25)> Public Property UseLongestWaitTimeThresholdAsWaitTimeThreshold As Boolean

        ''' <summary>
        ''' use the longest open hour as open hour
        ''' if the skill has planned open hours
        ''' default false
        ''' </summary>
        <ProtoMember(26)> Public Property UseLongestOpenHourAsOpenHour As Boolean

        ''' <summary>
        ''' use manual open as open
        ''' if the skill has manual manual open
        ''' default false
        ''' </summary>
        <ProtoMember(27)> Public Property UseManualOpenAsOpen As Boolean

        ''' <summary>
        ''' This has no initializer, so it stays Nothing until assigned or copied in.
        ''' </summary>
        <ProtoMember(41)> Public Property BannedNumbers As List(Of String)

        <ProtoMember(45)> Public Property PowerDialerUser As String
        <ProtoMember(46)> Public Property PowerDialerPassword As String

        <ProtoMember(47)> Public Property PowerDialerConnectAsWindowsUser As Boolean

        <ProtoMember(51)> Public Property MasterServer As String
        <ProtoMember(52)> Public Property StandbyServer As String
        <ProtoMember(53)> Public Property State As ServerState

        <ProtoMember(55)> Public Property BreakReactivate As Boolean

#End Region

#Region "Constructor"
        Public Sub New()
        End Sub
#End Region

#Region "public properties"
        <ProtoMember(60)> Public Property HistogramBins As Integer()
        <ProtoMember(61)> Public Property StatisticsMaxTotalWidth As TimeSpan
        <ProtoMember(62)> Public Property StatisticsEntryWidth As TimeSpan
        <ProtoMember(63)> Public Property LogonToWrapup As Boolean
        <ProtoMember(64)> Public Property LogonToActivity As Integer

        <ProtoMember(65)> Public Property UseBest As Boolean
        <ProtoMember(66)> Public Property DatabaseServer As String
        <ProtoMember(67)> Public Property DatabaseName As String
        ''' <summary>
        ''' This is initialized on construction, so it is a non-Nothing list unless a caller or
        ''' Update replaces it.
        ''' </summary>
        <ProtoMember(68)> Public Property PBXClusterMembers As List(Of Struct_PBXClusterMember) = New List(Of Struct_PBXClusterMember)

        <ProtoMember(71)> Public Property EMailConfiguration As MailConfiguration = New MailConfiguration
        <ProtoMember(72)> Public Property FaxConfiguration As MailConfiguration = New MailConfiguration
        ''' <summary>
        ''' Default language for emails
        ''' </summary>
        <ProtoMember(85)> Public Property DefaultLanguageEMail As Struct_Language
        ''' <summary>
        ''' default skill for emails
        ''' </summary>
        <ProtoMember(86)> Public Property DefaultSkillEMail As Struct_Skill
        ''' <summary>
        ''' Default language for faxes
        ''' </summary>
        <ProtoMember(87)> Public Property DefaultLanguageFAX As Struct_Language
        ''' <summary>
        ''' default skill for faxes
        ''' </summary>
        <ProtoMember(88)> Public Property DefaultSkillFAX As Struct_Skill

        ''' <summary>
        ''' Icase or not for regexp
        ''' </summary>
        <ProtoMember(95)> Public Property RegOptions As RegexOptions

        ''' <summary>
        ''' Max size of template in kb
        ''' </summary>
        <ProtoMember(96)> Public FaxMaxTemplateSize As Integer
        ''' <summary>
        ''' Max size of template in kb
        ''' </summary>
        <ProtoMember(97)> Public EMailMaxTemplateSize As Integer

        ''' <summary>
        ''' This is a public field, not a property, so Update copies it in its second loop.
        ''' </summary>
        <ProtoMember(100)> Public DataBaseMaintenanceTime As RentaRen.RentaRen(Of VellaTo.GeneralMessaging.MSG_Run_DatabaseMaintenance)

        <ProtoMember(101)> Public MaxCallGenerationRate As Integer

        ''' <summary>
        ''' Configurable trace facility
        ''' </summary>
        <ProtoMember(102)> Public TraceSettings As VellaTo.Tracing.Struct_TraceSettings = New VellaTo.Tracing.Struct_TraceSettings

        ''' <summary>
        ''' Ip for snmp dispatching
        ''' </summary>
        <ProtoMember(103)> Public SNMPServer As String
        ''' <summary>
        ''' Port for SNMP messages
        ''' </summary>
        <ProtoMember(104)> Public SNMPPort As Integer
        ''' <summary>
        ''' Community string for snmp messages
        ''' </summary>
        <ProtoMember(105)> Public SNMPComunity As String
        ''' <summary>
        ''' SNMP version used
        ''' </summary>
        <ProtoMember(106)> Public SNMPVersion As SNMP.SNMPVersion

        ''' <summary>
        ''' snmp security name
        ''' </summary>
        <ProtoMember(107)> Public SNMPSecurityName As String
        ''' <summary>
        ''' The SNMP Contact
        ''' </summary>
        <ProtoMember(108)> Public SNMPContact As String
        ''' <summary>
        ''' The SNMP Location
        ''' </summary>
        <ProtoMember(109)> Public SNMPLocation As String

        ''' <summary>
        ''' Email body for alarming
        ''' </summary>
        <ProtoMember(110)> Public AlarmEMailBody As String
        ''' <summary>
        ''' Email Subject for alarming
        ''' </summary>
        <ProtoMember(111)> Public AlarmEMailSubject As String

        ''' <summary>
        ''' Special activities handling
        ''' </summary>
        <ProtoMember(112)> Public SpecialActivitiesHandling As ConcurrentDictionary(Of Struct_Activity, Boolean) = New ConcurrentDictionary(Of Struct_Activity, Boolean)

        ''' <summary>
        ''' Max privat queued time for SNMP messages (1s, 5min)
        ''' </summary>
        <ProtoMember(113)> Public MaxPrivateQueueTime As TimeSpan

        ''' <summary>
        ''' Max Mailsize in kb (5 mb, 10 mb)
        ''' </summary>
        <ProtoMember(114)> Public MaxMailSize As Integer

        ''' <summary>
        ''' Max size of template in kb
        ''' </summary>
        <ProtoMember(115)> Public WebChatMaxTemplateSize As Integer

        ''' <summary>
        ''' Default language for webChats
        ''' </summary>
        <ProtoMember(116)> Public WebChatDefaultLanguage As Struct_Language

        ''' <summary>
        ''' default skill for webChats
        ''' </summary>
        <ProtoMember(117)> Public WebChatDefaultSkill As Struct_Skill

        <ProtoMember(119)> Public Property MasterServerAlternativeAddress As String
        <ProtoMember(120)> Public Property StandbyServerAlternativeAddress As String


        <ProtoMember(121)> Public Property RejectOutboundCallOnPreviewTimeout As Boolean = False
        ''' <summary>
        ''' This is created on construction. Update replaces it with the source's reference.
        ''' </summary>
        <ProtoMember(122)> Public Property AdminSeverityUpdateTime As New AdminSeverityUpdateTime
        <ProtoMember(123)> Public Property TicketTAG As String
        <ProtoMember(124)> Public Property EMailPreviewSize As Integer
        <ProtoMember(125)> Public Property SnmpId As UInteger
        ''' <summary>
        ''' Can the server failover on this cluster
        ''' </summary>
        <ProtoMember(126)> Public Property FailoverEnabled As Boolean = True
        <ProtoMember(127)> Public Property ReportLocation As String

        ''' <summary>
        ''' This is marked Obsolete but still has tag 128, so it is still serialized and copied by
        ''' Update.
        ''' </summary>
        <ProtoMember(128)> <Obsolete> Public Property DeprecatedProperty As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        <ProtoMember(129)> Public Property Templates As Templates = New Templates

        Private _PeerSystemIdentifier As String

        ''' <summary>
        ''' Serialization reads this through the getter. The derived marker is sent even when
        ''' nothing was stored.
        ''' </summary>
        <ProtoMember(130)> Public Property PeerSystemIdentifier As String
            Get
                ' An empty or missing stored identifier is never returned as is. It is derived
                ' from the server pair instead.
                If String.IsNullOrEmpty(_PeerSystemIdentifier) Then
                    ' Any result other than TriState.True gives the marker. This includes hosts
                    ' that could not be compared. Example: master and standby naming different
                    ' hosts give "HasOfflineStandby"; identical hosts give an empty string.
                    If Not GeneralFunctions.HostsEqual(Me.MasterServer, Me.StandbyServer) = TriState.True Then
                        Return "HasOfflineStandby"
                    Else
                        Return String.Empty
                    End If
                End If
                Return _PeerSystemIdentifier
            End Get
            Set
                _PeerSystemIdentifier = Value
            End Set
        End Property


        <ProtoMember(131)> Public Property ReportFileNameTemplate As String
        ''' <summary>
        ''' The CallRecording file location
        ''' </summary>
        <ProtoMember(132)> Public Property RecordingFileLocation As String
        ''' <summary>
        ''' Template of the recording filename
        ''' </summary>
        <ProtoMember(133)> Public Property RecordingFileNameTemplate As String

        ''' <summary>
        ''' This lookup cache is private and has no ProtoMember. It is neither serialized nor copied
        ''' by Update, so a new instance starts with an empty name and Loopback.
        ''' </summary>
        Private OldSNMPServerName As String = String.Empty
        Private OldSNMPserverIP As IPAddress = IPAddress.Loopback
        Private OldSNMPServerV6Name As String = String.Empty
        Private OldSNMPserverV6IP As IPAddress = IPAddress.Loopback

        ''' <summary>
        ''' Returns the configured SNMPServer adress or 127.0.0.1 on resolving issues
        ''' </summary>
        Public ReadOnly Property SNMPServerIP() As IPAddress
            Get
                ' The cache is keyed only on the name text, so DNS is queried again only when
                ' SNMPServer changes. VB string comparison treats Nothing like an empty string. An
                ' unset SNMPServer therefore matches the initial empty name and returns Loopback
                ' without a lookup.
                If Not OldSNMPServerName = SNMPServer Then
                    ' The name is recorded before resolving. Later calls with the same name skip
                    ' the lookup and return whatever was cached.
                    OldSNMPServerName = SNMPServer
                    ' TryParse writes straight into the cache. Any literal address is returned
                    ' unchanged, including an IPv6 literal.
                    If (IPAddress.TryParse(SNMPServer, OldSNMPserverIP)) Then
                        Return OldSNMPserverIP
                    Else
                        ' A host name returning no IPv4 address falls through to Loopback below.
                        Dim addresses As List(Of IPAddress)
                        Try
                            addresses = Dns.GetHostAddresses(SNMPServer).ToList
                        Catch ex As SocketException
                            OldSNMPserverIP = IPAddress.Loopback
                            Return OldSNMPserverIP
                        End Try
                        ' returned Addresses
                        For Each address In addresses
                            If address.AddressFamily = AddressFamily.InterNetwork Then
                                OldSNMPserverIP = address
                                Return OldSNMPserverIP
                            End If
                        Next
                        OldSNMPserverIP = IPAddress.Loopback
                        ' no addresses were found for the hostname
                        Return OldSNMPserverIP
                    End If
                Else
                    Return OldSNMPserverIP
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the configured SNMPServer adress or 127.0.0.1 on resolving issues
        ''' </summary>
        Public ReadOnly Property SNMPServerV6IP() As IPAddress
            Get
                If Not OldSNMPServerV6Name = SNMPServer Then
                    OldSNMPServerV6Name = SNMPServer
                    ' A literal address is returned here whatever its family, including an IPv4
                    ' literal.
                    If (IPAddress.TryParse(SNMPServer, OldSNMPserverV6IP)) Then
                        Return OldSNMPserverV6IP
                    Else
                        Dim addresses As List(Of IPAddress)
                        Try
                            addresses = Dns.GetHostAddresses(SNMPServer).ToList
                        Catch ex As SocketException
                            OldSNMPserverV6IP = IPAddress.Loopback
                            Return OldSNMPserverV6IP
                        End Try
                        ' returned Addresses
                        For Each address In addresses
                            ' Only the first IPv6 address is used. A host with only IPv4 addresses
                            ' gives Loopback below.
                            If address.AddressFamily = AddressFamily.InterNetworkV6 Then
                                OldSNMPserverV6IP = address
                                Return OldSNMPserverV6IP
                            End If
                        Next
                        OldSNMPserverV6IP = IPAddress.Loopback
                        ' no addresses were found for the hostname
                        Return OldSNMPserverV6IP
                    End If
                Else
                    Return OldSNMPserverV6IP
                End If
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Copies every public property and then every public field from data onto this instance by
        ''' reflection. Nothing data points to is cloned, so lists, dictionaries and nested objects
        ''' such as BannedNumbers or EMailConfiguration end up shared between both instances. If
        ''' data is Nothing, nothing changes.
        ''' </summary>
        Public Sub Update(data As Struct_ServerConfiguration)
            If data IsNot Nothing Then
                For Each prop As PropertyInfo In data.GetType.GetProperties()
                    Dim dataProp As PropertyInfo = data.GetType.GetProperty(prop.Name)
                    If dataProp IsNot Nothing AndAlso dataProp.CanRead Then
                        ' Each member is copied on its own, and any exception is swallowed. A
                        ' failed member keeps its old value and the copy goes on. For example,
                        ' read-only properties such as SNMPServerIP cannot be set and are skipped
                        ' this way.
                        Try
                            ' Values are read through getters. For PeerSystemIdentifier, a derived
                            ' "HasOfflineStandby" is therefore stored as a real value on this
                            ' instance.
                            Dim o As Object = dataProp.GetValue(data)
                            prop.SetValue(Me, o)
                        Catch ex As Exception
                        End Try
                    End If
                Next

                ' GetFields returns only public fields, such as the SNMP and template-size
                ' settings. Private state such as _PeerSystemIdentifier and the SNMP lookup cache
                ' stays as it is.
                For Each fi As FieldInfo In data.GetType.GetFields()
                    Dim dataField As FieldInfo = data.GetType.GetField(fi.Name)
                    If dataField IsNot Nothing Then
                        Try
                            Dim o As Object = dataField.GetValue(data)
                            fi.SetValue(Me, o)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        End Sub

    End Class
End Namespace
