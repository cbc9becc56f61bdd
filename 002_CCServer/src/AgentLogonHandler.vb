Imports wellevex.Messaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralMessaging
Imports wellevex.UnregisterReason
Imports wellevex.Versioning
Imports wellevex.Tracing

''' <summary>
''' Abbildung des Anmeldeverhaltens eines IAgent auf dem Server.
''' </summary>
Public Class AgentLogonHandler
    Implements wellevex.Messaging.IHandleMessage

#Region "Members"

    ''' <summary>
    ''' Passed to CloseWithDelay on every rejected logon; each rejection sends its logoff message
    ''' first.
    ''' </summary>
    Private Const _connectionCloseDelay As Integer = 5000

    ''' <summary>
    ''' Key under which AgentAdminTasks tracks and removes this handler; it also appears in every
    ''' trace line via Trace.Head.
    ''' </summary>
    Public ReadOnly Id As Guid
    ''' <summary>
    ''' WithEvents wires ConnectionLostEvent to HandleConnectionLoss; assigning Nothing detaches
    ''' that handler again.
    ''' </summary>
    Private WithEvents _connection As TCPConnection
    Private Trace As New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, AssemblyChecker.GetAssemblyVersion)

#End Region
#Region "Constructors"

    ''' <summary>
    ''' Wird erstellt, um auf Anmeldungen des Agents zu warten. Die Zeitbegrenzung der 
    ''' Verbindung beginnt mit der Erstellung.
    ''' </summary>
    ''' <param name="connection">Verbindung zum Agenten.</param>
    Sub New(connection As TCPConnection)
        If connection Is Nothing Then Throw New ArgumentNullException("connection")
        _connection = connection
        Id = System.Guid.NewGuid
        Trace.Head = String.Format("AgentLogonHandler {0} ", Id)
    End Sub

#End Region
#Region "Methods"

    ''' <summary>
    ''' Dispatches on the exact runtime type, so only MSG_Agent_Logon itself is processed. Every
    ''' path returns Nothing, and errors are only traced.
    ''' </summary>
    Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        Try
            Trace.Info("Handling message: ", Message.TraceString)
            If Message Is Nothing Then
                Return Nothing
            ElseIf Message.GetType Is GetType(MSG_Agent_Logon) Then
                Dim logonMessage = DirectCast(Message, MSG_Agent_Logon)
                HandleLogon(logonMessage)
            End If
            Return Nothing
        Catch ex As Exception
            Trace.Error(ex)
            Return Nothing
        End Try
    End Function
    Private Sub HandleLogon(logonMessage As MSG_Agent_Logon)
        Try
            Trace.Info("Handling Logon: ", logonMessage.TraceString)
            ' Agenten anhand der ID suchen. Abbrechen, falls nicht gefunden.
            Dim a = AgentAdminTasks.GetAgent(logonMessage.Agent.ID)
            If a Is Nothing Then
                Trace.Info("No agent with ID ", logonMessage.Agent.ID, " found on server side.")
                SendLogoffMessage(logonMessage.Agent.ID, RequestByServer)
                CloseConnection()
                Exit Sub
            End If

            ' Abbrechen, wenn der Agent keine Durchwahl hat. Ein Agent ohne Durchwahl
            ' kann nicht funktionieren, weil er nirgendwohin weitergeleitet werden kann.
            ' Im Prinzip müßte das schon beim ausfüllen der Stammdaten verhindert werden.
            If a.Extension = String.Empty Then
                Trace.Verbose("Logon not possible: Agent ", a, " has no extension.")
                SendLogoffMessage(logonMessage.Agent.ID, NoPhoneNumber)
                CloseConnection()
                Exit Sub
            End If

            If logonMessage.Version < New wellevex.Versioning.VersionNumber(9, 0, 0, 0) Then
                Trace.Verbose("Can not log agent ", a, " in: Unsupported Version ", logonMessage.Version)
                ' Altbekannter Client.
                If logonMessage.Version < New wellevex.Versioning.VersionNumber(6, 10, 0, 0) Then
                    '6.0-Client.
                    SendLogoffMessage(a.ID, RequestByServer)
                Else
                    ' neuere Client
                    SendWrongVersionMessage()
                    SendLogoffMessage(a.ID, VersionNotSupported)
                End If
                CloseConnection()
                Exit Sub
            End If

            ' Übergabe des Logon-Vorgangs an den Agenten selber.
            SyncLock a.RegisterLock
                ' Checking Login and calling Logon inside the same RegisterLock keeps the check
                ' and the takeover in one critical section for concurrent handlers of the same
                ' agent.
                If a.Login Then
                    Trace.Verbose("Second login for agent ", a, " not allowed.")
                    SendLogoffMessage(logonMessage.Agent.ID, SecondLogin)
                    CloseConnection()
                    Exit Sub
                End If

                ' From here on the agent owns the connection: later messages go to the agent, and
                ' Logon is called only once the agent holds the connection.
                Me._connection.Name = String.Format("Agent {0}", a.Name)
                Me._connection.UpdateMessageHandler(a)
                a.TCPConnection = Me._connection
                a.Logon(logonMessage.Agent.Lines, logonMessage.Version, logonMessage.PBXServer)
            End SyncLock
        Catch ex As Exception
            Me.Trace.Error(ex)
        Finally
            ' Runs on every path, including the Exit Sub rejections, so the handler lets go of the
            ' connection, which also detaches its loss event, and deregisters; any delayed close
            ' already requested is left to run.
            Me._connection = Nothing
            AgentAdminTasks.RemoveAgentLogonHandler(Me.Id)
        End Try
    End Sub
    ''' <summary>
    ''' Sendet die Meldung, daß der Agent abgemeldet wird.
    ''' </summary>
    ''' <param name="agentId">ID des betroffenen Agenten.</param>
    ''' <param name="reason">Grund für die Abmeldung</param>
    Private Sub SendLogoffMessage(agentId As Long, reason As wellevex.UnregisterReason)
        Try
            Dim logoffMessage As New MSG_Agent_Logoff With {
                    .AgentID = agentId,
                    .Reason = reason,
                    .Activator = VellaTo.GeneralEnums.ActionActivator.ByServer}
            Trace.Info("Send ", logoffMessage)
            _connection.SendMessage(logoffMessage)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub SendWrongVersionMessage()
        Try
            Dim wrongVersionMessage As New MSG_PopupMessage With {
                    .PopupHead = wellevex.Localization.Localizer.Localize("WrongVersion"),
                    .PopupBody = wellevex.Localization.Localizer.Localize("NeedVersion") & Environment.NewLine & New VersionNumber(9, 0, 0, 0).ToString}
            _connection.SendMessage(wrongVersionMessage)
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            ' The null-conditional call does nothing once the handler has released its connection.
            _connection?.CloseWithDelay(_connectionCloseDelay)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' If the connection drops before a logon is handled, it is closed at once and the handler
    ''' deregisters so it does not linger.
    ''' </summary>
    Private Sub HandleConnectionLoss() Handles _connection.ConnectionLostEvent
        Try
            _connection?.Close(0)
            _connection = Nothing
            AgentAdminTasks.RemoveAgentLogonHandler(Id)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region
End Class
