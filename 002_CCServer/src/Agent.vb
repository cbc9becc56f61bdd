' Server-side model of one agent: it extends the stored agent record with connection, timers,
' locks and conversation counters, and handles messages as an IHandleMessage. Agents come from
' four constructors: an empty one, one wrapping an accepted socket, one copying a stored record,
' and a private one used by the shared CreateDummyAgent factories for agents with no real login.
' Dummy agents never get a TCP connection. Changes to the missed and rejected conversation counts
' go to every client through SendMessagesToAll. They then re-check the server's no-pick settings,
' which can pause or unregister the agent.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Net.Sockets
Imports System.Threading
Imports CCServer.ClassifierEngine
Imports CCServer.Skills
Imports wellevex
Imports wellevex.DataFlow
Imports wellevex.LicensingFramework
Imports wellevex.Messaging
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo.AgentMessaging
Imports VellaTo.CLMgrMessages
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.IcmMessages
Imports VellaTo.MessageExtensions
Imports VellaTo.NIPOMessaging

Partial Public Class Agent : Inherits Struct_Agent : Implements IHandleMessage

    Public ReadOnly SelectLock As New Object
    Public ReadOnly RegisterLock As New Object
    Private ReadOnly WriteDynamicWrapupStatisticsLock As New Object
    Private ReadOnly WriteManualWrapupStatisticsLock As New Object
    Public WithEvents AgentFeatureSetRequester As FeatureSetRequester
    Public WriteClassifierEvent As New AutoResetEvent(False)
    Public WithEvents TCPConnection As TCPConnection
    Private WithEvents MaxActivityTimer As New System.Timers.Timer
    Private WithEvents MaxManualWrapupTimer As New System.Timers.Timer
    Private WithEvents DynamicWrapupTimer As New System.Timers.Timer
    Private WithEvents DistributeConversationsTimer As New System.Timers.Timer
    Private DynamicWrapupAction As AgentAction = Nothing
    Private ManualWrapupAction As AgentAction = Nothing
    Private LastMarkTime As DateTime = ServerTime.Now
    Private TCPConnectionLostExpected As Boolean = False
    Protected Friend IsRegistered As Boolean = False
    Private Const _connectionCloseDelay As Integer = 5000
    Private _nipoChannelHandler As NipoChannelHandler
    Private _availableForNipoCampaign As Campaign = Nothing
    Public Property LineErrorCounter As Integer = 0
    Public Property TargetName As String = Nothing
    Friend Property HasNoPredictiveDialerCallSince As DateTime = DateTime.MaxValue
    Private _DialerCall As OutboundCall
    Private LicensingLock As New Object
    Private _MCCPickTargetName As String
    Friend _activityActivator As ActionActivator
    Private _actionLock As New Object
    Private writeActivityStatisticsLock As New Object
    Private wrapupTill As DateTime = DateTime.MinValue
    Private AlertingCounter As Integer
    ''' <summary>
    ''' Each Line posted to this block is handed to _ChangeLineState, so callers hand off line-state
    ''' changes without calling it directly.
    ''' </summary>
    Private LineStateActionBlock As New ActionBlock(Of Line)(Sub(NewLine As Line)
                                                                 _ChangeLineState(NewLine)
                                                             End Sub)
    Private UnregisterLock As New Object
    Private SendUnregisterLock As New Object
    Private UnregisterSent As Boolean = False
    Private Profiles As New Dictionary(Of Integer, UserProfileGroup)

    ''' <summary>
    ''' Shared fallback returned by the name-based factory when the name is empty or construction
    ''' fails, so several callers may hold this same instance. Building it with "Unknown" takes the
    ''' non-empty path, so it never refers to itself during initialisation.
    ''' </summary>
    Public Shared ReadOnly UnknownDummyAgent As Agent = CreateDummyAgent("Unknown")

    ''' <summary>
    ''' The memory barriers make a campaign written on one thread visible to readers on other
    ''' threads without taking a lock; the setter also traces each assignment.
    ''' </summary>
    Public Property AvailableForNipoCampaign As Campaign
        Get
            Thread.MemoryBarrier()
            Return _availableForNipoCampaign
        End Get
        Set(value As Campaign)
            _availableForNipoCampaign = value
            Thread.MemoryBarrier()
            Trace.Info("AvailableForNipoCampaign set to -> ", _availableForNipoCampaign)
        End Set
    End Property

#Region "Agent factory"

    ''' <summary>
    ''' Looks for a stored agent whose name and phone number both match and reuses its ID. Otherwise
    ''' it falls back to a name-only dummy with ID 0. For example, pbxUserName "" and phoneNumber
    ''' "1234" give a dummy named "1234". Any exception here returns Nothing rather than
    ''' UnknownDummyAgent.
    ''' </summary>
    Public Shared Function CreateDummyAgent(pbxUserName As String, phoneNumber As String, Optional dummyType As DummyType = DummyType.Undefined) As Agent
        Try
            Dim dbAgent = AgentAdminTasks.GetAgents.FirstOrDefault(Function(a) a.Name = pbxUserName AndAlso a.HasPhoneNumber(phoneNumber))
            If dbAgent IsNot Nothing Then
                Return CreateDummyAgent(CType(dbAgent, Struct_Agent), dummyType)
            End If
            Return CreateDummyAgent(If(String.IsNullOrEmpty(pbxUserName), phoneNumber, pbxUserName), dummyType)

        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' A null or empty name, or a failure while constructing, yields the shared UnknownDummyAgent
    ''' instead of Nothing.
    ''' </summary>
    Public Shared Function CreateDummyAgent(dummyAgentName As String, Optional dummyType As DummyType = DummyType.Undefined) As Agent
        Try
            If Not String.IsNullOrEmpty(dummyAgentName) Then
                Dim result As Agent = New Agent(dummyType, 0, dummyAgentName)
                AgentTrace.Info("Created dummy agent ", result)
                Return result
            End If
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
        AgentTrace.Info("Using dummy agent ", UnknownDummyAgent)
        Return UnknownDummyAgent
    End Function

    ''' <summary>
    ''' Keeps the stored ID and name. A Nothing record, or an exception, returns Nothing.
    ''' </summary>
    Public Shared Function CreateDummyAgent(pbxUser As Struct_Agent, Optional dummyType As DummyType = DummyType.Undefined) As Agent
        Try
            Dim Agent As Agent = If(pbxUser Is Nothing, Nothing, New Agent(dummyType, pbxUser.ID, pbxUser.Name))
            AgentTrace.Info("Created dummy agent ", Agent)
            Return Agent
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
        AgentTrace.Info("Create dummy agent For PBX user ", pbxUser, " failed")
        Return Nothing
    End Function
