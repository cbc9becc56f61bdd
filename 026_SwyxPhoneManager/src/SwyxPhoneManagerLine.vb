' Wraps one Swyx client line behind the base phone-manager line, forwarding hold, activate, hook,
' DTMF, reject and recording commands to the matching Disp calls of the held ClientLine. Every
' member first checks whether that line exists. When it is Nothing, commands do nothing and
' properties return empty strings or Nothing. The recording methods still update IsRecording and
' raise the base-class events without a line. ConversationID keeps the last positive call id, so
' the value survives while the line reports no call.
Imports IpPbx.CLMgrLib
Imports VellaTo.SwyxWareRelated
Imports VellaTo.GeneralEnums
Imports wellevex.Tracing

''' <summary>
''' Klasse für die Verwaltung einer einzelnen Telefonleitung
''' </summary>
Public Class SwyxPhoneManagerLine
    Inherits wellevex.PhoneManager.BasePhoneManagerLine

#Region "Members"

    ' Das Tracing für den Trace einrichten
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.SoftPhoneTraceFacility,
                                       wellevex.Tracing.TraceSwitches.SoftPhoneTraceSwitch,
                                       wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' Die CLMgrLine, die zu einer Leitung der SwyxPhone gehört
    ''' </summary>
    Private SwyxLine As ClientLine

    ''' <summary>
    ''' Last positive call id as text. It stays Nothing until a positive id is seen, and it is then
    ''' kept when the line later reports zero.
    ''' </summary>
    Private _conversationID As String

#End Region

#Region "Methods"

    'Konstruktor
    ''' <summary>
    ''' Der Konstruktor übernimmt die Clientline des Aufrufers.
    ''' </summary>
    ''' <param name="Line">Die SwyxClientLine.</param>
    Public Sub New(ByVal Line As ClientLine)
        MyBase.New()
        ' The line may be Nothing, so each member below checks it instead of throwing.
        SwyxLine = Line

        ' Das Trace für den Trace des Hilfsobjektes einrichten
        Trace.Head = "SwyxPhoneManagerLine: "
    End Sub

    Public Overrides Sub HoldLine()
        If Not SwyxLine Is Nothing Then
            SwyxLine.DispHold()
        End If
    End Sub

    Public Overrides Sub ActivateLine()
        If Not SwyxLine Is Nothing Then
            SwyxLine.DispActivate()
        End If
    End Sub

    Public Overrides Sub HookOnLine()
        If Not SwyxLine Is Nothing Then
            SwyxLine.DispHookOn()
        End If
    End Sub

    Public Overrides Sub HookOffLine()
        If Not SwyxLine Is Nothing Then
            SwyxLine.DispHookOff()
        End If
    End Sub

    Public Overrides Sub StartRecording()
        Trace.Info("Start recording")

        If Not SwyxLine Is Nothing Then
            ' RecordingFileName comes from the base class and is passed on unchanged.
            SwyxLine.DispStartRecording(RecordingFileName)

        End If
        ' The flag and the event are set even when no line exists, so listeners learn of a start
        ' that never reached the phone.
        IsRecording = True

        ' Only the start path sets this. StopRecording leaves it unchanged.
        MyBase.AgentStartedRecording = True

        MyBase.RaiseEvent_RecordingStarted()

    End Sub

    Public Overrides Sub StopRecording()
        Trace.Info("Stop recording")

        If Not SwyxLine Is Nothing Then
            SwyxLine.DispStopRecording()
        End If

        IsRecording = False

        MyBase.RaiseEvent_RecordingStopped()
    End Sub

#End Region

#Region "Properties"
    Public Overrides Property IsRecording As Boolean


    'PeerName
    Public Overrides ReadOnly Property PeerName() As String
        Get
            Dim NameString As String

            If Not SwyxLine Is Nothing Then
                NameString = SwyxLine.DispPeerName
            Else
                NameString = String.Empty
            End If

            Return NameString
        End Get
    End Property


    'PeerNumber
    Public Overrides ReadOnly Property PeerNumber() As String
        Get
            Dim NumberString As String

            If Not SwyxLine Is Nothing Then
                NumberString = SwyxLine.DispPeerNumber
            Else
                NumberString = String.Empty
            End If

            Return NumberString
        End Get
    End Property


    'CallID
    Public Overrides ReadOnly Property ConversationID() As String
        Get
            If Not SwyxLine Is Nothing Then
                ' Example: a cache of "17" and a DispCallId of 42 stores and returns "42". A
                ' DispCallId of 0 returns the cached value, which is Nothing if no positive id has
                ' been seen. A repeated id skips the assignment and returns the same string.
                If SwyxLine.DispCallId > 0 AndAlso CStr(SwyxLine.DispCallId) <> _conversationID Then
                    _conversationID = CStr(SwyxLine.DispCallId)
                    Return _conversationID
                Else
                    Return _conversationID
                End If
            Else
                Return String.Empty
            End If
        End Get
    End Property

    'DisconnectReason
    Public Overrides ReadOnly Property DisconnectReason() As DisconnectReason
        Get
            If Not SwyxLine Is Nothing Then
                ' The raw line value is cast straight to the enum, so both must use the same
                ' numeric codes.
                Return CType(SwyxLine.DispDiscReason, DisconnectReason)
            Else
                'Wenn es keine Line gibt, kann auch kein Disconnect aufgegrund gewesen sein
                Return Nothing
            End If
        End Get
    End Property

    '--- Schnittstelle zum LogicalLine ( z.B. Caller >LogicalLine >LineStateSend  ) --


    Public Overrides Sub SendDTMF(ByVal Key As String, ByVal Mode As DTMFMode)
        If Not SwyxLine Is Nothing Then
            ' The key string and mode are forwarded as they are.
            SwyxLine.DispSendDtmf(Key, Mode)
        End If
    End Sub

    Public Overrides Sub Reject()
        If Not SwyxLine Is Nothing Then
            ' Rejecting is done by pressing the hook on the line, not by a separate reject
            ' command.
            SwyxLine.DispPressHook()
        End If
    End Sub

#End Region

End Class
