' Holds the administrator client's in-memory state and the TCP link it uses to reach the server.
' The AdminAPI part creates one keyed collection per kind of configuration object and empties them
' on Clear. It filters agents for display by the logged-in administrator's per-skill permissions
' and stamps every collection's trace output with the "admin [server]" name. AdminServerConnection
' opens the link on port 6001 when Server is assigned and opens a new link after a lost connection
' or a failed attempt while ProceedTryConnect is true. The small EventArgs classes at the end
' carry licensing, culture and agent results to event handlers.
Option Explicit On
Option Strict On

Imports System.Globalization
Imports System.Threading


Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.Serializer
Imports wellevex.PerformanceIndicators
Imports wellevex.PerformanceIndicators.PerformanceIndicatorMessaging
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.AlarmSystem
Imports VellaTo.AdministratorMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports VellaTo.WallboardMessaging
Imports System.Threading.Tasks
Imports wellevex.Messaging.Mappings.GeneralMessages
Imports wellevex.Messaging.Mappings.ConversationMessages
Imports wellevex.Messaging.Mappings.ProfileMessages
Imports wellevex.Messaging.Mappings.RoutingMessages
Imports wellevex.Messaging.Mappings.LicenseMessages
Imports wellevex.Messaging.Mappings.ACDMessages
Imports wellevex.Messaging.Mappings.TicketMessages
Imports wellevex.Messaging.Mappings.VIPMessages
Imports wellevex.Messaging.Mappings.WallboardMessages
Imports wellevex.Messaging.Mappings.CTIMessages

