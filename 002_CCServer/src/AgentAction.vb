' Records one agent action (logon, pause, idle or wrapup) with its time span, activator and
' reason, plus the skill and language copied from a conversation when one is given. Each
' constructor rejects a null agent, sets the read-only members, then calls init last, because init
' reads Action and Agent. For a logon, init adjusts the activator and fills the reason, requested
' duration and busy-time flag from the agent's current activity type. Clone gives a shallow copy.
Option Explicit On
Option Strict On

Imports VellaTo

Public Class AgentAction
    Implements ICloneable

#Region "Properties"
    Public ReadOnly Property Agent As Agent
    ''' <summary>
    ''' While no start time was set, the getter falls back to StopTime. With the conversation-only
    ''' constructor neither is set, so both read Date.MinValue.
    ''' </summary>
    Public Property StartTime As Date
        Get
            If _StartTime > Date.MinValue Then Return _StartTime
            Return Me.StopTime
        End Get
        Set(Value As Date)
            _StartTime = Value
        End Set
    End Property
    Dim _StartTime As Date
    Public Property StopTime As Date
    Public ReadOnly Property Action As GeneralEnums.AgentActionType
    Public Property Reason As String
    Public Property RequestedDuration As Integer
    Public Property Activator As GeneralEnums.ActionActivator
    Public Property PauseIsBusyTime As Boolean
    Public Property ManuallyCreated As Boolean
    Public Property SkillID As Integer
    Public Property LanguageID As Integer
    Public ReadOnly Property Conversation As Conversation
#End Region

#Region "Constructor"
    Public Sub New(agent As Agent, action As GeneralEnums.AgentActionType, activator As GeneralEnums.ActionActivator, startTime As Date, stopTime As Date)
        If agent Is Nothing Then Throw New ArgumentNullException("agent")
        Me.Agent = agent
        Me.Action = action
        Me.StartTime = startTime
        Me.StopTime = stopTime
        Me.init(activator)
    End Sub
    Public Sub New(agent As Agent, action As GeneralEnums.AgentActionType, activator As GeneralEnums.ActionActivator, startTime As Date, stopTime As Date, conversation As Conversation)
        If agent Is Nothing Then Throw New ArgumentNullException("agent")
        Me.Agent = agent
        Me.Action = action
        Me.StartTime = startTime
        Me.StopTime = stopTime
        Me.Conversation = conversation
        If conversation IsNot Nothing Then
            Me.SkillID = conversation.SkillID
            Me.LanguageID = conversation.LanguageID
        End If
        Me.init(activator)
    End Sub
    ''' <summary>
    ''' No times are taken here, so StartTime and StopTime stay at Date.MinValue until assigned
    ''' later.
    ''' </summary>
    Public Sub New(agent As Agent, action As GeneralEnums.AgentActionType, activator As GeneralEnums.ActionActivator, conversation As Conversation)
        If agent Is Nothing Then Throw New ArgumentNullException("agent")
        Me.Agent = agent
        Me.Action = action
        Me.Conversation = conversation
        If conversation IsNot Nothing Then
            Me.SkillID = conversation.SkillID
            Me.LanguageID = conversation.LanguageID
        End If
        Me.init(activator)
    End Sub
    Private Sub init(activator As GeneralEnums.ActionActivator)
        ' A server-activated logon with no activity type is stored as Unknown. Every other
        ' combination keeps the passed activator.
        Me.Activator = If(Me.Action = GeneralEnums.AgentActionType.Logon AndAlso Me.Agent.ActivityType Is Nothing AndAlso activator = GeneralEnums.ActionActivator.ByServer, GeneralEnums.ActionActivator.Unknown, activator)

        Select Case Me.Action
            Case GeneralEnums.AgentActionType.Logon
                If Me.Agent.ActivityType Is Nothing Then
                    ' This switch reads the original parameter, not Me.Activator. So ByServer
                    ' still yields "MANAGEMENT" although Activator was just set to Unknown, and
                    ' any unlisted activator leaves Reason as Nothing.
                    Select Case activator
                        Case GeneralEnums.ActionActivator.ByServer
                            Me.Reason = "MANAGEMENT"
                        Case GeneralEnums.ActionActivator.Unknown
                            Me.Reason = "FAILED"
                        Case GeneralEnums.ActionActivator.ByAgent
                            Me.Reason = "NOREASON"
                    End Select
                Else
                    Me.Reason = Me.Agent.ActivityType.Name
                    Me.RequestedDuration = Me.Agent.ActivityType.Duration
                    Me.PauseIsBusyTime = Me.Agent.ActivityType.IsBusyTime
                End If
            ' Pause, Idle and Wrapup need no extra setup. Any other action type throws, after the
            ' constructor has already assigned its fields.
            Case GeneralEnums.AgentActionType.Pause
            Case GeneralEnums.AgentActionType.Idle
            Case GeneralEnums.AgentActionType.Wrapup
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub
#End Region

#Region "ICloneable"
    Public Function Clone() As Object Implements ICloneable.Clone
        ' MemberwiseClone copies references, so the clone shares the same Agent and Conversation
        ' objects.
        Return MemberwiseClone()
    End Function
#End Region

End Class
