Public Module TerminalServerDetection

    Private Declare Function ProcessIdToSessionId Lib "kernel32" (ByVal dwProcessId As Integer, ByRef pSessionId As Long) As Integer

    Private Declare Function GetCurrentProcessId Lib "kernel32" () As Integer

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' SmREMOTESESSION is a constant that can be passed to the
    ''' GetSystemMetrics API in order to determine if a Terminal (or
    ''' Remote Desktop) session is active.  Its value is 0x1000
    ''' </summary>
    Private Const SmREMOTESESSION As Integer = &H1000

    ''' <summary>
    ''' SessionID holds the Terminal Services session ID
    ''' </summary>
    Public SessionID As Long

    Private _IsTerminalServer As Boolean = False

    ''' <summary>
    ''' Indicates if the current Windows session is a Terminal Services session.
    ''' This is a read only value.
    ''' </summary>
    Public ReadOnly Property IsTerminalServer() As Boolean
        Get
            Return _IsTerminalServer
        End Get
    End Property

    ''' <summary>
    ''' Detection stays on unless the registry value reads nonzero.
    ''' </summary>
    Private _TerminalServerDetectionEnabled As Boolean = True

    ''' <summary>
    ''' TerminalServerDetectionEnabled enables detection of Terminal server sessions
    ''' </summary>
    Public ReadOnly Property TerminalServerDetectionEnabled() As Boolean
        Get
            Return _TerminalServerDetectionEnabled
        End Get
    End Property

    ''' <summary>
    ''' GetTSSessionID retrieves the TS session ID for this process and
    ''' returns 0 if there are any problems
    ''' </summary>
    Public Function GetTSSessionID() As Long

        Dim iProcessID As Integer
        Dim iRetCode As Long
        Dim iSessionID As Long

        ' The registry flag is read first so the remote-session check below uses it;
        ' IsTerminalServer is only refreshed by this call.
        GetTerminalServerDetectionEnabled()

        GetTerminalServerState()

        ' Under Mono on Unix there is no kernel32.dll and no Terminal Services: session 0, as on failure.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return 0

        iProcessID = GetCurrentProcessId()
        iRetCode = ProcessIdToSessionId(iProcessID, iSessionID)
        ' A zero API result means failure and also gives 0, which cannot be told apart from a real
        ' session 0.
        If iRetCode Then
            Return iSessionID
        Else
            Return 0
        End If

    End Function

    Private Sub GetTerminalServerState()
        Try
            ' GetSystemMetrics returns nonzero inside a remote session; with detection disabled
            ' the result is always False.
            _IsTerminalServer = _TerminalServerDetectionEnabled AndAlso GetSystemMetrics(SmREMOTESESSION) <> 0
        Catch ex As Exception
            ' This shouldn't ever happen, but just in case.
        End Try
    End Sub

    Private Sub GetTerminalServerDetectionEnabled()
        Try

            ' A missing key anywhere in this chain makes OpenSubKey return Nothing and throws into
            ' the catch, leaving the flag unchanged; a missing value converts to 0, which keeps
            ' detection on.
            Dim localKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\wellevex Limited\myContactCenter\Agent\Current\Options")
            Try
                _TerminalServerDetectionEnabled = CType(localKey.GetValue("DisableTerminalServerDetection"), Integer) = 0
            Finally
                If localKey IsNot Nothing Then localKey.Close()
            End Try
            localKey = Nothing

        Catch ex As Exception
            ' This shouldn't ever happen, but just in case.
        End Try
    End Sub


End Module
