' Receives replication messages from a peer server over one TCP connection and applies them to
' this server's global state and database. The constructor wraps the socket in a TCPConnection and
' registers this instance as its handler, so every incoming message enters through the generic
' HandleMessage. That method routes the message by its exact runtime type to a typed overload. The
' overloads update shared globals (license limits, peer identity, realtime statistics, server
' state), replay forwarded admin and agent messages, and execute replicated tracking SQL on the
' local database. During tracking sync a standby server moves to Synchronisation, clears its
' tracking tables in the background, and echoes Start, Proceed and Complete back to the peer
' before returning to Passive. Errors are logged through StandbyTrace and not rethrown, so one bad
' message never stops the connection from handling the next.
Imports System.Net.Sockets
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Synchronisation
Imports System.Data.SqlClient
Imports wellevex.LicensingFramework.Messages
Imports VellaTo.AlarmSystem
Imports System.Globalization

''' <summary>
''' Message Handler
''' </summary>
Public Class ReplicationMessageHandler
    Implements IHandleMessage

    ''' <summary>
    ''' Set only by the constructor; the tracking-sync, admin-ack and echo paths below send their
    ''' replies through it.
    ''' </summary>
    Public WithEvents TCPConnection As TCPConnection
    ''' <summary>
    ''' Built with Nothing and used only to replay deserialized admin messages from
    ''' MSG_Sync_Admin_Message.
    ''' </summary>
    Private Admin As New Administration(Nothing)
    Private wallboard As New Wallboard(Nothing)

#Region "IHandleMessage Implementation"
    ''' <summary>
    ''' Entry point called by the TCPConnection for each received message. It returns Nothing on
    ''' every path, so callers get no result from any handler. DirectCast gives the argument a
    ''' static type, which makes the compiler pick the matching typed overload instead of calling
    ''' this method again.
    ''' </summary>
    Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        Try
            If Message IsNot Nothing Then
                StandbyTrace.Info("Handle Standby Message ", Message)
                ' Select Case on a Type compares with equality, so only the exact message class
                ' matches; a subclass of one of these messages falls through to Case Else.
                Select Case Message.GetType()
                    Case GetType(MSG_LicenseLimits)
                        HandleMessage(DirectCast(Message, MSG_LicenseLimits))
                    Case GetType(MSG_PeerSystemIdentifier)
                        HandleMessage(DirectCast(Message, MSG_PeerSystemIdentifier))
                    Case GetType(MSG_Sync_Config_Start)
                        HandleMessage(DirectCast(Message, MSG_Sync_Config_Start))
                    Case GetType(MSG_Sync_Config_Complete)
                        HandleMessage(DirectCast(Message, MSG_Sync_Config_Complete))
                    Case GetType(MSG_Sync_Tracking_Start)
                        HandleMessage(DirectCast(Message, MSG_Sync_Tracking_Start))
                    Case GetType(MSG_Sync_Tracking_Proceed)
                        HandleMessage(DirectCast(Message, MSG_Sync_Tracking_Proceed))
                    Case GetType(MSG_Sync_Tracking_Complete)
                        HandleMessage(DirectCast(Message, MSG_Sync_Tracking_Complete))
                    Case GetType(MSG_Clear_Config)
                        HandleMessage(DirectCast(Message, MSG_Clear_Config))
                    Case GetType(MSG_Sync_Admin_Message)
                        HandleMessage(DirectCast(Message, MSG_Sync_Admin_Message))
                    Case GetType(MSG_Sync_Agent_Message)
                        HandleMessage(DirectCast(Message, MSG_Sync_Agent_Message))
                    Case GetType(MSG_Sync_SQLStatement)
                        HandleMessage(DirectCast(Message, MSG_Sync_SQLStatement))
                    Case GetType(MSG_Sync_RealtimeConversationStateStatisticsData)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeConversationStateStatisticsData))
                    Case GetType(MSG_Sync_RealtimeConversationStatisticsData)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeConversationStatisticsData))
                    Case GetType(MSG_Sync_RealtimeStatistics)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeStatistics))
                    Case GetType(MSG_Sync_RealtimeAgentConversationStatisticsData)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeAgentConversationStatisticsData))
                    Case GetType(MSG_Sync_RealtimeAgentActivityStatisticsData)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeAgentActivityStatisticsData))
                    Case GetType(MSG_Sync_RealtimeAgentWrapupStatisticsData)
                        HandleMessage(DirectCast(Message, MSG_Sync_RealtimeAgentWrapupStatisticsData))
                    Case Else
                        ' Unrecognised message types are logged and dropped, not rejected, so the
                        ' peer gets no error back.
                        StandbyTrace.Info("Unknown Message ", Message.GetType)
                End Select
            Else
                StandbyTrace.Info("Empty Message")
            End If
        Catch ex As Exception
            ' This also catches exceptions from the realtime-statistics overloads, which have no
            ' Try of their own.
            StandbyTrace.Error(ex)
        End Try
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Applies pay-per-use limits replicated from the peer, then pushes them to every logged-in
    ''' admin session.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_LicenseLimits)
        Try
            ' Stored before the loop, so each session is sent its limits only after the new values
            ' are in place.
            Licensing.SetPayPerUseLicenseLimits(message.Limits)
            For Each AdminSession In AdministrationAdminTasks.LoggedinAdmins.Values
                AdminSession.Send_Limits_ALL()
            Next
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The peer's identifier is written to both the server data and the licensing state, so the two
    ''' stay in step.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_PeerSystemIdentifier)
        Try
            ServerDataAdminTasks.MCCServerData.PeerSystemIdentifier = Message.SystemIdentifier
            Licensing.PeerSystemIdentifier = Message.SystemIdentifier
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a full statistics snapshot by replacing both global statistics objects with new ones
    ''' built from the message. Each object is initialised against the current skills, languages and
    ''' agents before anything else is pointed at it. The shared references on Struct_Conversation
    ''' and Struct_Agent are then repointed to the new instances, so no code keeps using the old
    ''' objects. SendRealtimeStatistics runs last, after all references are updated.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_RealtimeStatistics)
        Try
            GlobalElements.RealtimeConversationStatistics = New ServerRealtimeConversationStatistics(Message.RealtimeConversationStatistics)
            GlobalElements.RealtimeConversationStatistics.Init(SkillAdminTasks.Skills.Values, LanguageAdminTasks.Languages.Values, GlobalElements.StatisticsConfiguration)
            GlobalElements.RealtimeAgentStatistics = New ServerRealtimeAgentStatistics(Message.RealtimeAgentStatistics)
            GlobalElements.RealtimeAgentStatistics.Init(AgentAdminTasks.GetAgents, SkillAdminTasks.Skills.Values, LanguageAdminTasks.Languages.Values, GlobalElements.StatisticsConfiguration)
            ' These three static references must match the GlobalElements instances; leaving one
            ' unchanged would leave that type updating a discarded statistics object.
            Struct_Conversation.RealtimeConversationStatistics = GlobalElements.RealtimeConversationStatistics
            Struct_Conversation.RealtimeAgentStatistics = GlobalElements.RealtimeAgentStatistics
            Struct_Agent.RealtimeAgentStatistics = GlobalElements.RealtimeAgentStatistics
            SendRealtimeStatistics()
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Incremental updates are dropped while no snapshot has been received yet, i.e. while the
    ''' global object is Nothing. Exceptions are not caught here and surface in the dispatcher's
    ''' catch.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Sync_RealtimeConversationStateStatisticsData)
        If GlobalElements.RealtimeConversationStatistics IsNot Nothing Then
            GlobalElements.RealtimeConversationStatistics.AddOrUpdateEntry(message.StatisticsData)
        End If
    End Sub

    ''' <summary>
    ''' Same null guard and the same AddOrUpdateEntry target as the state-statistics overload; only
    ''' the message type differs.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Sync_RealtimeConversationStatisticsData)
        If GlobalElements.RealtimeConversationStatistics IsNot Nothing Then
            GlobalElements.RealtimeConversationStatistics.AddOrUpdateEntry(message.StatisticsData)
        End If
    End Sub

    ''' <summary>
    ''' Agent-level conversation data goes into the agent statistics object and is ignored until a
    ''' snapshot has created it.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Sync_RealtimeAgentConversationStatisticsData)
        If GlobalElements.RealtimeAgentStatistics IsNot Nothing Then
            GlobalElements.RealtimeAgentStatistics.AddOrUpdateEntry(message.StatisticsData)
        End If
    End Sub

    ''' <summary>
    ''' Activity entries use the dedicated AddOrUpdateActivityEntry, not the generic entry update.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Sync_RealtimeAgentActivityStatisticsData)
        If GlobalElements.RealtimeAgentStatistics IsNot Nothing Then
            GlobalElements.RealtimeAgentStatistics.AddOrUpdateActivityEntry(message.StatisticsData)
        End If
    End Sub

    ''' <summary>
    ''' Wrap-up entries use AddOrUpdateWrapupEntry; like the other incremental handlers, the message
    ''' is dropped while no snapshot exists.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Sync_RealtimeAgentWrapupStatisticsData)
        If GlobalElements.RealtimeAgentStatistics IsNot Nothing Then
            GlobalElements.RealtimeAgentStatistics.AddOrUpdateWrapupEntry(message.StatisticsData)
        End If
    End Sub

