' Server-side subclasses of the realtime agent and conversation statistics that forward each newly
' added statistics entry to the master/standby peer server. Forwarding happens only while a peer
' server is set and this server's state is Active; in any other state nothing is sent. The
' constructors that take a base-class instance copy its stores entry by entry, giving a
' server-side object that holds the same entries and has the forwarding callbacks. Conversation
' entries for gRPC dummy agents that are not logged in are also broadcast to all clients, whether
' or not a peer is present.
Imports VellaTo
Imports VellaTo.Synchronisation
Imports ProtoBuf
Imports wellevex.Messaging

<ProtoSerializeInheritedAsBase>
Public Class ServerRealtimeAgentStatistics
	Inherits RealtimeAgentStatistics

	''' <summary>
	''' Empty contructor for serialization.
	''' </summary>
	Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Copies both stores through TryAdd, one key at a time.
    ''' </summary>
    Public Sub New(data As RealtimeAgentStatistics)
        MyBase.New

        For Each entry In data.AgentConversationStatisticsStore
            AgentConversationStatisticsStore.TryAdd(entry.Key, entry.Value)
        Next

        For Each entry In data.AgentActionStatisticsStore
            AgentActionStatisticsStore.TryAdd(entry.Key, entry.Value)
        Next

    End Sub

    ''' <summary>
    ''' The peer check comes first in the AndAlso chain, so the server state is read only when a
    ''' peer is set.
    ''' </summary>
    Public Overrides Sub OnRealtimeAgentActivityStatisticsDataAdded(data As RealtimeAgentActionStatisticsData)
        If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso
                ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active Then
            GlobalElements.MasterStandby_PeerServer.Send_Message(New MSG_Sync_RealtimeAgentActivityStatisticsData With {.StatisticsData = data}, True)
        End If
    End Sub
    ''' <summary>
    ''' The peer sync and the client broadcast below are independent: one entry can trigger both,
    ''' either one, or neither.
    ''' </summary>
    Public Overrides Sub OnRealtimeAgentConversationStatisticsDataAdded(Data As RealtimeAgentConversationStatisticsData)

        If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso
                ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active Then

            GlobalElements.MasterStandby_PeerServer.Send_Message(New MSG_Sync_RealtimeAgentConversationStatisticsData With {.StatisticsData = Data}, True)
        End If

        ' Realtime AgentConversatio Statistics Data for data entries created in the gRPC
        ' Desktop Agent class (iOrgAg.vb) need to sent to all Clients explicit
        If Not Data.Agent.Login AndAlso Data.Agent.IsDummy AndAlso Data.Agent.DummyType = GeneralEnums.DummyType.gRPCAgent Then
            SendMessagesToAll.SendAll(New MSG_Sync_RealtimeAgentConversationStatisticsData With {.StatisticsData = Data})
        End If

    End Sub
    ''' <summary>
    ''' Takes the same data type as the activity callback but wraps it in a different sync message,
    ''' so the peer can tell wrap-up entries from activity entries.
    ''' </summary>
    Public Overrides Sub OnRealtimeAgentWrapupStatisticsDataAdded(data As RealtimeAgentActionStatisticsData)
        If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso
                ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active Then
            GlobalElements.MasterStandby_PeerServer.Send_Message(New MSG_Sync_RealtimeAgentWrapupStatisticsData With {.StatisticsData = data}, True)
        End If
    End Sub
End Class

<ProtoSerializeInheritedAsBase>
Public Class ServerRealtimeConversationStatistics
	Inherits RealtimeConversationStatistics

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Copies every entry of the given conversation store into this instance's store through
    ''' TryAdd.
    ''' </summary>
    Public Sub New(data As RealtimeConversationStatistics)
        MyBase.New

        For Each entry In data.ConversationStatisticsStore
            ConversationStatisticsStore.TryAdd(entry.Key, entry.Value)
        Next

    End Sub

    ''' <summary>
    ''' Unlike the other callbacks here, this one catches send failures and writes them to the
    ''' server trace instead of letting them reach the caller.
    ''' </summary>
    Public Overrides Sub OnRealtimeConversationStateStatisticsDataAdded(Data As RealtimeConversationStateData)
        Try
            If (GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso
                    ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active) Then


                GlobalElements.MasterStandby_PeerServer.Send_Message(New MSG_Sync_RealtimeConversationStateStatisticsData With {.StatisticsData = Data}, True)

            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same Active-and-peer condition as above, but any exception from the send reaches the caller
    ''' of this callback.
    ''' </summary>
    Public Overrides Sub OnRealtimeConversationStatisticsDataAdded(Data As RealtimeConversationStatisticsData)


        If (GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso
                    ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active) Then


            GlobalElements.MasterStandby_PeerServer.Send_Message(New MSG_Sync_RealtimeConversationStatisticsData With {.StatisticsData = Data}, True)

        End If

    End Sub
End Class
