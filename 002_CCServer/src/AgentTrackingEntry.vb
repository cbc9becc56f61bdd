' Holds one timed interval of an agent's state, identified by an Action string such as Active,
' OnHold, Ringing, Wrapup or Pause, together with the agent, skill, language and conversation it
' belongs to. StartTime and EndTime feed Duration, and each per-action duration property returns
' that Duration only when Action matches (for transfers, also DisconnectReason or PickMode), and 0
' otherwise. The is* flags classify the entry by the same string comparisons, so a flag and its
' duration property must test the same values to stay consistent. ToString writes the raw fields
' and every derived value as one "Name: value" line each.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums

Public Class AgentTrackingEntry
    Public Property AgentID As Long
    Public Property SkillID As Integer
    Public Property LanguageID As Integer
    Public Property Action As String
    Public Property ConversationID As String
    Public Property Recipient As String
    Public Property RecipientName As String
    Public Property StartTime As Date
    ''' <summary>
    ''' Backing field for EndTime. It keeps the value exactly as assigned, even when that value is
    ''' earlier than StartTime; the clamping happens only when EndTime is read.
    ''' </summary>
    Dim _endTime As Date
    ''' <summary>
    ''' A read never returns a time before StartTime. For example, with StartTime 10:00 and an
    ''' assigned end of 09:59, EndTime reads 10:00. An end that was never set (Date default) also
    ''' reads as StartTime.
    ''' </summary>
    Public Property EndTime() As Date
        Get
            If _endTime >= StartTime Then Return _endTime
            Return StartTime
        End Get
        Set(value As Date)
            _endTime = value
        End Set
    End Property
    ''' <summary>
    ''' Gives the length of the interval in seconds. For example, StartTime 10:00:00 and EndTime
    ''' 10:02:30 give 150. Because EndTime is clamped, the result is never negative.
    ''' </summary>
    Public ReadOnly Property Duration() As Double
        Get
            Dim _duration As Double
            ' A Date compared with Nothing matches the Date default value. An entry whose
            ' StartTime was never assigned therefore reports 0 rather than a huge span.
            If EndTime = Nothing Or StartTime = Nothing Then
                _duration = 0
            ElseIf EndTime > StartTime Then
                _duration = (EndTime - StartTime).TotalSeconds
            ElseIf EndTime <= StartTime Then
                _duration = 0
            End If
            Return _duration
        End Get
    End Property
    Public Property RequestedDuration As Integer
    Public Property PauseReason As String
    Public Property Activator As String
    Public Property ConversationType As String
    Public Property isDisconnectByCaller As Boolean
    Public Property TargetName As String
    Public Property AgentName As String
    Public Property PickMode As String
    Public Property isPauseBusyTime As Boolean
    Public Property DisconnectReason As String
    Public Property PickedBy As String
    Public Property LanguageQualification As Integer
    Public Property SkillQualification As Integer
    Public Property isManuallyCreated As Boolean
    Public Property ChannelType As String
    Public Property PBX As String
    'provides information if trackingentry is the first of multiple occurance. (eg.Pause - hold - pause, etc.)
    Public Property isFirstOccurrance As Boolean
    'provides information if trackingentry is created by the supervisor.
    Public Property isSupervisor As Boolean

    ''' <summary>
    ''' Like the other is* flags, this is an exact, case-sensitive match on Action. It returns the
    ''' same result as isHandledConversation.
    ''' </summary>
    Public ReadOnly Property isConnectedConversation As Boolean
        Get
            Return Action = "Active"
        End Get
    End Property
    Public ReadOnly Property isCorrectedConversation As Boolean
        Get
            Return Action = "ActiveCorrecting"
        End Get
    End Property
    Public ReadOnly Property isHandledConversation As Boolean
        Get
            Return Action = "Active"
        End Get
    End Property
    Public ReadOnly Property isOnHoldConversation As Boolean
        Get
            Return Action = "OnHold"
        End Get
    End Property
    Public ReadOnly Property isPresentedConversation As Boolean
        Get
            ' Both Alerting and Ringing count as presenting. PresentingDuration tests the same
            ' pair.
            Return Action = "Alerting" Or Action = "Ringing"
        End Get
    End Property
    Public ReadOnly Property isReviewedConversation As Boolean
        Get
            Return Action = "ActiveReviewing"
        End Get
    End Property
    Public ReadOnly Property isTransferredConversation As Boolean
        Get
            ' An entry counts as transferred through any one of three independent fields. A plain
            ' "Active" entry whose PickMode is "SwyxPush" is therefore also transferred.
            Return Action = "Transferring" Or DisconnectReason = "Transferred" Or PickMode = "SwyxPush"
        End Get
    End Property
    ''' <summary>
    ''' When Action does not match, the getter ends without a Return and yields the Double default,
    ''' 0. The other per-action duration properties behave the same way.
    ''' </summary>
    Public ReadOnly Property OnHoldDuration As Double
        Get
            If Action = "OnHold" Then
                Return Duration
            End If
        End Get
    End Property

    Public ReadOnly Property PresentingDuration As Double
        Get
            If Action = "Ringing" Or Action = "Alerting" Then
                Return Duration
            End If
        End Get
    End Property

    Public ReadOnly Property ReviewedConversationDuration As Double
        Get
            If Action = "ActiveReviewing" Then
                Return Duration
            End If
        End Get
    End Property
    ''' <summary>
    ''' Calculates transfer duration of a call, handover or swyx push conversation.
    ''' </summary>
    Public ReadOnly Property TransferredDuration As Double
        Get
            ' Uses the same three conditions as isTransferredConversation, so a change to one
            ' should be mirrored in the other.
            If Action = "Transferring" Or DisconnectReason = "Transferred" Or PickMode = "SwyxPush" Then
                Return Duration
            End If
        End Get
    End Property

    Public ReadOnly Property IdleDuration As Double
        Get
            If Action = "Idle" Then
                Return Duration
            End If
        End Get
    End Property

    Public ReadOnly Property WrapupDuration As Double
        Get
            If Action = "Wrapup" Then
                Return Duration
            End If
        End Get
    End Property
    ''' <summary>
    ''' Counts only entries whose Action is "Pause". ToString derives its isActivity flag from this
    ''' value.
    ''' </summary>
    Public ReadOnly Property ActvityDuration As Double
        Get
            If Action = "Pause" Then
                Return Duration
            End If
        End Get
    End Property
    Public ReadOnly Property ConnectedConversationDuration As Double
        Get
            ' Besides "Active", an entry with Action "OnHoldTime" also counts as connected time.
            ' This is a different string from the "OnHold" that OnHoldDuration tests.
            If Action = "Active" Or Action = "OnHoldTime" Then
                Return Duration
            End If
        End Get
    End Property
    Public ReadOnly Property CorrectedConversationDuration As Double
        Get
            If Action = "ActiveCorrecting" Then
                Return Duration
            End If
        End Get
    End Property

    Public ReadOnly Property HandledConversationTime As Double
        Get
            If Action = "Active" Then
                Return Duration
            End If
        End Get
    End Property

    ''' <summary>
    ''' Starts with a line break, then writes one line per field or derived value. Booleans print as
    ''' True/False, while the isLogon, isActivity and isWrapup lines print 1/0.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim returnString As String = vbNewLine

        returnString &= "Action: " & Action & vbNewLine
        returnString &= "isLogon: " & If(Action = "Logon", 1, 0).ToString & vbNewLine
        returnString &= "Activator: " & Activator & vbNewLine
        returnString &= "AgentID: " & AgentID & vbNewLine
        returnString &= "AgentName: " & AgentName & vbNewLine
        returnString &= "ChannelType: " & ChannelType & vbNewLine
        returnString &= "ConversationID: " & ConversationID & vbNewLine
        returnString &= "ConversationType: " & ConversationType & vbNewLine
        returnString &= "DisconnectReason: " & DisconnectReason & vbNewLine
        returnString &= "Duration: " & Duration & vbNewLine
        returnString &= "EndTime: " & EndTime & vbNewLine
        returnString &= "isDisconnectByCaller: " & isDisconnectByCaller & vbNewLine
        returnString &= "isPauseBusyTime: " & isPauseBusyTime & vbNewLine
        returnString &= "LanguageID: " & LanguageID & vbNewLine
        returnString &= "LanguageQualification: " & LanguageQualification & vbNewLine
        returnString &= "isManuallyCreated: " & isManuallyCreated & vbNewLine
        returnString &= "PauseReason: " & PauseReason & vbNewLine
        returnString &= "PBX: " & PBX & vbNewLine
        returnString &= "PickMode: " & PickMode & vbNewLine
        returnString &= "Recipient: " & Recipient & vbNewLine
        returnString &= "RecipientName: " & RecipientName & vbNewLine
        returnString &= "RequestedDuration: " & RequestedDuration & vbNewLine
        returnString &= "SkillID: " & SkillID & vbNewLine
        returnString &= "SkillQualification: " & SkillQualification & vbNewLine
        returnString &= "StartTime: " & StartTime & vbNewLine
        returnString &= "TargetName: " & TargetName & vbNewLine
        returnString &= "isFirstOccurrance: " & isFirstOccurrance & vbNewLine
        returnString &= "ActvityDuration: " & ActvityDuration & vbNewLine
        ' Derived from the duration rather than from Action. A Pause entry with zero length
        ' (EndTime equal to StartTime) therefore prints isActivity 0.
        returnString &= "isActivity: " & If(ActvityDuration = 0, 0, 1) & vbNewLine
        returnString &= "ConnectedConversationDuration: " & ConnectedConversationDuration & vbNewLine
        returnString &= "CorrectedConversationDuration: " & CorrectedConversationDuration & vbNewLine
        returnString &= "HandledConversationDuration: " & HandledConversationTime & vbNewLine
        returnString &= "isConnectedConversation: " & isConnectedConversation & vbNewLine
        returnString &= "isCorrectedConversation: " & isCorrectedConversation & vbNewLine
        returnString &= "isHandledConversation: " & isHandledConversation & vbNewLine
        returnString &= "isOnHoldConversation: " & isOnHoldConversation & vbNewLine
        returnString &= "isPresentedConversation: " & isPresentedConversation & vbNewLine
        returnString &= "isReviewedConversation: " & isReviewedConversation & vbNewLine
        ' PickMode is a free string, so these lines compare it with the enum member's name. For
        ' example, only the exact text "PBXPick" prints True.
        returnString &= "isPBXPick: " & (PickMode = VellaTo.GeneralEnums.PickMode.PBXPick.ToString) & vbNewLine
        returnString &= "isPBXPush: " & (PickMode = VellaTo.GeneralEnums.PickMode.PBXPush.ToString) & vbNewLine
        returnString &= "isQuickPick: " & (PickMode = VellaTo.GeneralEnums.PickMode.MyCCPick.ToString) & vbNewLine
        returnString &= "isTransferredConversation: " & isTransferredConversation & vbNewLine
        returnString &= "OnHoldDuration: " & OnHoldDuration & vbNewLine
        returnString &= "PresentingDuration: " & PresentingDuration & vbNewLine
        returnString &= "ReviewedConversationDuration: " & ReviewedConversationDuration & vbNewLine
        returnString &= "TransferredDuration: " & TransferredDuration & vbNewLine
        returnString &= "WrapupDuration: " & WrapupDuration & vbNewLine
        ' Like isActivity, a zero-length Wrapup entry prints isWrapup 0.
        returnString &= "isWrapup: " & If(WrapupDuration = 0, 0, 1) & vbNewLine
        returnString &= "isSupervisor: " & isSupervisor & vbNewLine

        Return returnString
    End Function

End Class