#Region "Handle Replication Messages"
    ''' <summary>
    ''' Only a standby server changes state when config sync begins; any other server type receives
    ''' this message with no effect.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Config_Start)
        Try
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby Then
                UpdateServerStateViaDispatcher(GeneralEnums.ServerState.Synchronisation, GeneralEnums.ServerStateChangeSource.Replication)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a standby server, marks the end of config sync by returning to Passive and then
    ''' forwarding the same message to every admin client.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Config_Complete)
        Try
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby Then
                UpdateServerStateViaDispatcher(GeneralEnums.ServerState.Passive, GeneralEnums.ServerStateChangeSource.Replication)
                SendMessagesToAll.Admin_SendAll(Message)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The state change applies only to standby, but the table clearing and the echo run on any
    ''' server type. The work runs on a background task so the message loop is not blocked during
    ''' the unbounded deletes.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Tracking_Start)
        Try
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby Then
                UpdateServerStateViaDispatcher(GeneralEnums.ServerState.Synchronisation, GeneralEnums.ServerStateChangeSource.Replication)
            End If
            ' Order matters: all three resets and OptimizeDatabase finish before the Start message
            ' is echoed back, so the peer hears back only after the local tables were processed.
            ' Each reset catches its own errors, so a failed delete still leads to the echo.
            Task.Factory.StartNew(Sub()
                                      Try
                                          ResetAgentTracking()
                                          ResetConversationTracking()
                                          ResetCallAttachedData()
                                          OptimizeDatabase()
                                          TCPConnection.SendMessage(Message)
                                      Catch ex As Exception
                                          StandbyTrace.Error(ex)
                                      End Try
                                  End Sub)
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Proceed carries no local work; it is echoed straight back to the peer.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Tracking_Proceed)
        Try
            TCPConnection.SendMessage(Message)
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The echo is sent before the state change, so the peer is answered even if the state update
    ''' throws.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Tracking_Complete)
        Try
            TCPConnection.SendMessage(Message)
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby Then
                UpdateServerStateViaDispatcher(GeneralEnums.ServerState.Passive, GeneralEnums.ServerStateChangeSource.Replication)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every row from ReportAgentTracking. A CommandTimeout of 0 lets the delete run
    ''' without any time limit, however large the table is.
    ''' </summary>
    Private Sub ResetAgentTracking()
        Try
            Using Connection As New SqlConnection(GlobalElements.SQLConnectionString)
                Connection.Open()
                Dim Command As New SqlCommand("Delete From ReportAgentTracking", Connection)
                Command.CommandTimeout = 0
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears two tables, each on its own connection. Both deletes share one Try, so if the first
    ''' delete throws, the second table is left untouched.
    ''' </summary>
    Private Sub ResetConversationTracking()
        Try
            Using Connection As New SqlConnection(GlobalElements.SQLConnectionString)
                Connection.Open()
                Dim Command As New SqlCommand("Delete From ConversationTrackingDetails", Connection)
                Command.CommandTimeout = 0
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
            Using Connection As New SqlConnection(GlobalElements.SQLConnectionString)
                Connection.Open()
                Dim Command As New SqlCommand("Delete From ConversationTrackingStatistics", Connection)
                Command.CommandTimeout = 0
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every row from CallAttachedData, with no command time limit.
    ''' </summary>
    Private Sub ResetCallAttachedData()
        Try
            Using Connection As New SqlConnection(GlobalElements.SQLConnectionString)
                Connection.Open()
                Dim Command As New SqlCommand("Delete From CallAttachedData", Connection)
                Command.CommandTimeout = 0
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wipes the local configuration and notifies the peer; see Reset_Configuration.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Clear_Config)
        Try
            Reset_Configuration()
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replays a forwarded admin message locally by deserializing its payload and passing it to
    ''' Admin.Handle_Message with True. The ACK goes out in Finally, so the peer is answered even
    ''' when the payload is Nothing or the replay throws.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Admin_Message)
        Try
            If Not Message Is Nothing AndAlso Message.Message IsNot Nothing Then
                StandbyTrace.Info("Handle Sync_Admin Message ", Message)
                If Message.Message IsNot Nothing Then
                    Admin.Handle_Message(Serializing.Serializer.Deserialize(Message.Message), True)
                End If
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        Finally
            Try
                ' An exception from sending the ACK is swallowed without logging, since nothing
                ' else could be done with it here.
                TCPConnection.SendMessage(New MSG_Sync_Admin_MessageACK)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Replays a forwarded agent action. A temporary Agent is built from the agent data carried in
    ''' the message (layout, configuration, then base data) and handles the deserialized payload
    ''' with True. Unlike the admin handler, no ACK is sent back.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_Agent_Message)
        Try
            If Not Message Is Nothing AndAlso Message.Message IsNot Nothing Then
                If Message.Message IsNot Nothing Then
                    Dim _Agent As New Agent()
                    _Agent.UpdateLayout(Message.Agent)
                    _Agent.UpdateConfiguration(Message.Agent)
                    _Agent.UpdateBaseData(Message.Agent)
                    If _Agent IsNot Nothing Then
                        _Agent.Handle_Message(Serializing.Serializer.Deserialize(Message.Message), True)
                        _Agent = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

