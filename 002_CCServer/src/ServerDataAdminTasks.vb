' Keeps the server's one configuration record: Load_ServerData reads the first row of the
' ServerConfiguration table into the shared MCCServerData, filling defaults for null or unreadable
' columns, and Save_ServerData makes an edited configuration live, writes it back to that row and
' pushes its effects to agents, administrators, dispatchers, SNMP, statistics and the replication
' peer. A licence change re-reads the server type and re-announces configuration and state.
' SetServerState drives ports, conversations and send buffering on state changes.
' CreateReplicationPartner points one replication client at the other host of the master/standby
' pair.
Imports System.Text.RegularExpressions
Imports System.ServiceProcess
Imports System.Collections.Concurrent
Imports wellevex
Imports wellevex.Serializer
Imports wellevex.LicensingFramework.Messages
Imports CCServer.GlobalElements
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.RegExParser
Imports wellevex.LicensingFramework
Imports VellaTo.GeneralMessaging
Imports VellaTo.HeaderAttachedDataFilter
Imports VellaTo.Tracing
Imports RentaRen
Imports VellaTo.DispatcherMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.WallboardMessaging
Imports VellaTo.SupervisorMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.EMail
Imports VellaTo
Imports VellaTo.SNMP
Imports VellaTo.Schedule
Imports VellaTo.EventLogWriter
Imports wellevex.Messaging
Imports wellevex.Versioning
Imports DevExpress.XtraScheduler

