' Declares the protobuf-net message contracts, each derived from MessageBase, that are exchanged
' for routing groups, server time, realtime statistics and license availability. Each class is
' identified on the wire by its ProtoMember numbers rather than by member names, so renaming a
' member is harmless but renumbering one breaks compatibility with peers still using the old
' numbers. Messages with no members carry meaning through their type alone.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace GeneralMessaging

#Region "RoutingGroup"

    <[ProtoContract]>
    Public Class MSG_Save_RoutingGroup
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property RoutingGroup As struct_RoutingGroup
    End Class

    <[ProtoContract]>
    Public Class MSG_Delete_RoutingGroup
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property RoutingGroup As struct_RoutingGroup
    End Class

    <[ProtoContract]>
    Public Class MSG_Get_RoutingGroups
        Inherits MessageBase

        ''' <summary>
        ''' The whole collection of routing groups travels as a repeated field 1.
        ''' </summary>
        <ProtoMember(1)>
        Public Property RoutingGroups As IEnumerable(Of struct_RoutingGroup)

    End Class

#End Region


    ''' <summary>
    ''' Has no fields; receiving this type is itself the request.
    ''' </summary>
    <[ProtoContract]>
    Public Class MSG_Request_Server_Time
        Inherits MessageBase
    End Class

    <[ProtoContract]>
    Public Class MSG_RealtimeStatistics_Fill
        Inherits MessageBase
        <ProtoMember(1)>
        Public Time As Date
    End Class

    <[ProtoContract]>
    Public Class MSG_ServerTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public Time As Date
    End Class

    <[ProtoContract]>
    Public Class MSG_Request_Server_Data
        Inherits MessageBase
    End Class

    <[ProtoContract]>
    Public Class MSG_Agent_LicenseAvailability
        Inherits MessageBase

        <ProtoMember(1)>
        Public QueueLicenseAvailable As Boolean

        <ProtoMember(2)>
        Public PreviewLicenseAvailable As Boolean

        <ProtoMember(3)>
        Public PredictiveLicenseAvailable As Boolean

        <ProtoMember(4)>
        Public SupervisorLicenseAvailable As Boolean

        <ProtoMember(5)>
        Public AgentName As String

        ''' <summary>
        ''' Not serialized, since it has no ProtoMember. It is True when at least one license flag
        ''' is False: all four True gives False, while Preview False and the rest True gives True.
        ''' </summary>
        Public ReadOnly Property MustSend As Boolean
            Get
                Return Not QueueLicenseAvailable Or Not PreviewLicenseAvailable Or Not PredictiveLicenseAvailable Or Not SupervisorLicenseAvailable
            End Get
        End Property
    End Class

    <[ProtoContract]>
    Public Class MSG_LicenseAvailability
        Inherits MessageBase
        <ProtoMember(1)>
        Public LicenseAvailable As Boolean
    End Class

    ''' <summary>
    ''' State is a single flag at field 1 that travels from the server to the receiver.
    ''' </summary>
    <[ProtoContract]>
    Public Class MSG_Server_RejectOutboundCallOnPreviewTimeout
        Inherits MessageBase
        <ProtoMember(1)>
        Public State As Boolean
    End Class



    ''' <summary>
    ''' Bundles conversation statistics, agent statistics and the statistics configuration as fields
    ''' 1 to 3 of one message.
    ''' </summary>
    <[ProtoContract]>
    Public Class MSG_RealtimeStatistics
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property RealtimeConversationStatistics As RealtimeConversationStatistics

        <ProtoMember(2)>
        Public Property RealtimeAgentStatistics As RealtimeAgentStatistics

        <ProtoMember(3)>
        Public Property StatisticsConfiguration As Struct_StatisticsConfiguration

    End Class


End Namespace