Partial Public Class AdminAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Copies every language into a new list sorted by Name; no permission check is applied here.
    ''' An unset Languages collection gives an empty list, and Nothing is returned only when an
    ''' exception is logged.
    ''' </summary>
    Public Overrides Function GetPermittedLanguages() As List(Of Struct_Language)
        Try
            Dim lLanguages As New List(Of Struct_Language)
            If Languages IsNot Nothing Then
                For Each Language As Struct_Language In Languages.OrderBy(Function(sk) sk.Name)
                    lLanguages.Add(Language)
                Next
            End If
            Return lLanguages
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Walks Agents sorted by Name and keeps those that pass AgentPermittedToSelect. Agents is not
    ''' checked for Nothing, so an unset collection ends in the catch block and the caller gets
    ''' Nothing rather than an empty list.
    ''' </summary>
    Public Overrides Function GetPermittedAgents() As List(Of Struct_Agent)
        Try
            Dim lAgents As New List(Of Struct_Agent)
            For Each Agent As DisplayAgent In Agents.OrderBy(Function(sk) sk.Name)
                If AgentPermittedToSelect(Agent) Then
                    lAgents.Add(Agent)
                End If
            Next
            Return lAgents
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True at the first skill for which the agent holds any qualification and the
    ''' logged-in administrator may view agents of that skill. Otherwise it returns False, including
    ''' when no skill matches or an exception is logged.
    ''' </summary>
    Private Function AgentPermittedToSelect(agent As Struct_Agent) As Boolean
        Try
            For Each Sk As Struct_Skill In Skills.Values
                If agent.HasAnySkillQualification(Sk, Integer.MaxValue) Then
                    ' The null-conditional chain makes a missing administrator, profile or
                    ' permission set yield Nothing, which the If treats as False instead of
                    ' throwing. For example, an agent qualified in skill 7 is kept for a non-root
                    ' administrator whose ACD permission set for 7 grants ViewAgents as Full. The
                    ' same holds if the Campaign set for 7 grants ViewAgent as Full.
                    If (LoggedinAdministrator?.IsRootAdmin OrElse LoggedinAdministrator?.PermissionProfile?.ACD_PermissionSet(Sk.ID)?.Permission(ACD_PermissionElement.ACD_ViewAgents) = Permission.Full OrElse LoggedinAdministrator?.PermissionProfile?.Campaign_PermissionSet(Sk.ID)?.Permission(Campaign_PermissionElement.Campaign_ViewAgent) = Permission.Full) Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Every collection is created here before anything can call Clear or UpdateTraceHeads. Those
    ''' methods dereference each collection without a Nothing check.
    ''' </summary>
    Sub New()
        Limits = New LicenseQuantities()
        Holidays = New KeyedList(Of Struct_HolidayCalendar)()
        AdministratorProfileRelations = New KeyedList(Of Struct_AdministratorProfileRelation)()
        AdministratorProfiles = New KeyedList(Of Struct_AdministratorProfile)()
        WallboardDisplayConfigurations = New KeyedList(Of Struct_WallboardDisplayConfiguration)()
        Severities = New KeyedList(Of Severity)()
        SeverityMappings = New KeyedList(Of SeverityMappingBase)()
        PerformanceIndicators = New KeyedList(Of PerformanceIndicator)()
        VIPClasses = New KeyedList(Of Struct_VIPClass)()
        VIPClassFilters = New KeyedList(Of Struct_VIPClassFilter)()
        ConversationClasses = New KeyedList(Of Struct_ConversationClass)()
        ConversationClassFilters = New KeyedList(Of Struct_ConversationClassFilter)()
        ClosedAlarms = New KeyedList(Of Struct_Alarm)()
        WallboardConfigurations = New KeyedList(Of Struct_WallboardConfiguration)()
        LogWriter = Nothing
        Closed = False
        ServerConfiguration = New Struct_ServerConfiguration()
        RoutingGroups = New KeyedList(Of struct_RoutingGroup)()
        ' _profileGroups and UserProfileGroups are two separate list instances, and Clear and
        ' UpdateTraceHeads only touch UserProfileGroups.
        _profileGroups = New KeyedList(Of Struct_UserProfileGroup)()
        UserProfiles = New List(Of Struct_AgentProfile)()
        TraceSettingsHandler = New TraceSettingsStore(Of MSG_Admin_TraceSettings)()
        CurrentSettings = Nothing
        ' Trace is assigned before InitLogWriter, InitTraceFacilities and the serializer setup
        ' run, so it already exists during those calls.
        Trace = New Trace(TraceFacilities.AdminTraceFacility, TraceSwitches.AdminTraceSwitch, Version)
        InitLogWriter()
        InitTraceFacilities()
        ' The serializer is initialised with exactly these five message mappings.
        MessageSerializer.Initalize(New List(Of MessageMapping)() {
            GeneralMessageMapping,
            WallboardMessageMapping,
            PerformanceIndicatorMessages.PerformanceIndicatorMessageMapping,
            TicketMessageMapping, LicenseMessageMapping
        })
        ' The display and configuration collections from here on are built after the serializer
        ' setup, in the same order that Clear and UpdateTraceHeads mostly follow.
        Agents = New KeyedList(Of DisplayAgent)()
        Conversations = New KeyedList(Of Struct_Conversation)()
        Skills = New KeyedList(Of Struct_Skill)()
        SkillQualifications = New KeyedList(Of Struct_SkillQualification)()
        Languages = New KeyedList(Of Struct_Language)()
        LanguageQualifications = New KeyedList(Of Struct_LanguageQualification)()
        ACDs = New KeyedList(Of DisplayACD)()
        Campaigns = New KeyedList(Of DisplayCampaign)()
        Alarms = New KeyedList(Of Struct_Alarm)()
        BoilerPlates = New KeyedList(Of Struct_BoilerPlate)()
        SpellCheckerDictionaries = New KeyedList(Of Struct_SpellCheckerDictionary)()
        SkillGroups = New KeyedList(Of Struct_SkillGroup)()
        LanguageGroups = New KeyedList(Of Struct_LanguageGroup)()
        CrystalReports = New KeyedList(Of Struct_CrystalReport)()
        ReportDesigns = New KeyedList(Of Struct_ReportDesign)()
        Reports = New KeyedList(Of Struct_Report)()
        Activities = New KeyedList(Of Struct_Activity)()
        Administrators = New KeyedList(Of Struct_Administrator)()
        UserProfileGroups = New KeyedList(Of Struct_UserProfileGroup)()
    End Sub

    ''' <summary>
    ''' Runs the base Clear first, then empties each collection in place. The KeyedList objects
    ''' themselves survive, so references held elsewhere stay valid but see no items.
    ''' </summary>
    Protected Overrides Sub Clear()
        MyBase.Clear()
        Agents.Clear()
        UserProfileGroups.Clear()

        Conversations.Clear()
        Skills.Clear()
        SkillQualifications.Clear()
        Languages.Clear()
        LanguageQualifications.Clear()
        ACDs.Clear()
        Campaigns.Clear()
        Alarms.Clear()
        BoilerPlates.Clear()
        SpellCheckerDictionaries.Clear()

        SkillGroups.Clear()
        LanguageGroups.Clear()
        CrystalReports.Clear()
        ReportDesigns.Clear()
        Activities.Clear()
        Holidays.Clear()
        WallboardDisplayConfigurations.Clear()
        WallboardConfigurations.Clear()
        AdministratorProfileRelations.Clear()
        AdministratorProfiles.Clear()
        Administrators.Clear()
        Administrators.Clear()

        VIPClasses.Clear()
        VIPClassFilters.Clear()
        ConversationClasses.Clear()
        ConversationClassFilters.Clear()
        PerformanceIndicators.Clear()
        Severities.Clear()
        SeverityMappings.Clear()
        Alarms.Clear()
        ClosedAlarms.Clear()
    End Sub

    ''' <summary>
    ''' Builds the display name from the administrator and server names, for example "ops" on "srv1"
    ''' gives "ops [srv1]". It then pushes that name into every trace head. Name must be set before
    ''' UpdateTraceHeads runs, or the collections would keep the old label.
    ''' </summary>
    Public Sub UpdateAdministrator()
        Name = String.Format("{0} [{1}]", AdminName, ServerName)
        UpdateTraceHeads()
    End Sub

    ''' <summary>
    ''' Updates the base class's trace heads, then passes the current Name to each collection. An
    ''' exception from any one call skips the rest and is only logged.
    ''' </summary>
    Private Sub UpdateTraceHeads()
        Try
            Update_TraceHeads()

            Agents.UpdateTraceHead(Name)
            UserProfileGroups.UpdateTraceHead(Name)
            Conversations.UpdateTraceHead(Name)
            Skills.UpdateTraceHead(Name)
            SkillQualifications.UpdateTraceHead(Name)
            Languages.UpdateTraceHead(Name)
            LanguageQualifications.UpdateTraceHead(Name)
            ACDs.UpdateTraceHead(Name)
            Campaigns.UpdateTraceHead(Name)
            Alarms.UpdateTraceHead(Name)
            BoilerPlates.UpdateTraceHead(Name)
            SpellCheckerDictionaries.UpdateTraceHead(Name)
            SkillGroups.UpdateTraceHead(Name)
            LanguageGroups.UpdateTraceHead(Name)
            CrystalReports.UpdateTraceHead(Name)
            Activities.UpdateTraceHead(Name)
            TimeStamps.UpdateTraceHead(Name)
            Holidays.UpdateTraceHead(Name)
            WallboardDisplayConfigurations.UpdateTraceHead(Name)
            WallboardConfigurations.UpdateTraceHead(Name)
            AdministratorProfileRelations.UpdateTraceHead(Name)
            AdministratorProfiles.UpdateTraceHead(Name)
            Administrators.UpdateTraceHead(Name)
            Administrators.UpdateTraceHead(Name)
            VIPClasses.UpdateTraceHead(Name)
            VIPClassFilters.UpdateTraceHead(Name)
            ConversationClasses.UpdateTraceHead(Name)
            ConversationClassFilters.UpdateTraceHead(Name)
            PerformanceIndicators.UpdateTraceHead(Name)
            Severities.UpdateTraceHead(Name)
            SeverityMappings.UpdateTraceHead(Name)
            Alarms.UpdateTraceHead(Name)
            ClosedAlarms.UpdateTraceHead(Name)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