Public Module ServerDataAdminTasks

    ''' <summary>
    ''' The live configuration, shared by every method here and handed to SNMP, statistics and
    ''' broadcasts. Save_ServerData replaces the instance rather than editing it in place, so a
    ''' reference taken before a save keeps pointing at the old object.
    ''' </summary>
    Public WithEvents MCCServerData As New Struct_ServerConfiguration()

    ''' <summary>
    ''' In-memory copy of the ServerConfiguration table; load and save only ever use its first row.
    ''' </summary>
    Private MCCServerData_Table As New DataTable
    ''' <summary>
    ''' Selects every column, and load and save address them by name, so a renamed or missing column
    ''' raises an exception that their handlers catch, ending that load or save early.
    ''' </summary>
    Private MCCServerData_DataAdapter As New SqlClient.SqlDataAdapter("Select * from ServerConfiguration", SQLConnectionString)
    ''' <summary>
    ''' Generates the INSERT, UPDATE and DELETE commands that the adapter's Update uses, derived
    ''' from the select statement above.
    ''' </summary>
    Private MCCServerData_CommandBuilder As New SqlClient.SqlCommandBuilder(MCCServerData_DataAdapter)


    Private _serviceProvider As IServiceProvider

    ''' <summary>
    ''' Licensing requester whose BookedFeatureSetChanged event drives the handler below;
    ''' Save_ServerData also uses it to request or withdraw the SNMP feature.
    ''' </summary>
    Public WithEvents ServerFeatureSetRequester As FeatureSetRequester

    ''' <summary>
    ''' Serializes CreateReplicationPartner so two callers cannot both create or replace the
    ''' replication client at the same time.
    ''' </summary>
    Private ReadOnly CreateLock As New Object

    ''' <summary>
    ''' Runs when the booked licence features change. The server type is re-read from licensing, and
    ''' the trace heads and dispatchers learn it. The configuration then goes to the peer if one
    ''' exists, and finally to every administrator together with this machine's name.
    ''' </summary>
    Private Sub FeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As BookedFeatureSetChangedEventArgs) Handles ServerFeatureSetRequester.BookedFeatureSetChanged

        MCCServerData.ServerType = MCCLicensingModule.Licensing.LicensingState.ServerType

        ' Tracing keeps its own copy of the server type, so it is updated alongside the
        ' configuration before the trace heads are rebuilt.
        wellevex.Tracing.Trace.ServerType = MCCServerData.ServerType
        UpdateTraceHeads()
        ' The state itself does not change here; the current state is re-announced under
        ' RequestByAdmin after the type update.
        UpdateServerStateViaDispatcher(MCCServerData.State, ServerStateChangeSource.RequestByAdmin)

        ' Replication is skipped when no peer client exists, which is the case while master and
        ' standby name the same host.
        If MasterStandby_PeerServer IsNot Nothing Then
            Dim msg As New MSG_Save_ServerConfiguration With {.ServerData = MCCServerData}
            MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
        End If

        ' Unlike UpdateStatisticsConfiguration, which sends to everyone, this broadcast goes only
        ' to administrators and carries the server name.
        Admin_SendAll(New MSG_ServerConfiguration With {.ServerData = MCCServerData, .ServerName = My.Computer.Name})
    End Sub

    ''' <summary>
    ''' Reads the configuration from the database into MCCServerData and applies it to the global
    ''' settings that depend on it. PBX cluster members load first, and the skill and language
    ''' dictionaries must already be filled, because default skills and languages are resolved by ID
    ''' here. Any exception is traced and skips every step after it, but the trace-level refresh in
    ''' Finally still runs.
    ''' </summary>
    Public Sub Load_ServerData()

        Try
            'Load PBX Cluster Member
            PBXClusterMemberAdminTasks.Load_PBXClusterMember()

            ' Clearing first means a repeated load starts from an empty table instead of mixing
            ' with rows from an earlier Fill.
            MCCServerData_Table.Clear()

            MCCServerData_DataAdapter.Fill(MCCServerData_Table)

            ' Rows.Count converts to True for any non-zero count, so only an empty table takes the
            ' default branch further down.
            If MCCServerData_Table.Rows.Count Then

                ' The loop body runs once: the Exit For at its end leaves after the first row, and
                ' any further rows are ignored.
                For Each MCCServerData_Row As DataRow In MCCServerData_Table.Rows ' start row in DatabaseTable
                    ' Set when a value had to be invented, so the row is written back at the end
                    ' of this iteration.
                    Dim DatabaseRepair As Boolean = False

                    With MCCServerData


                        'Load MCC Templates
                        .Templates = If(IsDBNull(MCCServerData_Row.Item("Templates")), Nothing, ProtoBufSerializer.Deserialize(Of Templates)(MCCServerData_Row.Item("Templates")))
                        ' Null text columns become empty strings, so later code can use them
                        ' without a null check.
                        .ReportLocation = If(IsDBNull(MCCServerData_Row.Item("ReportLocation")), String.Empty, CStr(MCCServerData_Row.Item("ReportLocation")))
                        .ReportFileNameTemplate = If(IsDBNull(MCCServerData_Row.Item("ReportFileNameTemplate")), String.Empty, CStr(MCCServerData_Row.Item("ReportFileNameTemplate")))
                        .RecordingFileLocation = If(IsDBNull(MCCServerData_Row.Item("RecordingFileLocation")), String.Empty, CStr(MCCServerData_Row.Item("RecordingFileLocation")))
                        .RecordingFileNameTemplate = If(IsDBNull(MCCServerData_Row.Item("RecordingFileNameTemplate")), String.Empty, CStr(MCCServerData_Row.Item("RecordingFileNameTemplate")))

                        ' A missing serial number is replaced by a new GUID string and flagged for
                        ' repair. Because Save_ServerData never overwrites a non-empty serial with
                        ' the one it receives, the number stays fixed once it is saved.
                        If IsDBNull(MCCServerData_Row.Item("SerialNumber")) Then
                            .SerialNumber = Guid.NewGuid.ToString()
                            DatabaseRepair = True
                        Else
                            .SerialNumber = CStr(MCCServerData_Row.Item("SerialNumber"))
                        End If

                        ' Null reads as 0. CUInt throws on a negative stored value, and the outer
                        ' handler then ends the load.
                        If IsDBNull(MCCServerData_Row.Item("SnmpId")) Then
                            .SnmpId = 0
                        Else
                            .SnmpId = CUInt(MCCServerData_Row.Item("SnmpId"))
                        End If

                        ' Null reads as 80, and the check below also turns zero or negative values
                        ' into 80; for example, a stored 0 becomes 80.
                        .EMailPreviewSize = If(IsDBNull(MCCServerData_Row.Item("EMailPreviewSize")), 80, CInt(MCCServerData_Row.Item("EMailPreviewSize")))
                        'avoid avoid EMailPreviewSize = 0 on old server configuration tables
                        If .EMailPreviewSize <= 0 Then
                            .EMailPreviewSize = 80
                        End If

                        ' Null and empty both give MYCC, and the result is later copied into the
                        ' global ticket settings.
                        .TicketTAG = If(IsDBNull(MCCServerData_Row.Item("TicketTAG")), "MYCC", CStr(MCCServerData_Row.Item("TicketTAG")))
                        'avoid avoid TicketTAG empty on old server configuration tables
                        If String.IsNullOrEmpty(.TicketTAG) Then
                            .TicketTAG = "MYCC"
                        End If

                        .RejectOutboundCallOnPreviewTimeout = If(IsDBNull(MCCServerData_Row.Item("RejectOutboundCallOnPreviewTimeout")), False, CBool(MCCServerData_Row.Item("RejectOutboundCallOnPreviewTimeout")))

                        ' A stored blob that fails to deserialize falls back to the default set
                        ' with no trace entry, the same as a null column.
                        If Not IsDBNull(MCCServerData_Row.Item("SpecialActivitiesHandling")) Then
                            Try
                                .SpecialActivitiesHandling = ProtoBufSerializer.Deserialize(Of ConcurrentDictionary(Of Struct_Activity, Boolean))(MCCServerData_Row.Item("SpecialActivitiesHandling"))
                            Catch ex As Exception
                                .SpecialActivitiesHandling = DefaultSpecialActivitiesHandling()
                            End Try
                        Else
                            .SpecialActivitiesHandling = DefaultSpecialActivitiesHandling()
                        End If

                        ' Null means 5120.
                        .WebChatMaxTemplateSize = If(IsDBNull(MCCServerData_Row.Item("WebChatMaxTemplateSize")), 5120, CInt(MCCServerData_Row.Item("WebChatMaxTemplateSize")))

                        ' The column holds a skill ID. An ID that is no longer in the skill
                        ' dictionary resolves to Nothing. Save_ServerData writes 0 for Nothing,
                        ' which reads back as Nothing unless the dictionary contains key 0.
                        If Not IsDBNull(MCCServerData_Row.Item("WebChatDefaultSkill")) Then
                            If SkillAdminTasks.GetSkillDict().ContainsKey(MCCServerData_Row.Item("WebChatDefaultSkill")) Then
                                .WebChatDefaultSkill = SkillAdminTasks.GetSkillDict()(MCCServerData_Row.Item("WebChatDefaultSkill"))
                            Else
                                .WebChatDefaultSkill = Nothing
                            End If
                        Else
                            .WebChatDefaultSkill = Nothing
                        End If

                        ' Same ID lookup as for skills, but a language that still exists with its
                        ' Deleted flag set also resolves to Nothing.
                        If Not IsDBNull(MCCServerData_Row.Item("WebChatDefaultLanguage")) Then
                            If LanguageAdminTasks.getLanguageDict().ContainsKey(MCCServerData_Row.Item("WebChatDefaultLanguage")) Then
                                If Not LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("WebChatDefaultLanguage")).Deleted Then
                                    .WebChatDefaultLanguage = LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("WebChatDefaultLanguage"))
                                Else
                                    .WebChatDefaultLanguage = Nothing
                                End If

                            Else
                                .WebChatDefaultLanguage = Nothing
                            End If
                        Else
                            .WebChatDefaultLanguage = Nothing
                        End If

                        ' Null means 5 * 1024 * 1024 = 5,242,880.
                        .MaxMailSize = If(IsDBNull(MCCServerData_Row.Item("MaxMailSize")), 5 * 1024 * 1024, CInt(MCCServerData_Row.Item("MaxMailSize")))
                        ' Stored as whole seconds; for example, 90 becomes 1 minute 30 seconds,
                        ' and null gives TimeSpan.Zero.
                        .MaxPrivateQueueTime = If(IsDBNull(MCCServerData_Row.Item("MaxPrivateQueueTime")), TimeSpan.Zero, New TimeSpan(0, 0, CInt(MCCServerData_Row.Item("MaxPrivateQueueTime"))))

                        .AlarmEMailBody = If(IsDBNull(MCCServerData_Row.Item("AlarmEMailBody")), String.Empty, CStr(MCCServerData_Row.Item("AlarmEMailBody")))
                        .AlarmEMailSubject = If(IsDBNull(MCCServerData_Row.Item("AlarmEMailSubject")), String.Empty, CStr(MCCServerData_Row.Item("AlarmEMailSubject")))

                        ' SNMP defaults for null columns are empty contact and location, community
                        ' public, port 162 and version V1.
                        .SNMPContact = If(IsDBNull(MCCServerData_Row.Item("SNMPContact")), "", CStr(MCCServerData_Row.Item("SNMPContact")))
                        .SNMPLocation = If(IsDBNull(MCCServerData_Row.Item("SNMPLocation")), "", CStr(MCCServerData_Row.Item("SNMPLocation")))
                        .SNMPComunity = If(IsDBNull(MCCServerData_Row.Item("SNMPComunity")), "public", CStr(MCCServerData_Row.Item("SNMPComunity")))
                        .SNMPPort = If(IsDBNull(MCCServerData_Row.Item("SNMPPort")), 162, CInt(MCCServerData_Row.Item("SNMPPort")))
                        .SNMPSecurityName = If(IsDBNull(MCCServerData_Row.Item("SNMPSecurityName")), String.Empty, CStr(MCCServerData_Row.Item("SNMPSecurityName")))
                        .SNMPServer = If(IsDBNull(MCCServerData_Row.Item("SNMPServer")), String.Empty, CStr(MCCServerData_Row.Item("SNMPServer")))
                        .SNMPVersion = If(IsDBNull(MCCServerData_Row.Item("SNMPVersion")), SNMPVersion.V1, CType(MCCServerData_Row.Item("SNMPVersion"), SNMPVersion))

                        ' Unlike the other columns, a null TraceSettings sets nothing and leaves
                        ' the value the object already holds.
                        If Not IsDBNull(MCCServerData_Row.Item("TraceSettings")) Then .TraceSettings = ProtoBufSerializer.Deserialize(Of Struct_TraceSettings)(MCCServerData_Row.Item("TraceSettings"))

                        ' Null means 2.
                        .MaxCallGenerationRate = If(IsDBNull(MCCServerData_Row.Item("MaxAutomaticCallGenerationRate")), 2, CInt(MCCServerData_Row.Item("MaxAutomaticCallGenerationRate")))

                        ' Null means 500000 for both template sizes.
                        .FaxMaxTemplateSize = If(IsDBNull(MCCServerData_Row.Item("FaxMaxTemplateSize")), 500000, CInt(MCCServerData_Row.Item("FaxMaxTemplateSize")))
                        .EMailMaxTemplateSize = If(IsDBNull(MCCServerData_Row.Item("EMailMaxTemplateSize")), 500000, CInt(MCCServerData_Row.Item("EMailMaxTemplateSize")))

                        ' The stored integer is cast straight to RegexOptions flags, with null
                        ' giving None; for example, 1 is IgnoreCase. The result is also copied
                        ' into the shared RegExParser setting, so parsing elsewhere uses the same
                        ' options.
                        .RegOptions = CType(If(IsDBNull(MCCServerData_Row.Item("RegOptions")), 0, CInt(MCCServerData_Row.Item("RegOptions"))), RegexOptions)
                        VellaTo.RegExParser.RegExOptions = .RegOptions

                        ' Each attached-data filter falls back to a new empty filter when it is
                        ' null or fails to deserialize, and a failure is traced.
                        If Not IsDBNull(MCCServerData_Row.Item("FaxAttachedDataFilter")) Then
                            Try
                                .FaxConfiguration.AttachedDataFilter = ProtoBufSerializer.Deserialize(Of AttachedDataFilter)(MCCServerData_Row.Item("FaxAttachedDataFilter"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .FaxConfiguration.AttachedDataFilter = New AttachedDataFilter
                            End Try
                        Else
                            .FaxConfiguration.AttachedDataFilter = New AttachedDataFilter
                        End If

                        If Not IsDBNull(MCCServerData_Row.Item("EMailAttachedDataFilter")) Then
                            Try
                                .EMailConfiguration.AttachedDataFilter = ProtoBufSerializer.Deserialize(Of AttachedDataFilter)(MCCServerData_Row.Item("EMailAttachedDataFilter"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .EMailConfiguration.AttachedDataFilter = New AttachedDataFilter
                            End Try
                        Else
                            .EMailConfiguration.AttachedDataFilter = New AttachedDataFilter
                        End If

                        ' The header filters fall back the same way, but a deserialization failure
                        ' here is not traced.
                        If Not IsDBNull(MCCServerData_Row.Item("FaxAttachedDataFromHeader")) Then
                            Try
                                .FaxConfiguration.HeaderAttachedDataFilter = ProtoBufSerializer.Deserialize(Of HeaderAttachedDataFilter)(MCCServerData_Row.Item("FaxAttachedDataFromHeader"))
                            Catch ex As Exception
                                .FaxConfiguration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter
                            End Try
                        Else
                            .FaxConfiguration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter
                        End If

                        If Not IsDBNull(MCCServerData_Row.Item("EMailAttachedDataFromHeader")) Then
                            Try
                                .EMailConfiguration.HeaderAttachedDataFilter = ProtoBufSerializer.Deserialize(Of HeaderAttachedDataFilter)(MCCServerData_Row.Item("EMailAttachedDataFromHeader"))
                            Catch ex As Exception
                                .EMailConfiguration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter
                            End Try
                        Else
                            .EMailConfiguration.HeaderAttachedDataFilter = New HeaderAttachedDataFilter
                        End If

                        ' The default e-mail and fax languages and skills use the same ID lookup
                        ' as the web chat defaults above, including the Deleted check for
                        ' languages.
                        If Not IsDBNull(MCCServerData_Row.Item("DefaultLanguageEMail")) Then
                            If LanguageAdminTasks.getLanguageDict().ContainsKey(MCCServerData_Row.Item("DefaultLanguageEMail")) Then
                                If Not LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("DefaultLanguageEMail")).Deleted Then
                                    .DefaultLanguageEMail = LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("DefaultLanguageEMail"))
                                Else
                                    .DefaultLanguageEMail = Nothing
                                End If

                            Else
                                .DefaultLanguageEMail = Nothing
                            End If
                        Else
                            .DefaultLanguageEMail = Nothing
                        End If

                        If Not IsDBNull(MCCServerData_Row.Item("DefaultLanguageFAX")) Then
                            If LanguageAdminTasks.getLanguageDict().ContainsKey(MCCServerData_Row.Item("DefaultLanguageFAX")) Then
                                If Not LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("DefaultLanguageFAX")).Deleted Then
                                    .DefaultLanguageFAX = LanguageAdminTasks.getLanguageDict()(MCCServerData_Row.Item("DefaultLanguageFAX"))
                                Else
                                    .DefaultLanguageFAX = Nothing
                                End If

                            Else
                                .DefaultLanguageFAX = Nothing
                            End If
                        Else
                            .DefaultLanguageFAX = Nothing
                        End If

                        If Not IsDBNull(MCCServerData_Row.Item("DefaultSkillEMail")) Then
                            If SkillAdminTasks.GetSkillDict().ContainsKey(MCCServerData_Row.Item("DefaultSkillEMail")) Then
                                .DefaultSkillEMail = SkillAdminTasks.GetSkillDict()(MCCServerData_Row.Item("DefaultSkillEMail"))
                            Else
                                .DefaultSkillEMail = Nothing
                            End If
                        Else
                            .DefaultSkillEMail = Nothing
                        End If

                        If Not IsDBNull(MCCServerData_Row.Item("DefaultSkillFAX")) Then
                            If SkillAdminTasks.GetSkillDict().ContainsKey(MCCServerData_Row.Item("DefaultSkillFAX")) Then
                                .DefaultSkillFAX = SkillAdminTasks.GetSkillDict()(MCCServerData_Row.Item("DefaultSkillFAX"))
                            Else
                                .DefaultSkillFAX = Nothing
                            End If
                        Else
                            .DefaultSkillFAX = Nothing
                        End If

                        ' Created only if missing, then filled field by field from the MAIL
                        ' columns. Nulls give empty strings, port 25, SSL off and
                        ' TrustAllCertificates True, and UseSpecificSettings is set True whatever
                        ' the row holds.
                        If .EMailConfiguration.SMTPServer Is Nothing Then .EMailConfiguration.SMTPServer = New SMTPServerSettings
                        With .EMailConfiguration.SMTPServer
                            .Host = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPServer")), "", CStr(MCCServerData_Row.Item("MAILSMTPServer")))
                            .User = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPUser")), "", CStr(MCCServerData_Row.Item("MAILSMTPUser")))
                            .User = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPUser")), "", CStr(MCCServerData_Row.Item("MAILSMTPUser")))
                            .Password = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPPassword")), "", CStr(MCCServerData_Row.Item("MAILSMTPPassword")))
                            .Port = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPPort")), 25, CInt(MCCServerData_Row.Item("MAILSMTPPort")))
                            .EnableSSL = If(IsDBNull(MCCServerData_Row.Item("MAILSMTPSSL")), False, CBool(MCCServerData_Row.Item("MAILSMTPSSL")))
                            .TrustAllCertificates = If(IsDBNull(MCCServerData_Row.Item("SMTPEMAILTrustAllCertificates")), True, CBool(MCCServerData_Row.Item("SMTPEMAILTrustAllCertificates")))
                            .UseSpecificSettings = True
                            .SenderDisplayName = If(IsDBNull(MCCServerData_Row.Item("MAILSenderDisplay")), "", CStr(MCCServerData_Row.Item("MAILSenderDisplay")))
                            .SenderEmail = If(IsDBNull(MCCServerData_Row.Item("MAILSenderEmail")), "", CStr(MCCServerData_Row.Item("MAILSenderEmail")))
                        End With

                        ' Same pattern for POP, with port 110 as the null default.
                        If .EMailConfiguration.POPServer Is Nothing Then .EMailConfiguration.POPServer = New MailServerSettings
                        With .EMailConfiguration.POPServer
                            .Host = If(IsDBNull(MCCServerData_Row.Item("MAILPOPServer")), "", CStr(MCCServerData_Row.Item("MAILPOPServer")))
                            .User = If(IsDBNull(MCCServerData_Row.Item("MAILPOPUser")), "", CStr(MCCServerData_Row.Item("MAILPOPUser")))
                            .Password = If(IsDBNull(MCCServerData_Row.Item("MAILPOPPassword")), "", CStr(MCCServerData_Row.Item("MAILPOPPassword")))
                            .Port = If(IsDBNull(MCCServerData_Row.Item("MAILPOPPort")), 110, CInt(MCCServerData_Row.Item("MAILPOPPort")))
                            .EnableSSL = If(IsDBNull(MCCServerData_Row.Item("MAILPOPSSL")), False, CBool(MCCServerData_Row.Item("MAILPOPSSL")))
                            .TrustAllCertificates = If(IsDBNull(MCCServerData_Row.Item("POPEMAILTrustAllCertificates")), True, CBool(MCCServerData_Row.Item("POPEMAILTrustAllCertificates")))
                            .UseSpecificSettings = True
                        End With

                        ' Skill and language filter blobs fall back to a new empty RegExpFilter
                        ' when null or unreadable, and a failure is traced.
                        If Not (IsDBNull(MCCServerData_Row.Item("MailSkillFilters"))) Then
                            Try
                                .EMailConfiguration.SkillFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(MCCServerData_Row.Item("MailSkillFilters"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .EMailConfiguration.SkillFilter = New RegExpFilter
                            End Try
                        Else
                            .EMailConfiguration.SkillFilter = New RegExpFilter
                        End If

                        If Not (IsDBNull(MCCServerData_Row.Item("MailLanguageFilters"))) Then
                            Try
                                .EMailConfiguration.LanguageFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(MCCServerData_Row.Item("MailLanguageFilters"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .EMailConfiguration.LanguageFilter = New RegExpFilter
                            End Try
                        Else
                            .EMailConfiguration.LanguageFilter = New RegExpFilter
                        End If

                        ' Fax SMTP settings mirror the e-mail ones and also read the FaxReceiver
                        ' column into Receivers.
                        If .FaxConfiguration.SMTPServer Is Nothing Then .FaxConfiguration.SMTPServer = New SMTPServerSettings
                        With .FaxConfiguration.SMTPServer
                            .Host = If(IsDBNull(MCCServerData_Row.Item("FAXSMTPServer")), "", CStr(MCCServerData_Row.Item("FAXSMTPServer")))
                            .User = If(IsDBNull(MCCServerData_Row.Item("FAXSMTPUser")), "", CStr(MCCServerData_Row.Item("FAXSMTPUser")))
                            .Password = If(IsDBNull(MCCServerData_Row.Item("FAXSMTPPassword")), "", CStr(MCCServerData_Row.Item("FAXSMTPPassword")))
                            .Port = If(IsDBNull(MCCServerData_Row.Item("FAXSMTPPort")), 25, CInt(MCCServerData_Row.Item("FAXSMTPPort")))
                            .EnableSSL = If(IsDBNull(MCCServerData_Row.Item("FAXSMTPSSL")), False, CBool(MCCServerData_Row.Item("FAXSMTPSSL")))
                            .TrustAllCertificates = If(IsDBNull(MCCServerData_Row.Item("SMTPFAXTrustAllCertificates")), True, CBool(MCCServerData_Row.Item("SMTPFAXTrustAllCertificates")))
                            .Receivers = If(IsDBNull(MCCServerData_Row.Item("FaxReceiver")), "", CStr(MCCServerData_Row.Item("FaxReceiver")))
                            .UseSpecificSettings = True
                            .SenderDisplayName = If(IsDBNull(MCCServerData_Row.Item("FaxSenderDisplay")), "", CStr(MCCServerData_Row.Item("FaxSenderDisplay")))
                            .SenderEmail = If(IsDBNull(MCCServerData_Row.Item("FAXSenderEmail")), "", CStr(MCCServerData_Row.Item("FAXSenderEmail")))
                        End With

                        ' Fax POP settings mirror the e-mail POP settings, again defaulting to
                        ' port 110.
                        If .FaxConfiguration.POPServer Is Nothing Then .FaxConfiguration.POPServer = New MailServerSettings
                        With .FaxConfiguration.POPServer
                            .Host = If(IsDBNull(MCCServerData_Row.Item("FAXPOPServer")), "", CStr(MCCServerData_Row.Item("FAXPOPServer")))
                            .User = If(IsDBNull(MCCServerData_Row.Item("FAXPOPUser")), "", CStr(MCCServerData_Row.Item("FAXPOPUser")))
                            .Password = If(IsDBNull(MCCServerData_Row.Item("FAXPOPPassword")), "", CStr(MCCServerData_Row.Item("FAXPOPPassword")))
                            .Port = If(IsDBNull(MCCServerData_Row.Item("FAXPOPPort")), 110, CInt(MCCServerData_Row.Item("FAXPOPPort")))
                            .EnableSSL = If(IsDBNull(MCCServerData_Row.Item("FAXPOPSSL")), False, CBool(MCCServerData_Row.Item("FAXPOPSSL")))
                            .TrustAllCertificates = If(IsDBNull(MCCServerData_Row.Item("POPFAXTrustAllCertificates")), True, CBool(MCCServerData_Row.Item("POPFAXTrustAllCertificates")))
                            .UseSpecificSettings = True
                        End With

                        If Not (IsDBNull(MCCServerData_Row.Item("FaxSkillFilters"))) Then
                            Try
                                .FaxConfiguration.SkillFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(MCCServerData_Row.Item("FaxSkillFilters"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .FaxConfiguration.SkillFilter = New RegExpFilter
                            End Try
                        Else
                            .FaxConfiguration.SkillFilter = New RegExpFilter
                        End If

                        If Not (IsDBNull(MCCServerData_Row.Item("FaxLanguageFilters"))) Then
                            Try
                                .FaxConfiguration.LanguageFilter = ProtoBufSerializer.Deserialize(Of RegExpFilter)(MCCServerData_Row.Item("FaxLanguageFilters"))
                            Catch ex As Exception
                                ServerTrace.Error(ex)
                                .FaxConfiguration.LanguageFilter = New RegExpFilter
                            End Try
                        Else
                            .FaxConfiguration.LanguageFilter = New RegExpFilter
                        End If

                        'build acd Email and Fax dict
                        For Each acd In Get_ACD_List()
                            ' Each ACD takes the entry indexed by its own ID from the e-mail and
                            ' fax skill filters, so this must run after those filters are
                            ' assigned. Save_ServerData repeats it after an edit.
                            acd.EMail_SkillFilters = .EMailConfiguration.SkillFilter(acd.ID)
                            acd.Fax_SkillFilters = .FaxConfiguration.SkillFilter(acd.ID)
                        Next

                        ' Stored as one string and turned into a list by
                        ' CreateRegularExpressionList, with null giving an empty list.
                        ' Save_ServerData uses the same helper to turn the list back into a
                        ' string.
                        .BannedNumbers = If(IsDBNull(MCCServerData_Row.Item("BannedNumbers")), New List(Of String), CreateRegularExpressionList(CStr(MCCServerData_Row.Item("BannedNumbers"))))

                        .UseBest = If(IsDBNull(MCCServerData_Row.Item("UseBest")), True, CBool(MCCServerData_Row.Item("UseBest")))
                        ' Cumulation points are stored as a comma list that
                        ' MakeCumulationPointField turns into bins; null uses
                        ' 5,10,15,30,60,90,120.
                        .HistogramBins = MakeCumulationPointField(If(IsDBNull(MCCServerData_Row.Item("HistogramCumulationPoints")), "5,10,15,30,60,90,120", CStr(MCCServerData_Row.Item("HistogramCumulationPoints"))))
                        ' Stored in seconds; null gives 12 * 3600 = 43200 seconds, which is 12
                        ' hours.
                        .StatisticsMaxTotalWidth = New TimeSpan(0, 0, If(IsDBNull(MCCServerData_Row.Item("HistogramLength")), 12 * 3600, CInt(MCCServerData_Row.Item("HistogramLength"))))
                        ' Stored in seconds. Null, zero or a negative value all give 15 * 60 = 900
                        ' seconds, while a stored 300 gives 5 minutes. AndAlso keeps CInt from
                        ' running on a null value.
                        .StatisticsEntryWidth = New TimeSpan(0, 0, If(Not IsDBNull(MCCServerData_Row.Item("HistogramWidth")) AndAlso CInt(MCCServerData_Row.Item("HistogramWidth")) > 0, CInt(MCCServerData_Row.Item("HistogramWidth")), 15 * 60))

                        .LogonToWrapup = If(IsDBNull(MCCServerData_Row.Item("LogonToWrapup")), True, CBool(MCCServerData_Row.Item("LogonToWrapup")))
                        ' Null means -1.
                        .LogonToActivity = If(IsDBNull(MCCServerData_Row.Item("LogonToActivity")), -1, CInt(MCCServerData_Row.Item("LogonToActivity")))

                        .BreakReactivate = If(IsDBNull(MCCServerData_Row.Item("BreakReactivate")), False, CBool(MCCServerData_Row.Item("BreakReactivate")))
                        ' Each of the four addresses defaults to this machine's name. With all of
                        ' them null, master and standby are the same name, which
                        ' CreateReplicationPartner checks with HostsEqual before creating a peer
                        ' client.
                        .MasterServer = If(IsDBNull(MCCServerData_Row.Item("MasterServer")), Environment.MachineName, CStr(MCCServerData_Row.Item("MasterServer")))
                        .StandbyServer = If(IsDBNull(MCCServerData_Row.Item("StandbyServer")), Environment.MachineName, CStr(MCCServerData_Row.Item("StandbyServer")))
                        .MasterServerAlternativeAddress = If(IsDBNull(MCCServerData_Row.Item("MasterServerAlternativeAddress")), Environment.MachineName, CStr(MCCServerData_Row.Item("MasterServerAlternativeAddress")))
                        .StandbyServerAlternativeAddress = If(IsDBNull(MCCServerData_Row.Item("StandbyServerAlternativeAddress")), Environment.MachineName, CStr(MCCServerData_Row.Item("StandbyServerAlternativeAddress")))

                        ' Null means 0.
                        .MaxManualWrapupTime = If(IsDBNull(MCCServerData_Row.Item("MaxManualWrapupTime")), 0, CInt(MCCServerData_Row.Item("MaxManualWrapupTime")))

                        ' Null gives 3600 seconds for both pause-too-long thresholds and 2 for
                        ' no-pick. The column AgentPauseAtNoPickThreshold feeds
                        ' AgentNoPickThreshold.
                        .AgentLogoutAtPauseToLongThreshold = If(IsDBNull(MCCServerData_Row.Item("AgentLogoutAtPauseToLongThreshold")), 3600, CInt(MCCServerData_Row.Item("AgentLogoutAtPauseToLongThreshold")))
                        .AgentNoPickThreshold = If(IsDBNull(MCCServerData_Row.Item("AgentPauseAtNoPickThreshold")), 2, CInt(MCCServerData_Row.Item("AgentPauseAtNoPickThreshold")))

                        .AgentReleaseAtPauseToLongThreshold = If(IsDBNull(MCCServerData_Row.Item("AgentReleaseAtPauseToLongThreshold")), 3600, CInt(MCCServerData_Row.Item("AgentReleaseAtPauseToLongThreshold")))
                        .DefaultScript = If(IsDBNull(MCCServerData_Row.Item("DefaultScript")), "", CStr(MCCServerData_Row.Item("DefaultScript")))

                        ' Null means connecting as the Windows user, with an empty user name and
                        ' password.
                        .PowerDialerConnectAsWindowsUser = If(IsDBNull(MCCServerData_Row.Item("PowerDialerConnectAsWindowsUser")), True, CBool(MCCServerData_Row.Item("PowerDialerConnectAsWindowsUser")))
                        .PowerDialerPassword = If(IsDBNull(MCCServerData_Row.Item("PowerDialerPassword")), "", CStr(MCCServerData_Row.Item("PowerDialerPassword")))
                        .PowerDialerUser = If(IsDBNull(MCCServerData_Row.Item("PowerDialerUser")), "", CStr(MCCServerData_Row.Item("PowerDialerUser")))

                        ' Every Use switch here reads False when null.
                        .UseAgentLogoutAtNoPick = If(IsDBNull(MCCServerData_Row.Item("UseAgentLogoutAtNoPick")), False, CBool(MCCServerData_Row.Item("UseAgentLogoutAtNoPick")))
                        .UseAgentLogoutAtPauseToLong = If(IsDBNull(MCCServerData_Row.Item("UseAgentLogoutAtPauseToLong")), False, CBool(MCCServerData_Row.Item("UseAgentLogoutAtPauseToLong")))
                        .UseAgentPauseAtNoPick = If(IsDBNull(MCCServerData_Row.Item("UseAgentPauseAtNoPick")), False, CBool(MCCServerData_Row.Item("UseAgentPauseAtNoPick")))
                        .UseAgentReleaseAtPauseToLong = If(IsDBNull(MCCServerData_Row.Item("UseAgentReleaseAtPauseToLong")), False, CBool(MCCServerData_Row.Item("UseAgentReleaseAtPauseToLong")))
                        .UseForceAgentLogoutAtNoActivity = If(IsDBNull(MCCServerData_Row.Item("UseForceAgentLogoutAtNoActivity")), False, CBool(MCCServerData_Row.Item("UseForceAgentLogoutAtNoActivity")))
                        .UseLongestOpenHourAsOpenHour = If(IsDBNull(MCCServerData_Row.Item("UseLongestOpenHourAsOpenHour")), False, CBool(MCCServerData_Row.Item("UseLongestOpenHourAsOpenHour")))
                        ' The column names say Afterwork where the properties say Wrapup;
                        ' Save_ServerData writes back to the same Afterwork columns.
                        .UseLongestSkillWrapupTimeAsWrapup = If(IsDBNull(MCCServerData_Row.Item("UseLongestSkillAfterworkTimeAsAfterwork")), False, CBool(MCCServerData_Row.Item("UseLongestSkillAfterworkTimeAsAfterwork")))
                        .UseLongestSkillWaitTimeAsTimeout = If(IsDBNull(MCCServerData_Row.Item("UseLongestSkillWaitTimeAsTimeout")), False, CBool(MCCServerData_Row.Item("UseLongestSkillWaitTimeAsTimeout")))
                        .UseLongestWaitTimeThresholdAsWaitTimeThreshold = If(IsDBNull(MCCServerData_Row.Item("UseLongestWaitTimeThresholdAsWaitTimeThreshold")), False, CBool(MCCServerData_Row.Item("UseLongestWaitTimeThresholdAsWaitTimeThreshold")))
                        .UseManualOpenAsOpen = If(IsDBNull(MCCServerData_Row.Item("UseManualOpenAsOpen")), False, CBool(MCCServerData_Row.Item("UseManualOpenAsOpen")))
                        .UseSkillWrapupIfConfigured = If(IsDBNull(MCCServerData_Row.Item("UseSkillAfterworkIfConfigured")), False, CBool(MCCServerData_Row.Item("UseSkillAfterworkIfConfigured")))

                        ' Stored as seconds, with fractions allowed through CDbl; null uses the
                        ' GeneralDefinitions defaults. Save_ServerData writes TotalSeconds back.
                        .AdminSeverityUpdateTime.Error = If(IsDBNull(MCCServerData_Row.Item("AdminSeverityUpdateTimeForError")), GeneralDefinitions.AdminSeverityUpdateTime.ErrorDefault, TimeSpan.FromSeconds(CDbl(MCCServerData_Row.Item("AdminSeverityUpdateTimeForError"))))
                        .AdminSeverityUpdateTime.Warning = If(IsDBNull(MCCServerData_Row.Item("AdminSeverityUpdateTimeForWarning")), GeneralDefinitions.AdminSeverityUpdateTime.WarningDefault, TimeSpan.FromSeconds(CDbl(MCCServerData_Row.Item("AdminSeverityUpdateTimeForWarning"))))
                        .AdminSeverityUpdateTime.Info = If(IsDBNull(MCCServerData_Row.Item("AdminSeverityUpdateTimeForInfo")), GeneralDefinitions.AdminSeverityUpdateTime.InfoDefault, TimeSpan.FromSeconds(CDbl(MCCServerData_Row.Item("AdminSeverityUpdateTimeForInfo"))))

                        ' The maintenance schedule holds a handler into this module, so the
                        ' current schedule is detached before it is cleared or replaced. Otherwise
                        ' a discarded schedule could still start database optimization.
                        If IsDBNull(MCCServerData_Row.Item("DataBaseMaintenanceTime")) Then
                            If .DataBaseMaintenanceTime IsNot Nothing Then
                                Try
                                    RemoveHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                                Catch ex As Exception 'In case of no handler registration
                                End Try
                            End If
                            .DataBaseMaintenanceTime = Nothing
                        Else
                            Try
                                If .DataBaseMaintenanceTime IsNot Nothing Then RemoveHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                            Catch ex As Exception 'In case of no handler registration
                            End Try
                            ' A fresh schedule is deserialized, and its reminders are dismissed
                            ' before AddHandler runs, so any change events raised while dismissing
                            ' do not reach MaintenanceAppointmentDataChanged.
                            .DataBaseMaintenanceTime = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of MSG_Run_DatabaseMaintenance))(MCCServerData_Row.Item("DataBaseMaintenanceTime"))
                            'Dismiss all reminders inform (in case of server restart). A tamper edit automatically creates new reminders.
                            For Each appointment In .DataBaseMaintenanceTime.AllAppointments
                                For Each reminder In appointment.Reminders
                                    reminder.Dismiss()
                                Next reminder
                            Next appointment
                            'Attach the AppointmentDataChanged - Handler
                            AddHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                        End If

                    End With

                    ' The repair save passes localOnly True, so the invented serial number is
                    ' written to this server's database but not sent to the peer.
                    If DatabaseRepair Then
                        Save_ServerData(MCCServerData, True)
                    End If

                    Exit For ' Only exit loop after first entry
                Next ' end row in table
                ' Reports the total row count, although only the first row was used.
                ServerTrace.Info(MCCServerData_Table.Rows.Count, " Server Data Table elements read")
            Else ' case that file is not found
                ' With no row, defaults are set in memory only, and nothing is written until the
                ' first Save_ServerData creates the row. Some values differ from the null-column
                ' defaults above, such as SNMP version V2 and template sizes of 100000. Web chat,
                ' mail server and maintenance fields keep whatever the object already holds.
                With MCCServerData
                    ' The syslog host is set only on this branch, to this machine's name.
                    .TraceSettings.SyslogHost = Environment.MachineName
                    .SpecialActivitiesHandling = DefaultSpecialActivitiesHandling()
                    .AlarmEMailBody = String.Empty
                    .AlarmEMailSubject = String.Empty
                    .SNMPContact = ""
                    .SNMPLocation = ""
                    .SNMPComunity = "public"
                    .SNMPPort = 162
                    .SNMPSecurityName = String.Empty
                    .SNMPServer = String.Empty
                    .SNMPVersion = SNMPVersion.V2
                    .MaxMailSize = 5 * 1024 * 1024
                    .MaxCallGenerationRate = 2
                    .FaxMaxTemplateSize = 100000
                    .EMailMaxTemplateSize = 100000
                    .RegOptions = System.Text.RegularExpressions.RegexOptions.None
                    .BannedNumbers = New List(Of String)
                    .UseBest = True
                    ' The same bins as the default string used for a null column.
                    .HistogramBins = {5, 10, 15, 30, 60, 90, 120}
                    .StatisticsMaxTotalWidth = New TimeSpan(12, 0, 0)
                    .StatisticsEntryWidth = New TimeSpan(0, 15, 0)
                    .LogonToWrapup = True
                    .LogonToActivity = -1
                    .BreakReactivate = False
                    .MasterServer = Environment.MachineName
                    .StandbyServer = Environment.MachineName
                    .MaxManualWrapupTime = 0

                    .AgentLogoutAtPauseToLongThreshold = 3600
                    .AgentNoPickThreshold = 2
                    .AgentReleaseAtPauseToLongThreshold = 3600
                    .DefaultScript = ""
                    .PowerDialerConnectAsWindowsUser = True
                    .PowerDialerPassword = ""
                    .PowerDialerUser = ""

                    .UseAgentLogoutAtNoPick = False
                    .UseAgentLogoutAtPauseToLong = False
                    .UseAgentPauseAtNoPick = False
                    .UseAgentReleaseAtPauseToLong = False
                    .UseForceAgentLogoutAtNoActivity = False
                    .UseLongestOpenHourAsOpenHour = False
                    .UseLongestSkillWrapupTimeAsWrapup = False
                    .UseLongestSkillWaitTimeAsTimeout = False
                    .UseLongestWaitTimeThresholdAsWaitTimeThreshold = False
                    .UseManualOpenAsOpen = False
                    .UseSkillWrapupIfConfigured = False

                    .AdminSeverityUpdateTime.Error = GeneralDefinitions.AdminSeverityUpdateTime.ErrorDefault
                    .AdminSeverityUpdateTime.Warning = GeneralDefinitions.AdminSeverityUpdateTime.WarningDefault
                    .AdminSeverityUpdateTime.Info = GeneralDefinitions.AdminSeverityUpdateTime.InfoDefault

                End With
                ' Rows.Count is 0 on this branch, so the trace line starts with 0.
                ServerTrace.Info(MCCServerData_Table.Rows.Count, " Default Server Data Created")
            End If

            ' Database name and server always come from the current SQL connection rather than the
            ' row.
            If MCCServerData IsNot Nothing Then
                With MCCServerData
                    .DatabaseName = CurrentSQLDatabase()
                    .DatabaseServer = CurrentSQLServer()
                End With
            End If

            ' Order matters here: statistics and SNMP take the values just loaded, and
            ' CreateReplicationPartner needs the master and standby names set above.
            UpdateStatisticsConfiguration()
            SNMPAgent.SNMPGeneral.ServerData = MCCServerData
            ' Ticket tag and preview size are global ticket settings, pushed here and again after
            ' every save.
            wellevex.Tickets.Settings.TicketTAG = MCCServerData.TicketTAG
            wellevex.Tickets.Settings.PreviewSize = MCCServerData.EMailPreviewSize


            CreateReplicationPartner()

        Catch ex As Exception
            ' A failure skips the remaining steps, including statistics, SNMP and the replication
            ' partner, and leaves MCCServerData only partly filled.
            ServerTrace.Error(ex)
        Finally
            'For maintrace refresh
            Try
                ' Trace levels are applied on a background task even when loading failed, using
                ' whatever TraceSettings the configuration holds at that point. Errors inside the
                ' task are traced, and a failure to start the task is swallowed.
                Task.Factory.StartNew(
                    Sub()
                        Try
                            UpdateServerTraceLevels(MCCServerData.TraceSettings)
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End Sub)
            Catch ex As Exception
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Attached to the maintenance schedule by load and save. On any appointment change, it starts
    ''' OptimizeDatabase on a background task, but only while the schedule reports an active
    ''' appointment. Errors are traced in both the task and the handler.
    ''' </summary>
    Private Sub MaintenanceAppointmentDataChanged(sender As Object, e As MSG_Run_DatabaseMaintenance)


        Try
            'If database maintenance is active, optimize database
            If MCCServerData.DataBaseMaintenanceTime IsNot Nothing AndAlso MCCServerData.DataBaseMaintenanceTime.HasActiveAppointment Then
                'This save might be a replicate ==> another server starts optimizing
                Task.Factory.StartNew(
                    Sub()
                        Try
                            OptimizeDatabase()
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End Sub)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Removes the configuration row from the database. MCCServerData itself is not reset, and
    ''' statistics are re-initialized and re-broadcast from it afterwards.
    ''' </summary>
    Public Sub Delete_ServerData()

        ' delete all entries in DatabaseTable
        Try
            ' Rows are gathered into a list before any is deleted, so deletion never changes the
            ' collection being enumerated.
            Dim RowsToDelete As New List(Of DataRow)

            For Each MCCServerData_Row As DataRow In MCCServerData_Table.Rows
                RowsToDelete.Add(MCCServerData_Row)
            Next

            For Each MCCAgentRow As DataRow In RowsToDelete
                MCCAgentRow.Delete()
            Next

            ' Update sends the DELETE through the command builder, and AcceptChanges then clears
            ' the row states in the table.
            MCCServerData_DataAdapter.Update(MCCServerData_Table)
            MCCServerData_Table.AcceptChanges()
            UpdateStatisticsConfiguration()

        Catch ex As Exception
            ' Administrators are told of the SQL failure before it is traced.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes ServerData the live configuration, writes it to the table row and applies the side
    ''' effects. localOnly suppresses replication to the peer, and Load_ServerData uses it for its
    ''' repair save. Any exception alerts administrators as an SQL failure and skips the rest, but
    ''' trace levels are still refreshed in Finally.
    ''' </summary>
    Public Sub Save_ServerData(ByVal ServerData As Struct_ServerConfiguration, ByVal localOnly As Boolean)
        Try
            ' Locking the table object serializes saves, so two of them cannot interleave their
            ' writes to the row and to MCCServerData. Replication, statistics, SNMP and the agent
            ' broadcasts run after the lock is released.
            SyncLock MCCServerData_Table

                ' Captured before the swap so a change of UseBest can be detected after the row is
                ' saved.
                Dim AutoInitiateOutboundCall As Boolean = MCCServerData.UseBest
                ' The running state is captured here because the incoming configuration carries
                ' its own State; it is reapplied below.
                Dim FormerState As ServerState = MCCServerData.State

                ' A snapshot of the old configuration, filled through Update, so that
                ' UpdateDispatchers and GetPowerDialerClusterMember can compare old against new
                ' after the swap.
                Dim prevServerConfig As New Struct_ServerConfiguration()
                prevServerConfig.Update(MCCServerData)

                ' Agents are told about a new maximum mail size before the swap, while
                ' MCCServerData still holds the old value to compare against.
                If MCCServerData.MaxMailSize <> ServerData.MaxMailSize Then
                    Dim msg As New MSG_Agent_MaxMailFaxSize With {.MaxSize = ServerData.MaxMailSize}
                    Agent_SendAll(msg)
                End If

                'Allow otherwise not changeable serial number property
                If Not String.IsNullOrEmpty(MCCServerData.SerialNumber) Then
                    ServerData.SerialNumber = MCCServerData.SerialNumber
                End If

                ' From here on, MCCServerData is the incoming object, so reads through
                ' MCCServerData and through ServerData see the same values.
                MCCServerData = ServerData

                'Overwrite the already set server name with current SQLDatabase servername in order to give user the possibility
                'to load server data even after computer name changed
                MCCServerData.DatabaseName = CurrentSQLDatabase()
                MCCServerData.DatabaseServer = CurrentSQLServer()
                ' The server type always comes from licensing, whatever the incoming object says.
                MCCServerData.ServerType = MCCLicensingModule.Licensing.LicensingState.ServerType

                ' SetServerState acts only when the captured state differs from the incoming
                ' object's State. For example, an incoming Passive while running Active sets the
                ' new object back to Active and reruns the whole Active transition, including
                ' ports and mail.
                SetServerState(FormerState)
                ServerData.State = FormerState

                ' Dispatchers compare the previous configuration with the new one, which is why
                ' prevServerConfig had to be taken before the swap.
                DispatcherConfiguration.UpdateDispatchers(prevServerConfig)

                UpdateServerType()

                'Identify the row to save the data in
                Dim IsNewEntry As Boolean = False
                Dim MCCServerData_Row As DataRow

                ' An empty table gets a new row, which is added to the table only just before
                ' Update. Otherwise Rows(0) is overwritten, and any further rows are left
                ' untouched.
                If MCCServerData_Table.Rows.Count = 0 Then
                    IsNewEntry = True
                    MCCServerData_Row = MCCServerData_Table.NewRow
                Else
                    IsNewEntry = False
                    MCCServerData_Row = MCCServerData_Table.Rows(0)
                End If

                With ServerData
                    ' Structured values are stored as ProtoBuf blobs and read back by the matching
                    ' Deserialize calls in Load_ServerData, so a type change here needs the same
                    ' change there.
                    MCCServerData_Row.Item("Templates") = ProtoBufSerializer.Serialize(Of Templates)(.Templates)
                    MCCServerData_Row.Item("ReportLocation") = .ReportLocation
                    MCCServerData_Row.Item("ReportFileNameTemplate") = .ReportFileNameTemplate


                    ' The serial number written is the one restored from the running configuration
                    ' above, when it had one.
                    MCCServerData_Row.Item("SnmpId") = .SnmpId

                    MCCServerData_Row.Item("SerialNumber") = .SerialNumber

                    MCCServerData_Row.Item("EMailPreviewSize") = .EMailPreviewSize
                    MCCServerData_Row.Item("TicketTAG") = .TicketTAG
                    MCCServerData_Row("ID") = 1 ' Temporary to avoid Wustentaltax in the Database which causes allways-false Contains

                    MCCServerData_Row.Item("RejectOutboundCallOnPreviewTimeout") = .RejectOutboundCallOnPreviewTimeout

                    ' Skill and language references are stored as IDs, with 0 standing for
                    ' Nothing.
                    MCCServerData_Row.Item("WebChatDefaultSkill") = If(.WebChatDefaultSkill IsNot Nothing, .WebChatDefaultSkill.ID, 0)
                    MCCServerData_Row.Item("WebChatDefaultLanguage") = If(.WebChatDefaultLanguage IsNot Nothing, .WebChatDefaultLanguage.ID, 0)
                    MCCServerData_Row.Item("WebChatMaxTemplateSize") = .WebChatMaxTemplateSize
                    ' CInt rounds to whole seconds, so 90.4 seconds is stored as 90.
                    MCCServerData_Row.Item("MaxPrivateQueueTime") = CInt(.MaxPrivateQueueTime.TotalSeconds)

                    MCCServerData_Row.Item("SpecialActivitiesHandling") = ProtoBufSerializer.Serialize(Of ConcurrentDictionary(Of Struct_Activity, Boolean))(.SpecialActivitiesHandling)

                    MCCServerData_Row.Item("AlarmEMailBody") = .AlarmEMailBody
                    MCCServerData_Row.Item("AlarmEMailSubject") = .AlarmEMailSubject

                    MCCServerData_Row.Item("SNMPContact") = .SNMPContact
                    MCCServerData_Row.Item("SNMPLocation") = .SNMPLocation
                    MCCServerData_Row.Item("SNMPComunity") = .SNMPComunity
                    MCCServerData_Row.Item("SNMPPort") = .SNMPPort
                    MCCServerData_Row.Item("SNMPSecurityName") = .SNMPSecurityName
                    MCCServerData_Row.Item("SNMPServer") = .SNMPServer
                    MCCServerData_Row.Item("SNMPVersion") = .SNMPVersion

                    MCCServerData_Row.Item("TraceSettings") = ProtoBufSerializer.Serialize(Of Struct_TraceSettings)(.TraceSettings)
                    MCCServerData_Row.Item("MaxAutomaticCallGenerationRate") = .MaxCallGenerationRate

                    MCCServerData_Row.Item("FaxMaxTemplateSize") = .FaxMaxTemplateSize
                    MCCServerData_Row.Item("EMailMaxTemplateSize") = .EMailMaxTemplateSize

                    MCCServerData_Row.Item("MaxMailSize") = .MaxMailSize

                    ' The shared regex options change while the row is still being filled, before
                    ' the database Update, so they stay changed even if the Update then fails.
                    VellaTo.RegExParser.RegExOptions = .RegOptions
                    MCCServerData_Row.Item("RegOptions") = (.RegOptions)

                    MCCServerData_Row.Item("EMailAttachedDataFilter") = ProtoBufSerializer.Serialize(Of AttachedDataFilter)(.EMailConfiguration.AttachedDataFilter)
                    MCCServerData_Row.Item("FaxAttachedDataFilter") = ProtoBufSerializer.Serialize(Of AttachedDataFilter)(.FaxConfiguration.AttachedDataFilter)
                    MCCServerData_Row.Item("FaxAttachedDataFromHeader") = ProtoBufSerializer.Serialize(Of HeaderAttachedDataFilter)(.FaxConfiguration.HeaderAttachedDataFilter)
                    MCCServerData_Row.Item("EMailAttachedDataFromHeader") = ProtoBufSerializer.Serialize(Of HeaderAttachedDataFilter)(.EMailConfiguration.HeaderAttachedDataFilter)

                    'Default Language (EMail)
                    If .DefaultLanguageEMail IsNot Nothing Then
                        MCCServerData_Row.Item("DefaultLanguageEMail") = .DefaultLanguageEMail.ID
                    Else
                        MCCServerData_Row.Item("DefaultLanguageEMail") = 0
                    End If
                    'Default Language (FAX)
                    If .DefaultLanguageFAX IsNot Nothing Then
                        MCCServerData_Row.Item("DefaultLanguageFAX") = .DefaultLanguageFAX.ID
                    Else
                        MCCServerData_Row.Item("DefaultLanguageFAX") = 0
                    End If
                    'Default Skill (EMail)
                    If .DefaultSkillEMail IsNot Nothing Then
                        MCCServerData_Row.Item("DefaultSkillEMail") = .DefaultSkillEMail.ID
                    Else
                        MCCServerData_Row.Item("DefaultSkillEMail") = 0
                    End If
                    'Default Skill (FAX)
                    If .DefaultSkillFAX IsNot Nothing Then
                        MCCServerData_Row.Item("DefaultSkillFAX") = .DefaultSkillFAX.ID
                    Else
                        MCCServerData_Row.Item("DefaultSkillFAX") = 0
                    End If

                    ' Each mail server block is written only when its settings object exists; when
                    ' it is Nothing, those columns keep their previous values. The UseSpecific
                    ' columns are always written as True.
                    If .EMailConfiguration.SMTPServer IsNot Nothing Then
                        MCCServerData_Row.Item("MAILSMTPPassword") = .EMailConfiguration.SMTPServer.Password
                        MCCServerData_Row.Item("MAILSMTPPort") = .EMailConfiguration.SMTPServer.Port
                        MCCServerData_Row.Item("MAILSMTPServer") = .EMailConfiguration.SMTPServer.Host
                        MCCServerData_Row.Item("MAILSMTPUser") = .EMailConfiguration.SMTPServer.User
                        MCCServerData_Row.Item("MAILSMTPSSL") = .EMailConfiguration.SMTPServer.EnableSSL
                        MCCServerData_Row.Item("SMTPEMAILTrustAllCertificates") = .EMailConfiguration.SMTPServer.TrustAllCertificates
                        MCCServerData_Row.Item("UseSpecificMailSMTPSettings") = True
                        MCCServerData_Row.Item("MailSenderDisplay") = .EMailConfiguration.SMTPServer.SenderDisplayName
                        MCCServerData_Row.Item("MailSenderEmail") = .EMailConfiguration.SMTPServer.SenderEmail
                    End If

                    If .EMailConfiguration.POPServer IsNot Nothing Then
                        MCCServerData_Row.Item("MAILPOPPassword") = .EMailConfiguration.POPServer.Password
                        MCCServerData_Row.Item("MAILPOPPort") = .EMailConfiguration.POPServer.Port
                        MCCServerData_Row.Item("MAILPOPServer") = .EMailConfiguration.POPServer.Host
                        MCCServerData_Row.Item("MAILPOPUser") = .EMailConfiguration.POPServer.User
                        MCCServerData_Row.Item("MAILPOPSSL") = .EMailConfiguration.POPServer.EnableSSL
                        MCCServerData_Row.Item("POPEMAILTrustAllCertificates") = .EMailConfiguration.POPServer.TrustAllCertificates
                        MCCServerData_Row.Item("UseSpecificMailPOPSettings") = True
                    End If

                    ' Fax SMTP additionally stores the Receivers string in FaxReceiver.
                    If .FaxConfiguration.SMTPServer IsNot Nothing Then
                        MCCServerData_Row.Item("FaxSMTPPassword") = .FaxConfiguration.SMTPServer.Password
                        MCCServerData_Row.Item("FaxSMTPPort") = .FaxConfiguration.SMTPServer.Port
                        MCCServerData_Row.Item("FaxSMTPServer") = .FaxConfiguration.SMTPServer.Host
                        MCCServerData_Row.Item("FaxSMTPUser") = .FaxConfiguration.SMTPServer.User
                        MCCServerData_Row.Item("FaxSMTPSSL") = .FaxConfiguration.SMTPServer.EnableSSL
                        MCCServerData_Row.Item("SMTPFAXTrustAllCertificates") = .FaxConfiguration.SMTPServer.TrustAllCertificates
                        MCCServerData_Row.Item("FaxReceiver") = .FaxConfiguration.SMTPServer.Receivers
                        MCCServerData_Row.Item("FAXSenderDisplay") = .FaxConfiguration.SMTPServer.SenderDisplayName
                        MCCServerData_Row.Item("FAXSenderEmail") = .FaxConfiguration.SMTPServer.SenderEmail
                        MCCServerData_Row.Item("UseSpecificFaxSMTPSettings") = True
                    End If

                    If .FaxConfiguration.POPServer IsNot Nothing Then
                        MCCServerData_Row.Item("FaxPOPPassword") = .FaxConfiguration.POPServer.Password
                        MCCServerData_Row.Item("FaxPOPPort") = .FaxConfiguration.POPServer.Port
                        MCCServerData_Row.Item("FaxPOPServer") = .FaxConfiguration.POPServer.Host
                        MCCServerData_Row.Item("FaxPOPUser") = .FaxConfiguration.POPServer.User
                        MCCServerData_Row.Item("FaxPOPSSL") = .FaxConfiguration.POPServer.EnableSSL
                        MCCServerData_Row.Item("POPFaxTrustAllCertificates") = .FaxConfiguration.POPServer.TrustAllCertificates
                        MCCServerData_Row.Item("UseSpecificFaxPOPSettings") = True
                    End If

                    ' The skill filters are serialized, and the ACD assignment from
                    ' Load_ServerData is repeated, so running ACDs take the edited filters without
                    ' a reload.
                    MCCServerData_Row.Item("MailSkillFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.EMailConfiguration.SkillFilter)
                    MCCServerData_Row.Item("FaxSkillFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.FaxConfiguration.SkillFilter)
                    'build acd Email and Fax dict
                    For Each acd In Get_ACD_List()
                        acd.EMail_SkillFilters = .EMailConfiguration.SkillFilter(acd.ID)
                        acd.Fax_SkillFilters = .FaxConfiguration.SkillFilter(acd.ID)
                    Next
                    MCCServerData_Row.Item("MailLanguageFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.EMailConfiguration.LanguageFilter)
                    MCCServerData_Row.Item("FaxLanguageFilters") = ProtoBufSerializer.Serialize(Of RegExpFilter)(.FaxConfiguration.LanguageFilter)

                    ' Turns the banned number list back into the single string that
                    ' Load_ServerData splits with the same helper.
                    MCCServerData_Row.Item("BannedNumbers") = CreateRegularExpressionList(.BannedNumbers)

                    MCCServerData_Row.Item("UseBest") = .UseBest
                    ' Bins go back to a comma string. Histogram length and width go back as
                    ' seconds, so 12 hours becomes 43200 and 15 minutes becomes 900.
                    MCCServerData_Row.Item("HistogramCumulationPoints") = MakeCumulationPointString(.HistogramBins)
                    MCCServerData_Row.Item("HistogramLength") = .StatisticsMaxTotalWidth.TotalSeconds
                    MCCServerData_Row.Item("HistogramWidth") = .StatisticsEntryWidth.TotalSeconds

                    MCCServerData_Row.Item("LogonToWrapup") = .LogonToWrapup
                    MCCServerData_Row.Item("LogonToActivity") = .LogonToActivity
                    MCCServerData_Row.Item("BreakReactivate") = .BreakReactivate
                    MCCServerData_Row.Item("MasterServer") = .MasterServer
                    MCCServerData_Row.Item("StandbyServer") = .StandbyServer

                    MCCServerData_Row.Item("MasterServerAlternativeAddress") = .MasterServerAlternativeAddress
                    MCCServerData_Row.Item("StandbyServerAlternativeAddress") = .StandbyServerAlternativeAddress
                    MCCServerData_Row.Item("MaxManualWrapupTime") = .MaxManualWrapupTime


                    MCCServerData_Row.Item("DefaultScript") = .DefaultScript

                    MCCServerData_Row.Item("UseAgentPauseAtNoPick") = .UseAgentPauseAtNoPick
                    MCCServerData_Row.Item("AgentPauseAtNoPickThreshold") = .AgentNoPickThreshold
                    MCCServerData_Row.Item("UseAgentLogoutAtNoPick") = .UseAgentLogoutAtNoPick
                    MCCServerData_Row.Item("AgentLogoutAtPauseToLongThreshold") = .AgentLogoutAtPauseToLongThreshold
                    MCCServerData_Row.Item("UseAgentReleaseAtPauseToLong") = .UseAgentReleaseAtPauseToLong
                    MCCServerData_Row.Item("UseAgentLogoutAtPauseToLong") = .UseAgentLogoutAtPauseToLong
                    MCCServerData_Row.Item("AgentReleaseAtPauseToLongThreshold") = .AgentReleaseAtPauseToLongThreshold

                    MCCServerData_Row.Item("UseForceAgentLogoutAtNoActivity") = .UseForceAgentLogoutAtNoActivity

                    MCCServerData_Row.Item("UseLongestSkillWaitTimeAsTimeout") = .UseLongestSkillWaitTimeAsTimeout
                    MCCServerData_Row.Item("UseLongestSkillAfterworkTimeAsAfterwork") = .UseLongestSkillWrapupTimeAsWrapup
                    MCCServerData_Row.Item("UseSkillAfterworkIfConfigured") = .UseSkillWrapupIfConfigured
                    MCCServerData_Row.Item("UseLongestWaitTimeThresholdAsWaitTimeThreshold") = .UseLongestWaitTimeThresholdAsWaitTimeThreshold
                    MCCServerData_Row.Item("UseLongestOpenHourAsOpenHour") = .UseLongestOpenHourAsOpenHour
                    MCCServerData_Row.Item("UseManualOpenAsOpen") = .UseManualOpenAsOpen

                    ' The stored value is fixed and no property feeds it.
                    MCCServerData_Row.Item("UseVIPFirst") = True 'OBSOLETE but DB Field must be filled. so set true for -Empty-

                    MCCServerData_Row.Item("PowerDialerConnectAsWindowsUser") = .PowerDialerConnectAsWindowsUser
                    MCCServerData_Row.Item("PowerDialerPassword") = .PowerDialerPassword
                    MCCServerData_Row.Item("PowerDialerUser") = .PowerDialerUser

                    ' Null and non-null schedules are both serialized here; the block below then
                    ' attaches the change handler to the new schedule.
                    MCCServerData_Row.Item("DataBaseMaintenanceTime") = ProtoBufSerializer.Serialize(Of RentaRen.RentaRen(Of MSG_Run_DatabaseMaintenance))(.DataBaseMaintenanceTime)
                    MCCServerData_Row.Item("AdminSeverityUpdateTimeForError") = .AdminSeverityUpdateTime.Error.TotalSeconds
                    MCCServerData_Row.Item("AdminSeverityUpdateTimeForWarning") = .AdminSeverityUpdateTime.Warning.TotalSeconds
                    MCCServerData_Row.Item("AdminSeverityUpdateTimeForInfo") = .AdminSeverityUpdateTime.Info.TotalSeconds
                    MCCServerData_Row.Item("RecordingFileLocation") = .RecordingFileLocation
                    MCCServerData_Row.Item("RecordingFileNameTemplate") = .RecordingFileNameTemplate

                    ' When a schedule is present, the handler is removed and then added again. A
                    ' schedule that was already subscribed, such as the same object saved again,
                    ' therefore ends up with one subscription rather than two.
                    If .DataBaseMaintenanceTime Is Nothing Then
                        If .DataBaseMaintenanceTime IsNot Nothing Then
                            Try
                                RemoveHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                            Catch ex As Exception 'In case of no handler registration
                            End Try
                        End If
                        .DataBaseMaintenanceTime = Nothing
                    Else
                        Try
                            RemoveHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                        Catch ex As Exception 'In case of no handler registration
                        End Try
                        AddHandler .DataBaseMaintenanceTime.OnAppointmentDataChanged, AddressOf MaintenanceAppointmentDataChanged
                    End If
                End With

                ' Update issues an INSERT or UPDATE through the command builder. AcceptChanges
                ' then marks the row unchanged, so the next save sends only its own edits.
                If IsNewEntry Then MCCServerData_Table.Rows.Add(MCCServerData_Row)
                MCCServerData_DataAdapter.Update(MCCServerData_Table)
                MCCServerData_Table.AcceptChanges()

                'Change AutoInitiateOutboundCall of all agents
                If AutoInitiateOutboundCall <> MCCServerData.UseBest Then
                    Try
                        For Each loggedInAgent In GetLoggedInAgents()
                            Task.Factory.StartNew(Sub()
                                                      Try
                                                          loggedInAgent.LoadProfiles()
                                                      Catch ex As Exception
                                                          ServerTrace.Error(ex)
                                                      End Try
                                                  End Sub)
                        Next
                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                End If

                Try

                    ' Returns the cluster member whose UseForDialer flag flipped between the old
                    ' and new configuration. If there is one, the power dialer is marked logged
                    ' off and logged on again in the background.
                    Dim PCM As Struct_PBXClusterMember = GetPowerDialerClusterMember(prevServerConfig.PBXClusterMembers, ServerData.PBXClusterMembers)

                    If PCM IsNot Nothing Then 'PowerDialerLogon Do Reset
                        PowerDialerPhoneLoggedOn = False
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      ' Credentials are read from MCCServerData when the
                                                      ' task runs, which by then is the saved
                                                      ' configuration.
                                                      Dim PowerDialerLogonData As New VellaTo.GeneralDefinitions.Struct_PowerDialerLogonData With {.Password = MCCServerData.PowerDialerPassword, .UserName = MCCServerData.PowerDialerUser, .UseWindowsLogon = MCCServerData.PowerDialerConnectAsWindowsUser}
                                                      LogonPowerDialer(PowerDialerLogonData)
                                                  Catch ex As Exception
                                                      ServerTrace.Error(ex)
                                                  End Try
                                              End Sub)

                    End If
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try


                ' Cluster members are persisted through their own admin module after the main row
                ' has been saved.
                PBXClusterMemberAdminTasks.Save_PBXClusterMembers(ServerData.PBXClusterMembers)

                ' Uses the state captured before the swap, which was also written back onto
                ' ServerData above.
                UpdateServerStateViaDispatcher(FormerState, ServerStateChangeSource.RequestByAdmin) 'To update the states in Maintainer and Wallboard and others.
            End SyncLock

            ' Replication runs outside the lock, and only when a peer client exists and localOnly
            ' is False. The message carries the same object that is now MCCServerData.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim msg As New MSG_Save_ServerConfiguration With {.ServerData = ServerData}
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

            ' Statistics are rebuilt and the configuration broadcast after the lock is released,
            ' followed by the trace settings for all clients.
            UpdateStatisticsConfiguration()
            SendTraceSettings()


            SNMPAgent.SNMPGeneral.ServerData = MCCServerData

            ' SNMP runs only when a target server is set and the SERVER_SNMP feature is actually
            ' booked. If it is requested but not booked, the listeners stop and the request is
            ' withdrawn. With no server set, the same stop and withdrawal happen.
            If Not String.IsNullOrEmpty(MCCServerData.SNMPServer) Then
                ServerFeatureSetRequester.RequestAdditionalFeature(FeatureType.SERVER_SNMP)
                If ServerFeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_SNMP) Then
                    StartSNMPListener()
                Else
                    StopSNMPListeners(UnregisterReason.ConfigurationChanged)
                    ServerFeatureSetRequester.TryRemoveFeature(FeatureType.SERVER_SNMP)
                End If
            Else
                StopSNMPListeners(UnregisterReason.ConfigurationChanged)
                ServerFeatureSetRequester.TryRemoveFeature(FeatureType.SERVER_SNMP)
            End If


            ' Every agent receives the default script and the reject-on-preview-timeout flag after
            ' each save, whether or not they changed.
            Dim ActivityScriptMSG As New MSG_Agent_Script With {.ScriptCode = MCCServerData.DefaultScript}
            Agent_SendAll(ActivityScriptMSG)

            Dim msgRejectOutboundCallOnPreviewTimeout As New MSG_Server_RejectOutboundCallOnPreviewTimeout With {.State = MCCServerData.RejectOutboundCallOnPreviewTimeout}
            Agent_SendAll(msgRejectOutboundCallOnPreviewTimeout)

            wellevex.Tickets.Settings.TicketTAG = MCCServerData.TicketTAG
            wellevex.Tickets.Settings.PreviewSize = MCCServerData.EMailPreviewSize


        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        Finally
            'For setting trace levels
            Try
                ' Trace levels are refreshed on a background task whether or not the save
                ' succeeded; here a failure to start the task is traced.
                Task.Factory.StartNew(
                    Sub()
                        Try
                            UpdateServerTraceLevels(MCCServerData.TraceSettings)
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End Sub)
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
        End Try
    End Sub


    ''' <summary>
    ''' Keeps MasterStandby_PeerServer pointed at the other member of the pair. A master connects to
    ''' the configured standby and a standby to the configured master; any other server type leaves
    ''' the client as it is. Connect runs on a background task, so the lock is released without
    ''' waiting for the peer to answer.
    ''' </summary>
    Public Sub CreateReplicationPartner()
        SyncLock CreateLock

            Try
                Select Case MCCServerData.ServerType
                    Case wellevex.ServerType.Master
                        If MasterStandby_PeerServer Is Nothing Then
                            ' Only TriState.True counts as the same host, so False and UseDefault
                            ' both lead to a client. For example, on a master with MasterServer A
                            ' and StandbyServer B, a client for B is created.
                            If HostsEqual(MCCServerData.MasterServer, MCCServerData.StandbyServer) <> TriState.True Then
                                MasterStandby_PeerServer = New ReplicationClient(MCCServerData.StandbyServer)
                                Task.Factory.StartNew(Sub()
                                                          Try
                                                              MasterStandby_PeerServer.Connect()
                                                          Catch ex As Exception
                                                              ServerTrace.Error(ex)
                                                          End Try
                                                      End Sub)
                            End If
                        Else
                            ' An existing client is replaced only when its host differs from the
                            ' configured standby; a client with a matching host is kept as it is,
                            ' whatever its connection state.
                            If HostsEqual(MasterStandby_PeerServer.ServeName, MCCServerData.StandbyServer) <> TriState.True Then
                                ' The old client is closed before the field is reassigned, so its
                                ' connection is released before a client for the new host exists.
                                MasterStandby_PeerServer.Close()
                                MasterStandby_PeerServer = Nothing
                                MasterStandby_PeerServer = New ReplicationClient(MCCServerData.StandbyServer)
                                Task.Factory.StartNew(Sub()
                                                          Try
                                                              MasterStandby_PeerServer.Connect()
                                                          Catch ex As Exception
                                                              ServerTrace.Error(ex)
                                                          End Try
                                                      End Sub)
                            End If
                        End If

                    ' Mirrors the master case, with MasterServer as the target.
                    Case wellevex.ServerType.Standby
                        If MasterStandby_PeerServer Is Nothing Then
                            If HostsEqual(MCCServerData.MasterServer, MCCServerData.StandbyServer) <> TriState.True Then
                                MasterStandby_PeerServer = New ReplicationClient(MCCServerData.MasterServer)
                                Task.Factory.StartNew(Sub()
                                                          Try
                                                              MasterStandby_PeerServer.Connect()
                                                          Catch ex As Exception
                                                              ServerTrace.Error(ex)
                                                          End Try
                                                      End Sub)
                            End If
                        Else
                            If HostsEqual(MasterStandby_PeerServer.ServeName, MCCServerData.MasterServer) <> TriState.True Then
                                MasterStandby_PeerServer.Close()
                                MasterStandby_PeerServer = Nothing
                                MasterStandby_PeerServer = New ReplicationClient(MCCServerData.MasterServer)
                                Task.Factory.StartNew(Sub()
                                                          Try
                                                              MasterStandby_PeerServer.Connect()
                                                          Catch ex As Exception
                                                              ServerTrace.Error(ex)
                                                          End Try
                                                      End Sub)
                            End If
                        End If
                End Select
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies the histogram sizes into StatisticsConfiguration as whole seconds, so a 15 minute
    ''' entry width becomes 900 and a 12 hour total becomes 43200. It then re-initializes the
    ''' realtime statistics and broadcasts the configuration to all clients. Failures are traced and
    ''' not rethrown, so callers continue.
    ''' </summary>
    Private Sub UpdateStatisticsConfiguration()

        Try
            With StatisticsConfiguration
                .EntryWidth = CInt(MCCServerData.StatisticsEntryWidth.TotalSeconds)
                .MaxTotalWidth = CInt(MCCServerData.StatisticsMaxTotalWidth.TotalSeconds)
                .HistogramBins = MCCServerData.HistogramBins
            End With

            ' Conversation statistics are initialized before agent statistics, and both take the
            ' StatisticsConfiguration object just updated along with the current skills and
            ' languages.
            RealtimeConversationStatistics.Init(Skills.Values, Languages.Values, StatisticsConfiguration)

            RealtimeAgentStatistics.Init(GetAgents(), Skills.Values, Languages.Values, StatisticsConfiguration)

            SendAll(New MSG_ServerConfiguration With {.ServerData = MCCServerData})

        Catch ex As Exception
            ServerTrace.Error("UpdateStatisticsConfiguration failed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches members by Offset and returns the one from a pair whose UseForDialer flags differ,
    ''' taking the side whose flag is True. For example, old Offset 2 with True and new Offset 2
    ''' with False returns the old member. Members in only one list are ignored. Nothing means no
    ''' flipped pair or an exception, which is traced.
    ''' </summary>
    Private Function GetPowerDialerClusterMember(ByVal OldCluster As List(Of VellaTo.GeneralDefinitions.Struct_PBXClusterMember), ByVal NewCluster As List(Of VellaTo.GeneralDefinitions.Struct_PBXClusterMember)) As VellaTo.GeneralDefinitions.Struct_PBXClusterMember

        Try

            If OldCluster IsNot Nothing Then
                For Each ClusterMember In OldCluster
                    ' FirstOrDefault takes the first match, so when offsets are duplicated, only
                    ' the first new member with that offset is compared.
                    Dim PC = NewCluster.Where(Function(CL) CL.Offset = ClusterMember.Offset).FirstOrDefault()

                    If PC IsNot Nothing Then
                        If ClusterMember.UseForDialer <> PC.UseForDialer Then
                            If ClusterMember.UseForDialer Then
                                Return ClusterMember
                            Else
                                Return PC
                            End If
                        End If
                    End If
                Next
            End If

            ' The second pass compares from the new list's side with the same rule, again
            ' returning whichever member of the pair has the flag set.
            If NewCluster IsNot Nothing Then
                For Each ClusterMember In NewCluster
                    Dim PC = OldCluster.Where(Function(CL) CL.Offset = ClusterMember.Offset).FirstOrDefault()

                    If PC IsNot Nothing Then
                        If ClusterMember.UseForDialer <> PC.UseForDialer Then
                            If PC.UseForDialer Then
                                Return PC
                            Else
                                Return ClusterMember
                            End If
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return Nothing


    End Function

    ''' <summary>
    ''' Pushes the configured trace settings to logged-in agents, administrators, wallboards, and
    ''' the primary and standby dispatchers of each PBX cluster member, each with the same syslog
    ''' host. A failure while sending to agents or to one cluster member is traced, and the
    ''' remaining sends still run.
    ''' </summary>
    Private Sub SendTraceSettings()

        Try
            Try

                ' All six agent trace keys set to Off, sent to agents that are not selected for
                ' tracing, so their levels are switched off rather than left as they were.
                Dim AgentNullSetting As New Dictionary(Of wellevex.Tracing.Agent_TraceKeys, TraceLevel)

                With AgentNullSetting
                    .Add(wellevex.Tracing.Agent_TraceKeys.Agent, TraceLevel.Off)
                    .Add(wellevex.Tracing.Agent_TraceKeys.Data, TraceLevel.Off)
                    .Add(wellevex.Tracing.Agent_TraceKeys.Line, TraceLevel.Off)
                    .Add(wellevex.Tracing.Agent_TraceKeys.Messaging, TraceLevel.Off)
                    .Add(wellevex.Tracing.Agent_TraceKeys.Script, TraceLevel.Off)
                    .Add(wellevex.Tracing.Agent_TraceKeys.Reporting, TraceLevel.Off)
                End With

                ' Agent
                For Each loggedInAgent In GetLoggedInAgents()
                    If MCCServerData.TraceSettings.Agents.Contains(loggedInAgent.ID) Then 'If this agent is in the Agents projection of ServerConfig take this
                        loggedInAgent.SendMessage(New MSG_Agent_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = MCCServerData.TraceSettings.Agent})
                    Else 'Otherwise set all trace levels null
                        loggedInAgent.SendMessage(New MSG_Agent_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = AgentNullSetting})
                    End If

                Next
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            'Maintainer
            Admin_SendAll(New MSG_Admin_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = MCCServerData.TraceSettings.Administrator})

            ' Wallboard
            Wallboard_SendAll(New MSG_Wallboard_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = MCCServerData.TraceSettings.Wallboard})


            'Check if we have a PBX cluster member
            If MCCServerData.PBXClusterMembers IsNot Nothing Then

                ' Each member's primary and standby PBX servers are looked up by name among the
                ' connected dispatchers; empty names and names without a connected dispatcher are
                ' skipped.
                For Each PBXClusterMember In MCCServerData.PBXClusterMembers
                    Try
                        ' A missing dispatcher dictionary ends the whole method through Exit Sub,
                        ' not just this member; the administrator and wallboard messages have
                        ' already gone out.
                        If StandbyDispatcherClient.Dispatchers Is Nothing Then Exit Sub
                        If PBXClusterMember IsNot Nothing Then

                            If Not String.IsNullOrEmpty(PBXClusterMember.PBXServer) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(PBXClusterMember.PBXServer) Then
                                'Every Connected Dispatcher is besides the config message the worst place to reconfigure tracelevels.
                                StandbyDispatcherClient.Dispatchers(PBXClusterMember.PBXServer).SendMessage(New MSG_Dispatcher_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = MCCServerData.TraceSettings.Dispatcher})
                            End If

                            If Not String.IsNullOrEmpty(PBXClusterMember.PBXStandby) AndAlso StandbyDispatcherClient.Dispatchers.ContainsKey(PBXClusterMember.PBXStandby) Then
                                'Every Connected Dispatcher is besides the config message the worst place to reconfigure tracelevels.
                                StandbyDispatcherClient.Dispatchers(PBXClusterMember.PBXStandby).SendMessage(New MSG_Dispatcher_TraceSettings With {.Sysloghost = MCCServerData.TraceSettings.SyslogHost, .TraceSettings = MCCServerData.TraceSettings.Dispatcher})
                            End If
                        End If
                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                Next
            Else
                ServerTrace.Verbose("No PBX cluster member configured.")
            End If

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Performs the state change and its side effects only when the new state differs from the
    ''' current one. Active writes the online event, opens ports and restarts mail retrieval.
    ''' Synchronisation writes the offline event, closes ports and drops conversations. Every other
    ''' state writes the down event and closes ports with the failover reason. The log file head is
    ''' sent on every call, changed or not.
    ''' </summary>
    Public Sub SetServerState(ByVal State As ServerState)
        Try

            If MCCServerData.State <> State Then

                MCCServerData.State = State
                UpdateTraceHeads()

                Dim Message As MSG_Dispatcher_ServerState = Nothing
                ' Only a master announces its state to the dispatchers, including its version; on
                ' any other server type, Message stays Nothing and nothing is sent.
                If MCCServerData.ServerType = wellevex.ServerType.Master Then
                    ' StackFrame(1) names the calling method, so the trace shows which code
                    ' requested the change.
                    StandbyTrace.Info("######## --> Server(", MCCServerData.MasterServer, ") State set to ", State, " [", MCCServerData.State, ",", MCCServerData.ServerType.ToString(), "]  from Source ", ServerStateChangeSource.Server.ToString() & " :: ", (New StackFrame(1, True)).GetMethod().Name)
                    Message = New MSG_Dispatcher_ServerState With {.ServerAddress = MCCServerData.MasterServer, .StateChangeSource = ServerStateChangeSource.Server, .ServerType = wellevex.ServerType.Master, .State = State, .Version = AssemblyChecker.GetAssemblyVersion()}
                End If

                If Message IsNot Nothing Then DispatcherConfiguration.SendDispatcherMessage_ALL(Message)


                Select Case State

                    Case ServerState.Active
                        WriteEventLog(LogSources.Server, EventLogID.ServerOnline, Environment.MachineName)

                        OpenPorts()
                        loadStoredEMails()

                    Case ServerState.Synchronisation
                        WriteEventLog(LogSources.Server, EventLogID.ServerOffline, Environment.MachineName)
                        ClosePorts(UnregisterReason.InSynchronisation)
                        unloadCurrentEMails()

                    Case Else
                        WriteEventLog(LogSources.Server, EventLogID.ServerDown, Environment.MachineName)
                        ClosePorts(UnregisterReason.Failover)
                        unloadCurrentEMails()

                End Select

                ' Any state except Passive caps the TCP send buffer at 3000 messages; Passive
                ' raises the cap to Integer.MaxValue.
                If State <> ServerState.Passive Then
                    TCPConnection.MaxMessagesInSendBuffer = 3000
                Else
                    TCPConnection.MaxMessagesInSendBuffer = Integer.MaxValue
                End If

            End If


            SendLogFileHead()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Called on entering Active; mail retrieval is restarted through StartEmailRetrieving.
    ''' </summary>
    Private Sub loadStoredEMails()
        StartEmailRetrieving()
    End Sub

    ''' <summary>
    ''' Sends an unregister with reason InSynchronisation for every entry in Conversations, on both
    ''' the synchronisation and the failover path. It then empties Conversations and
    ''' InboundConversations. Clients are told before the clear, while each GUID and ID is still
    ''' available.
    ''' </summary>
    Private Sub unloadCurrentEMails()
        For Each currConv As Conversation In Conversations.Values
            Dim UnregisterConversation As New MSG_Conversation_Unregister With {.GUID = currConv.GUID, .ConversationID = currConv.ConversationID, .Reason = UnregisterReason.InSynchronisation}
            SendAll(UnregisterConversation)
        Next
        InboundConversations.Clear()
        Conversations.Clear()
    End Sub

    ''' <summary>
    ''' Builds the state-and-type prefix for trace lines, padded to 20 characters: Active and Master
    ''' give "Active Master", 13 characters plus 7 spaces. On an exception, the error is traced and
    ''' the empty string is returned.
    ''' </summary>
    Public Function ServerStateTraceHead() As String
        Try
            Return $"{MCCServerData.State.ToString()} {MCCServerData.ServerType.ToString()}".PadRight(20)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return String.Empty
    End Function


    ''' <summary>
    ''' Every SpecialActivity value below zero becomes an activity with that ID and its enum name,
    ''' mapped to True; non-negative values are left out, so a member valued -2 would give ID -2.
    ''' TryAdd skips a duplicate key, and on an exception the entries added so far are returned.
    ''' </summary>
    Private Function DefaultSpecialActivitiesHandling() As ConcurrentDictionary(Of Struct_Activity, Boolean)
        Dim result As New ConcurrentDictionary(Of Struct_Activity, Boolean)

        Try
            For Each specActivity In [Enum].GetValues(GetType(SpecialActivity))
                Dim intValue = CInt(specActivity)
                If intValue < 0 Then
                    result.TryAdd(New Struct_Activity With {.ID = intValue, .Name = CType(intValue, SpecialActivity).ToString()}, True) 'Handle all special activities
                End If
            Next

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Sends the test mail the administrator asked for through the given SMTP settings. Returns
    ''' Nothing when it was sent, else the error text.
    ''' </summary>
    Public Function CheckSMTPSettings(Message As MSG_Check_SMTP_Settings) As String
        Try
            ' The body is sent as HTML, and the sender is built from the display name and address.
            ' MailboxAddress.Parse throws on a malformed recipient, and that message is returned
            ' like any other failure.
            Dim Mail As New MimeKit.MimeMessage()
            Mail.From.Add(New MimeKit.MailboxAddress(Message.FromDisplayName, Message.From))
            Mail.To.Add(MimeKit.MailboxAddress.Parse(Message.To))
            Mail.Subject = Message.Subject
            Mail.Body = New MimeKit.TextPart(MimeKit.Text.TextFormat.Html) With {.Text = Message.Body}
            ' Using disposes the client whether or not Send throws, so a failed test does not
            ' leave the connection open.
            Using Client = Message.Configuration.TryCreateSmtpClient()
                Client.Send(Mail)
                Client.Disconnect(True)
            End Using
            Return Nothing
        Catch ex As Exception
            ServerTrace.Error(ex)
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Connects and logs on to the given POP3 mailbox. Returns Nothing on success, else the error
    ''' text.
    ''' </summary>
    Public Function CheckPOP3Settings(Configuration As MailServerSettings) As String
        Try
            ' Creating the client is the whole test: nothing is read from the mailbox before
            ' disconnecting, and any failure is traced and returned as its message.
            Using Client = Configuration.TryCreatePopClient()
                Client.Disconnect(True)
            End Using
            Return Nothing
        Catch ex As Exception
            ServerTrace.Error(ex)
            Return ex.Message
        End Try
    End Function

End Module