#Region "Handle Tracking SQL Statements"
    ''' <summary>
    ''' Executes one replicated tracking statement against the local database.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Sync_SQLStatement)
        Try
            SyncTracking(Message)
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a connection, builds a parameterised command from the replicated SQL text and
    ''' parameters, and runs it with the configured SQLCommandTimeout, not the unlimited timeout
    ''' used by the resets. A failed statement is logged and skipped, with no retry.
    ''' </summary>
    Private Sub SyncTracking(Tracking As MSG_Sync_SQLStatement)
        Try
            Using Connection As New SqlConnection(GlobalElements.SQLConnectionString)
                Connection.Open()
                ' Errors while building the command, for example a float value that cannot be
                ' parsed, skip the inner handler and are logged by the outer catch without the SQL
                ' text.
                Dim SQLCommand As SqlCommand = BuildSQLCommand(Connection, Tracking.SQLCommand, Tracking.SQLParameters.Values)
                SQLCommand.CommandTimeout = GlobalElements.SQLCommandTimeout
                Try
                    SQLCommand.ExecuteNonQuery()
                Catch ex As Exception
                    ' The log lists each parameter as name=value(type), run together without
                    ' separators, e.g. "@ID=5(Int)@Rate=1.5(Float)". Convert.ToString turns a
                    ' Nothing value into an empty string.
                    Dim ExceptionMessage As String = "Command Failed with SQL = " + SQLCommand.CommandText + Environment.NewLine
                    For Each Parameter As SqlParameter In SQLCommand.Parameters
                        ExceptionMessage += Parameter.ParameterName & "=" & Convert.ToString(Parameter.Value) & "(" & Parameter.SqlDbType.ToString & ")"
                    Next
                    StandbyTrace.Error(ExceptionMessage, ex)
                Finally
                    Try
                        Connection.Close()
                    Catch ex As Exception
                        StandbyTrace.Error(ex)
                    End Try
                End Try
            End Using
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each replicated parameter, the SQL type is chosen first and the value is converted to
    ''' fit it. An empty parameter collection produces a command with no parameters.
    ''' </summary>
    Private Function BuildSQLCommand(connection As SqlConnection, command As String, parameters As IEnumerable(Of Struct_SQLParameter)) As SqlCommand
        Dim SQLCommand As New SqlCommand(command, connection)
        For Each Parameter As Struct_SQLParameter In parameters
            Dim sqlType As SqlDbType = GetSqlDbType(Parameter)
            Dim sqlParam As New SqlParameter() With {.ParameterName = Parameter.Name, .SqlDbType = sqlType, .Value = ConvertToSqlValue(Parameter, sqlType)}
            SQLCommand.Parameters.Add(sqlParam)
        Next
        Return SQLCommand
    End Function

    ''' <summary>
    ''' Float and Real values are parsed as text using the invariant culture, so "2.5" becomes 2.5
    ''' even when the server culture uses a comma decimal separator. Every other type passes its
    ''' value through unchanged for SqlParameter to convert.
    ''' </summary>
    Private Function ConvertToSqlValue(parameter As Struct_SQLParameter, sqlType As SqlDbType) As Object
        If sqlType = SqlDbType.Float Then
            Return Double.Parse(parameter.Value, CultureInfo.InvariantCulture)
        ElseIf sqlType = SqlDbType.Real Then
            Return Single.Parse(parameter.Value, CultureInfo.InvariantCulture)
        Else
            Return parameter.Value
        End If
    End Function

    ''' <summary>
    ''' A Nothing value always becomes Variant, whatever DataType says. Otherwise DataType is first
    ''' tried as a .NET type name, e.g. "System.Int32". A name Type.GetType cannot resolve, such as
    ''' "Int32" without its namespace, returns Nothing and falls back to matching SqlDbType names in
    ''' the text.
    ''' </summary>
    Private Function GetSqlDbType(parameter As Struct_SQLParameter) As SqlDbType
        If parameter.Value Is Nothing Then
            Return SqlDbType.Variant
        End If
        Dim type As Type = Type.GetType(parameter.DataType)
        If type IsNot Nothing Then
            Return MatchSQLType(type)
        Else
            Return GetSQLTypeFromString(parameter.DataType)
        End If
    End Function


    ''' <summary>
    ''' Picks the longest SqlDbType name that appears as a case-sensitive substring of the text. For
    ''' example, "SmallDateTime" contains Date, Time, DateTime and SmallDateTime, and SmallDateTime
    ''' wins. When nothing matches, or the text is Nothing and Contains throws, the result is
    ''' VarChar.
    ''' </summary>
    Private Function GetSQLTypeFromString(TypeString As String) As SqlDbType
        Dim SQLType As SqlDbType = SqlDbType.BigInt
        Try
            Dim Found As Boolean = False
            For Each Candidate As SqlDbType In [Enum].GetValues(GetType(SqlDbType))
                ' Found lets the first match through even when it is shorter than the initial
                ' "BigInt". Without it, "Int" (3 chars) could never replace BigInt (6). The strict
                ' > keeps the earlier enum value when two matching names have equal length.
                If TypeString.Contains(Candidate.ToString) AndAlso (Not Found OrElse Candidate.ToString.Length > SQLType.ToString.Length) Then
                    SQLType = Candidate
                    Found = True
                End If
            Next
            If Found Then
                Return SQLType
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
        Return SqlDbType.VarChar
    End Function


    ''' <summary>
    ''' Type.ToString gives the full name, e.g. "System.Int64", and stripping "System." leaves
    ''' "Int64", which maps to BigInt. Strings map to NText. Any type not listed, such as Decimal or
    ''' Guid, becomes Variant.
    ''' </summary>
    Private Function MatchSQLType(T As Type) As SqlDbType
        Select Case T.ToString.Replace("System.", "")
            Case "Integer", "Int16", "Int32"
                Return SqlDbType.Int
            Case "Long", "Int64"
                Return SqlDbType.BigInt
            Case "Char"
                Return SqlDbType.NChar
            Case "DateTime", "Date"
                Return SqlDbType.DateTime
            Case "Byte"
                Return SqlDbType.TinyInt
            Case "Double"
                Return SqlDbType.Float
            Case "Single"
                Return SqlDbType.Real
            Case "String"
                Return SqlDbType.NText
            Case "Boolean"
                Return SqlDbType.Bit
            Case Else
                Return SqlDbType.Variant
        End Select
    End Function

    ''' <summary>
    ''' Delete_Configuration catches its own exceptions, so the peer is still told
    ''' MSG_Config_Cleared after a partial wipe. No notification is sent when
    ''' MasterStandby_PeerServer is Nothing.
    ''' </summary>
    Private Sub Reset_Configuration()
        Try
            Delete_Configuration()
            If MasterStandby_PeerServer IsNot Nothing Then
                MasterStandby_PeerServer.Send_Message(New MSG_Config_Cleared, True)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every configuration category one at a time through its admin-task delete method.
    ''' Each category is first copied into ProcessList, and deletions then run over that copy, so
    ''' the collection being enumerated is not changed by the deletes. Everything runs in one Try,
    ''' so an exception in any category stops all the categories after it.
    ''' </summary>
    Public Shared Sub Delete_Configuration()
        Try
            Dim ProcessList As New List(Of Object)
            Dim DeletedList As New List(Of Object)
            For Each UserProfileGroup In UserProfileGroupAdminTasks.Get_All_UserProfileGroups.Values
                ProcessList.Add(UserProfileGroup)
            Next
            For Each UserProfileGroup As Struct_UserProfileGroup In ProcessList
                UserProfileGroupAdminTasks.Delete_UserProfileGroup(UserProfileGroup.ID, True)
            Next
            ProcessList.Clear()
            ' Agents are deleted after user profile groups and before skills and languages; this
            ' order is kept for every run.
            For Each Agent In AgentAdminTasks.GetAgentDict().Values
                ProcessList.Add(Agent)
            Next
            For Each Agent As Struct_Agent In ProcessList
                AgentAdminTasks.Delete_Agent(Agent, True)
            Next
            ProcessList.Clear()
            For Each Skill In SkillAdminTasks.GetSkillDict.Values
                ProcessList.Add(Skill)
            Next
            For Each Skill As Struct_Skill In ProcessList
                SkillAdminTasks.Delete_Skill(Skill, True, True)
            Next
            ProcessList.Clear()
            For Each SkillGroup In SkillGroupAdminTasks.getSkillGroupDictionary.Values
                ProcessList.Add(SkillGroup)
            Next
            For Each SkillGroup As Struct_SkillGroup In ProcessList
                SkillGroupAdminTasks.Delete_SkillGroup(SkillGroup, True)
            Next
            ProcessList.Clear()
            For Each SkillQualification In SkillQualificationAdminTasks.skillQualifications.Values
                ProcessList.Add(SkillQualification)
            Next
            For Each SkillQualification As Struct_SkillQualification In ProcessList
                SkillQualificationAdminTasks.Delete_SkillQualification(SkillQualification, True)
            Next
            ProcessList.Clear()
            For Each Language In LanguageAdminTasks.getLanguageDict.Values
                ProcessList.Add(Language)
            Next
            For Each Language As Struct_Language In ProcessList
                LanguageAdminTasks.Delete_Language(Language, True)
            Next
            ProcessList.Clear()
            For Each LanguageQualification In LanguageQualificationAdminTasks.LanguageQualifications.Values
                ProcessList.Add(LanguageQualification)
            Next
            For Each LanguageQualification As Struct_LanguageQualification In ProcessList
                LanguageQualificationAdminTasks.Delete_LanguageQualification(LanguageQualification, True)
            Next
            ProcessList.Clear()
            For Each LanguageGroup In LanguageGroupAdminTasks.getLanguageGroupDictionary.Values
                ProcessList.Add(LanguageGroup)
            Next
            For Each LanguageGroup As Struct_LanguageGroup In ProcessList
                LanguageGroupAdminTasks.Delete_LanguageGroup(LanguageGroup, True)
            Next
            ProcessList.Clear()
            For Each ACD In ACDAdminTasks.Get_ACD_Dict.Values
                ProcessList.Add(ACD)
            Next
            For Each ACD As Struct_ACD In ProcessList
                ACDAdminTasks.Delete_ACD(ACD, True)
            Next
            ProcessList.Clear()
            For Each Campaign In CampaignAdminTasks.Get_Campaign_Dict(False).Values
                ProcessList.Add(Campaign)
            Next
            For Each Campaign As Struct_Campaign In ProcessList
                CampaignAdminTasks.Delete_Campaign(Campaign, True)
            Next
            ProcessList.Clear()
            For Each Activity In ActivityAdminTasks.Get_All_Activities.Values
                ProcessList.Add(Activity)
            Next
            For Each Activity As Struct_Activity In ProcessList
                ActivityAdminTasks.Delete_Activity(Activity, True)
            Next
            ProcessList.Clear()
            For Each Holiday In HolidaysAdminTasks.GetHolidays.Values
                ProcessList.Add(Holiday)
            Next
            For Each Holiday As Struct_HolidayCalendar In ProcessList
                HolidaysAdminTasks.Delete_Holiday(Holiday, True)
            Next
            ProcessList.Clear()
            For Each VIPClassFilter In VIPClassFilterAdminTasks.Get_VIPClassFilters.Values
                ProcessList.Add(VIPClassFilter)
            Next
            For Each VIPClassFilter As Struct_VIPClassFilter In ProcessList
                VIPClassFilterAdminTasks.Delete_VIPClassFilter(VIPClassFilter, True)
            Next
            ProcessList.Clear()
            For Each VIPClass In VIPClassAdminTasks.Get_VIPClassesData.Values
                ProcessList.Add(VIPClass)
            Next
            For Each VIPClass As Struct_VIPClass In ProcessList
                VIPClassAdminTasks.Delete_VIPClass(VIPClass, True)
            Next
            ProcessList.Clear()
            For Each ConversationClass In ConversationClassAdminTasks.Get_ConversationClasses.Values
                ProcessList.Add(ConversationClass)
            Next
            For Each ConversationClass As Struct_ConversationClassFilter In ProcessList
                ConversationClassAdminTasks.Delete_ConversationClass(ConversationClass, True)
            Next
            ProcessList.Clear()
            For Each PhoneClass In PhoneClassAdminTasks.Get_PhoneClassesData.Values
                ProcessList.Add(PhoneClass)
            Next
            For Each PhoneClass As Struct_ConversationClass In ProcessList
                PhoneClassAdminTasks.Delete_PhoneClass(PhoneClass, True)
            Next
            ProcessList.Clear()
            For Each AdminACD In AdminACDAdminTasks.Get_AllAdminProfileRelations.Values
                ProcessList.Add(AdminACD)
            Next
            For Each AdminACD As Struct_AdministratorProfileRelation In ProcessList
                AdminACDAdminTasks.Delete_AdminACD(AdminACD)
            Next
            ProcessList.Clear()
            ' Wallboard configurations and displays come back as lists rather than dictionaries,
            ' and are deleted by ID rather than by object.
            For Each WallboardConfiguration In WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList()
                ProcessList.Add(WallboardConfiguration)
            Next
            For Each WallboardConfiguration As Struct_WallboardConfiguration In ProcessList
                WallboardConfigurationsAdminTasks.Delete_WallboardConfiguration(WallboardConfiguration.ID, True)
            Next
            ProcessList.Clear()
            For Each WallboardDisplay In WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList()
                ProcessList.Add(WallboardDisplay)
            Next
            For Each WallboardDisplay As Struct_WallboardDisplayConfiguration In ProcessList
                WallboardDisplaysAdminTasks.Delete_WallboardDisplay(WallboardDisplay.ID, True)
            Next
            ProcessList.Clear()
            For Each Administrator In AdministrationAdminTasks.GetAdminDict.Values
                ProcessList.Add(Administrator)
            Next
            For Each Administrator As Struct_Administrator In ProcessList
                AdministrationAdminTasks.Delete_Admin(Administrator, True)
            Next
            ProcessList.Clear()
            For Each BoilerPlate In BoilerPlateAdminTasks.GetBoilerPlatesWithContents
                ProcessList.Add(BoilerPlate)
            Next
            For Each BoilerPlate As Struct_BoilerPlate In ProcessList
                BoilerPlateAdminTasks.Delete_BoilerPlate(BoilerPlate.ID, True)
            Next
            ProcessList.Clear()
            For Each SpellCheckerDictionary In SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithContents
                ProcessList.Add(SpellCheckerDictionary)
            Next
            For Each SpellCheckerDictionary As Struct_SpellCheckerDictionary In ProcessList
                SpellCheckerDictionariesAdminTasks.Delete_SpellCheckerDictionary(SpellCheckerDictionary.ID, True)
            Next
            ProcessList.Clear()
            For Each PerformanceIndicator In PerformanceIndicatorAdminTasks.GetPerformanceIndicators
                ProcessList.Add(PerformanceIndicator)
            Next
            For Each PerformanceIndicator As wellevex.PerformanceIndicators.PerformanceIndicator In ProcessList
                PerformanceIndicatorAdminTasks.Delete_PerformanceIndicator(PerformanceIndicator, True)
            Next
            ProcessList.Clear()
            For Each Severity In SeverityAdminTasks.GetSeverityList
                ProcessList.Add(Severity)
            Next
            For Each Severity As Severity In ProcessList
                SeverityAdminTasks.Delete_Severity(Severity, True)
            Next
            ProcessList.Clear()
            For Each Severity In SeverityMappingAdminTasks.SeverityMappings.Values
                ProcessList.Add(Severity)
            Next
            For Each Severity As SeverityMappingBase In ProcessList
                SeverityMappingAdminTasks.Delete_SeverityMapping(Severity, True)
            Next
            ProcessList.Clear()
            ' Crystal reports are deleted through ReportAdminTasks.Delete_Report by ID, the same
            ' call used for ordinary reports further down.
            For Each CrystalReport In CrystalReportAdminTasks.Get_CrystalReports.Values
                ProcessList.Add(CrystalReport)
            Next
            For Each CrystalReport As Struct_CrystalReport In ProcessList
                ReportAdminTasks.Delete_Report(CrystalReport.ID, True)
            Next
            ProcessList.Clear()
            For Each ReportDesign In ReportDesignAdminTasks.Get_ReportDesigns
                ProcessList.Add(ReportDesign)
            Next
            For Each ReportDesign As Struct_ReportDesign In ProcessList
                ReportDesignAdminTasks.Delete_ReportDesign(ReportDesign.ID, True)
            Next
            ProcessList.Clear()
            For Each Report In ReportAdminTasks.Get_Reports
                ProcessList.Add(Report)
            Next
            For Each Report As Struct_Report In ProcessList
                ReportAdminTasks.Delete_Report(Report.ID, True)
            Next
            ProcessList.Clear()
            ' Cluster members are read from the server data before Delete_ServerData runs below,
            ' while that data still exists.
            For Each PBXClusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                ProcessList.Add(PBXClusterMember)
            Next
            For Each PBXClusterMember As Struct_PBXClusterMember In ProcessList
                PBXClusterMemberAdminTasks.Delete_PBXClusterMember(PBXClusterMember)
            Next
            ProcessList.Clear()
            ' These last three calls clear whole stores in one step, so no snapshot list is
            ' needed.
            ServerDataAdminTasks.Delete_ServerData()
            AdminACDProfileAdminTasks.Delete_ACDProfiles()
            AdminACDAdminTasks.Delete_AdminACDs()
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Wraps an accepted socket and starts messaging with this instance as the handler. If
    ''' construction fails, the error is logged and TCPConnection may stay Nothing, so later echo
    ''' and ACK sends fail inside their own catches.
    ''' </summary>
    Public Sub New(Socket As Socket)
        Try
            TCPConnection = New TCPConnection("MSG-SRV-Replication:", wellevex.Tracing.TraceSwitches.StandbyMessagingTraceSwitch, ServerTrace.Head, Socket)
            If TCPConnection IsNot Nothing Then
                TCPConnection.StartMessaging(Me)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub
End Class
