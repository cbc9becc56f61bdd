Imports ProtoBuf

Namespace GeneralDefinitions

    ''' <summary>
    ''' How many conversations an agent of a profile may hold at once, per channel type and in
    ''' total. A channel type without its own limit, like the total, allows one.
    ''' </summary>
    <ProtoContract()>
    Public Class ChannelAvailabilityConfiguration

        <ProtoMember(1)> Private Limits As New Dictionary(Of GeneralEnums.ChannelType, Integer)
        <ProtoMember(2)> Public Property MaxTotalChannels As Integer = 1

        Public Property MaxChannels(channelType As GeneralEnums.ChannelType) As Integer
            Get
                Dim limit As Integer
                If Limits IsNot Nothing AndAlso Limits.TryGetValue(channelType, limit) Then Return limit
                Return 1
            End Get
            Set(value As Integer)
                If Limits Is Nothing Then Limits = New Dictionary(Of GeneralEnums.ChannelType, Integer)
                Limits(channelType) = value
            End Set
        End Property

        ''' <summary>Another name of MaxChannels.</summary>
        Public Property Item(channelType As GeneralEnums.ChannelType) As Integer
            Get
                Return MaxChannels(channelType)
            End Get
            Set(value As Integer)
                MaxChannels(channelType) = value
            End Set
        End Property

        ''' <summary>Equal when the total and every channel type's limit are the same; two Nothing are equal.</summary>
        Public Shared Operator =(A As ChannelAvailabilityConfiguration, B As ChannelAvailabilityConfiguration) As Boolean
            If A Is Nothing OrElse B Is Nothing Then Return A Is B
            If A.MaxTotalChannels <> B.MaxTotalChannels Then Return False
            Dim types = If(A.Limits, New Dictionary(Of GeneralEnums.ChannelType, Integer)).Keys.Union(If(B.Limits, New Dictionary(Of GeneralEnums.ChannelType, Integer)).Keys)
            Return types.All(Function(t) A.MaxChannels(t) = B.MaxChannels(t))
        End Operator

        Public Shared Operator <>(A As ChannelAvailabilityConfiguration, B As ChannelAvailabilityConfiguration) As Boolean
            Return Not A = B
        End Operator

        ''' <summary>The more permissive of two configurations: each limit is the larger one. Nothing yields the other.</summary>
        Public Shared Operator Or(A As ChannelAvailabilityConfiguration, B As ChannelAvailabilityConfiguration) As ChannelAvailabilityConfiguration
            Return Combine(A, B, AddressOf Math.Max)
        End Operator

        ''' <summary>The stricter of two configurations: each limit is the smaller one. Nothing yields the other.</summary>
        Public Shared Operator And(A As ChannelAvailabilityConfiguration, B As ChannelAvailabilityConfiguration) As ChannelAvailabilityConfiguration
            Return Combine(A, B, AddressOf Math.Min)
        End Operator

        Private Shared Function Combine(A As ChannelAvailabilityConfiguration, B As ChannelAvailabilityConfiguration, pick As Func(Of Integer, Integer, Integer)) As ChannelAvailabilityConfiguration
            If A Is Nothing Then Return B
            If B Is Nothing Then Return A
            Dim Result As New ChannelAvailabilityConfiguration With {.MaxTotalChannels = pick(A.MaxTotalChannels, B.MaxTotalChannels)}
            For Each t In If(A.Limits, New Dictionary(Of GeneralEnums.ChannelType, Integer)).Keys.Union(If(B.Limits, New Dictionary(Of GeneralEnums.ChannelType, Integer)).Keys)
                Result.MaxChannels(t) = pick(A.MaxChannels(t), B.MaxChannels(t))
            Next
            Return Result
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("MaxTotalChannels[{0}] {1}", MaxTotalChannels, String.Join(" ", (If(Limits, New Dictionary(Of GeneralEnums.ChannelType, Integer))).Select(Function(l) String.Format("{0}[{1}]", l.Key, l.Value))))
        End Function

    End Class

    ''' <summary>
    ''' How often the administration refreshes its view of alarms of each severity.
    ''' </summary>
    <ProtoContract()>
    Public Class AdminSeverityUpdateTime
        Public Shared ReadOnly InfoDefault As TimeSpan = TimeSpan.FromMinutes(1)
        Public Shared ReadOnly WarningDefault As TimeSpan = TimeSpan.FromSeconds(30)
        Public Shared ReadOnly ErrorDefault As TimeSpan = TimeSpan.FromSeconds(10)

        <ProtoMember(1)> Public Property Info As TimeSpan = InfoDefault
        <ProtoMember(2)> Public Property Warning As TimeSpan = WarningDefault
        <ProtoMember(3)> Public Property [Error] As TimeSpan = ErrorDefault
    End Class

End Namespace