#End Region


    ''' <summary>
    ''' Every constructor creates its own Trace on the agent facility, stamped with the executing
    ''' assembly's version.
    ''' </summary>
    Public Sub New()
        Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                          AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        Me.IsDummy = False
        Me.PickMode = Nothing
        Me.TCPConnection = Nothing
    End Sub

    ''' <summary>
    ''' Agent for an accepted client socket; the connection and Login reset happen in
    ''' InitTCPConnection.
    ''' </summary>
    Public Sub New(Socket As Socket)
        Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                          AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        IsDummy = False
        PickMode = Nothing
        InitTCPConnection(Socket)
    End Sub

    ''' <summary>
    ''' Copy runs first, so the record's values are in place before the dummy flag, pick mode and
    ''' connection are overwritten and the profile is initialised.
    ''' </summary>
    Public Sub New(ByVal agentData As Struct_Agent)
        Copy(agentData)
        Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                          AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        IsDummy = False
        PickMode = Nothing
        TCPConnection = Nothing
        Profile.Initialize()
    End Sub

    ''' <summary>
    ''' Used only by the factories. IsDummy is True and TCPConnection is left unset, so a dummy
    ''' agent has no socket.
    ''' </summary>
    Private Sub New(dummyKind As DummyType, agentId As Long, agentName As String)
        Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                          AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        PickMode = Nothing
        IsDummy = True
        Me.DummyType = dummyKind
        Me.Name = agentName
        Me.ID = agentId
    End Sub

    ''' <summary>
    ''' A non-null socket is wrapped in a TCPConnection and Login is reset to False; a null socket
    ''' leaves TCPConnection as Nothing. The inner Try logs a failed connection build but still
    ''' resets Login.
    ''' </summary>
    Private Sub InitTCPConnection(Socket As Socket)
        Try
            If Socket IsNot Nothing Then
                Try
                    If Socket Is Nothing Then
                        Trace.Info("Dummy agent without a socket")
                    Else
                        TCPConnection = New TCPConnection("MSG-SRV-Agent:", TraceSwitches.AgentMessagingTraceSwitch,
                                                          ServerTrace.Head, Socket)
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Login = False
            Else
                TCPConnection = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The remote endpoint is padded to 40 characters so agent trace lines line up. An agent
    ''' without a connection gets a blank column. Each channel then rebuilds its own head. On any
    ''' error the head falls back to "Agent".
    ''' </summary>
    Private Sub UpdateTraceHead()
        Try
            Dim RemoteEndPoint As String = If(TCPConnection IsNot Nothing, TCPConnection.RemoteEndPoint, String.Empty)

            Trace.Head = Trace.CreateString(RemoteEndPoint.PadLeft(40), " ", Me, " (", ID, "): ")

            For Each Channel As Channel In ChannelValues
                Channel.UpdateTraceHead()
            Next Channel

        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "Agent"
        End Try
    End Sub

    ''' <summary>
    ''' OfType keeps only entries that are Channel instances, dropping Nothing and other types from
    ''' Channels.Values.
    ''' </summary>
    Public ReadOnly Property ChannelValues As IEnumerable(Of Channel)
        Get
            Return Channels.Values.OfType(Of Channel)()
        End Get
    End Property