End Class

''' <summary>
''' Wraps a TCPConnection to the admin port and turns its connection events into connected and
''' disconnected events plus automatic reconnects.
''' </summary>
Public Class AdminServerConnection
    Inherits ClientServerConnection
    Private Const _port As Integer = 6001

    ''' <summary>
    ''' Uses two trace instances, one for connection events and one for the dispatcher on the
    ''' messaging facility. MessageHandler is handed to the dispatcher, which ConnectToServer later
    ''' passes to each new TCPConnection.
    ''' </summary>
    Public Sub New(MessageHandler As Object)
        Trace = New Trace(TraceFacilities.AdminTraceFacility, TraceSwitches.AdminTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))

        MessageDispatcher = New MessageDispatcher(MessageHandler, New Trace(TraceFacilities.AdminMessagingTraceFacility, TraceSwitches.AdminMessagingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly())))
    End Sub

    Private _server As String

    ''' <summary>
    ''' Each assignment stores the host and starts a new connection attempt on a thread-pool task.
    ''' Errors thrown while connecting are logged inside the task and never reach the caller of the
    ''' setter.
    ''' </summary>
    Public Property Server As String
        Get
            Return _server
        End Get
        Set(ByVal value As String)
            _server = value
            'Connect to the server as a sub task, otherwise the resume()executed outside the Tcp Thread would switch back to Tcp thread
            Dim Task1 As Task = Task.Factory.StartNew(Sub()
                                                          Try
                                                              ConnectToServer()
                                                          Catch ex As Exception
                                                              Trace.[Error](ex)
                                                          End Try
                                                      End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Creates a fresh TCPConnection on every call and attaches all four handlers before Connect.
    ''' That way no event of the new link is raised before it is handled.
    ''' </summary>
    Sub ConnectToServer()
        TCPConnection = New TCPConnection("MSG-CL-Admin:", TraceSwitches.AdminMessagingTraceSwitch)
        AddHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
        AddHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
        AddHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
        AddHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent

        TCPConnection.Connect(Server, _port, Nothing, 0, MessageDispatcher)
    End Sub

    Public Sub TCPConnection_ConnectedEvent(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseConnectedEvent()
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' A normal close only marks the connection unregistered and raises the disconnected event
    ''' without a reason; no reconnect is attempted.
    ''' </summary>
    Public Sub TCPConnection_ConnectionClosedEvent(ByVal sender As Object, ByVal e As EventArgs)
        Trace.Info("Connection closed with MCCServer")
        IsRegistered = False
        RaiseDisconnectedEvent()
    End Sub

    ''' <summary>
    ''' Acts only while ProceedTryConnect is true. It reports the loss with the ConnectionLost
    ''' reason, detaches the closed handler, closes the link and drops it. It then waits 500 ms on
    ''' the event's thread before reconnecting.
    ''' </summary>
    Private Sub TCPConnection_ConnectionLostEvent(sender As Object, e As EventArgs)
        Try
            If ProceedTryConnect Then
                Trace.Info("Connection lost with MCCServer")
                IsRegistered = False
                RaiseDisconnectedEvent(UnregisterReason.ConnectionLost)
                ' Detaching first keeps the Close call below from also running
                ' TCPConnection_ConnectionClosedEvent and raising a second disconnected event.
                RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                TCPConnection.Close()
                TCPConnection = Nothing
                Thread.Sleep(500)
                ConnectToServer()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps retrying every 5 seconds while ProceedTryConnect is true. Each failed attempt raises
    ''' this event again, so the loop ends only on success or when ProceedTryConnect turns false.
    ''' </summary>
    Private Sub TCPConnection_ConnectionAttemptFailedEvent(sender As Object, e As EventArgs)
        Try
            If ProceedTryConnect Then
                Trace.Info("Connection attempt to MCCServer failed")
                IsRegistered = False
                Thread.Sleep(5000)
                ConnectToServer()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

End Class

''' <summary>
''' Carries the ApplyActivationKeyResult to handlers of an activation-key apply.
''' </summary>
Public Class ActivationKeyApplyResultEventArgs
    Inherits EventArgs

    Public Result As ApplyActivationKeyResult
End Class

''' <summary>
''' Pairs the returned activation request text with the result code of the request.
''' </summary>
Public Class ActivationRequestEventArgs
    Inherits EventArgs

    Public Property Data As String
    Public Property ActivationRequestResult As GetActivationRequestResult
End Class

''' <summary>
''' Carries the AddLicenseCodeResult to handlers of an add-license operation.
''' </summary>
Public Class AddLicenseResultEventArgs
    Inherits EventArgs

    Public Result As AddLicenseCodeResult
End Class

''' <summary>
''' Carries the CultureInfo chosen for the administrator.
''' </summary>
Public Class AdministratorCultureEventArgs
    Inherits EventArgs
    Public Culture As CultureInfo
End Class

''' <summary>
''' Extends AgentEventArgs with the activity the agent requested.
''' </summary>
Public Class AgentActivityRequestEventArgs
    Inherits AgentEventArgs
    Public Activity As Struct_Activity
End Class

''' <summary>
''' Public fields filled by whoever raises the event: the agent, the activity with its state and
''' start time, and the limits and flags that go with it.
''' </summary>
Public Class AgentErrorEventArgs
    Inherits EventArgs
    Public AgentID As Long
    Public ActivityState As Boolean
    Public ActivityType As Struct_Activity
    Public StartTime As DateTime
    Public ForceTerminate As Boolean

    Public MaxActivityTimeAllowed As Integer
    Public ReleaseAgentAtActivityToLong As Boolean
End Class