#Region "Collections"

    Private _LastMissedConversation As Conversation
    Public Property LastMissedConversation As Conversation
        Get
            Return _LastMissedConversation
        End Get
        Set(value As Conversation)
            _LastMissedConversation = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike RejectedConversations, this setter broadcasts and re-evaluates the pause/logout rule
    ''' even when the value is unchanged.
    ''' </summary>
    Public Overloads Property MissedConversations As Integer
        Get
            Return MyBase.MissedConversations
        End Get
        Set(value As Integer)
            MyBase.MissedConversations = value
            Trace.Info("Missed contacts: ", value)
            SendMessagesToAll.SendAll(New MSG_Agent_MissedConversations() With {.AgentID = ID, .Count = value})
            SetAgentStateOnMissedConversations()
        End Set
    End Property

    Public Overloads Property RejectedConversations As Integer
        Get
            Return MyBase.RejectedConversations
        End Get
        Set(value As Integer)

            ' Returning early on an unchanged count avoids a duplicate broadcast and a repeated
            ' state check.
            If MyBase.RejectedConversations = value Then
                Exit Property
            End If
            MyBase.RejectedConversations = value
            Trace.Info("Rejected Call Count: ", RejectedConversations)
            SendMessagesToAll.SendAll(New MSG_Agent_RejectedConversations() With {.AgentID = ID, .Count = value})
            SetAgentStateOnRejectedConversations()
        End Set
    End Property

    ''' <summary>
    ''' The count must be strictly greater than AgentNoPickThreshold: with threshold 3, a count of 3
    ''' does nothing and 4 triggers the action. When both settings are on, pausing takes precedence
    ''' over logging out.
    ''' </summary>
    Private Sub SetAgentStateOnMissedConversations()
        Try
            If ServerDataAdminTasks.MCCServerData.UseAgentPauseAtNoPick AndAlso MissedConversations > ServerDataAdminTasks.MCCServerData.AgentNoPickThreshold Then
                ' The pause activity blocks calls, has no fixed duration and is not busy time; it
                ' is started by the server at the current server time.
                Dim Activity As New Struct_Activity With {.AllowCalls = False, .Duration = 0, .ErrorType = AgentErrorType.None, .IsBusyTime = False, .ID = -4}
                ' SkipInEscalation is copied from the configured special-activity entry with the
                ' same ID -4. If no such entry exists, the property access throws, the Catch logs
                ' it, and no pause starts.
                Activity.SkipInEscalation = (From A In ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys
                                             Where A.ID = -4).FirstOrDefault.SkipInEscalation
                StartActivity(Activity, ActionActivator.ByServer, wellevex.ServerTime.Now)
            ElseIf ServerDataAdminTasks.MCCServerData.UseAgentLogoutAtNoPick AndAlso MissedConversations > ServerDataAdminTasks.MCCServerData.AgentNoPickThreshold Then
                ' Logout path: the agent is unregistered with reason NoCallPick, attributed to the
                ' server.
                Unregister(UnregisterReason.NoCallPick, ActionActivator.ByServer)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region
End Class
