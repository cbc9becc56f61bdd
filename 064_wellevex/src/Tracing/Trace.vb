' Formats and writes trace lines: a Trace holds a facility label, a TraceSwitch and a version
' number. Its Verbose, Info, Warning and Error methods write only when the switch allows, and
' Always writes unconditionally. Every line gets the same fixed-width prefix and goes to one
' LogWriter and one ServerType shared by all instances. The write methods swallow every exception,
' so they never throw into the caller.
Namespace Tracing
Public Class Trace

    ''' <summary>
    ''' This is taken once, when the class is first used, and Send skips writing while it is
    ''' Nothing.
    ''' </summary>
    Friend Shared _LogWriter As LogWriter = LogWriter.GetLogWriter
    Public Shared Property ServerType As ServerType
    Public Shared ReadOnly Property ServerTypeString As String
        Get
            ' Undefined yields an empty string, which Send pads to ten spaces.
            If (ServerType = ServerType.Master) OrElse (ServerType = ServerType.Standby) Then
                Return ServerType.ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private _osVersion As String = String.Empty
    Public Property Facility As TraceFacility
    Public Property VersionNumber As wellevex.Versioning.VersionNumber
    Public Property Switch As TraceSwitch
    Public Property Head As String

    Public Sub New(facility As TraceFacility, [switch] As TraceSwitch, versionNumber As wellevex.Versioning.VersionNumber)
        Try
            ' This runs before the argument checks. The OS text has the form name(architecture),
            ' and any failure here leaves it empty, which Send pads to 60 spaces.
            Dim osInfo As New OSVersionLib.OSVersionInfo
            _osVersion = $"{osInfo.OSVersionName}{"("}{osInfo.Architecture}{")"}"
        Catch ex As Exception
        End Try
        If (facility Is Nothing) Then
            Throw New ArgumentNullException("facility")
        End If
        If ([switch] Is Nothing) Then
            Throw New ArgumentNullException("switch")
        End If
        If (versionNumber Is Nothing) Then
            Throw New ArgumentNullException("versionNumber")
        End If
        Me.Facility = facility
        Me.VersionNumber = versionNumber
        Me.Switch = [switch]
    End Sub

    ''' <summary>
    ''' Event log failures are swallowed, so the entry is simply lost.
    ''' </summary>
    Public Shared Sub WriteEventLogEntry(message As String, eventType As System.Diagnostics.EventLogEntryType, source As String)
        Try
            Using eventLog As EventLog = New EventLog With {.Source = source, .Log = "myContactCenter"}
                eventLog.WriteEntry(message, eventType)
                eventLog.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub WriteEventLogEntry(message As String, eventType As System.Diagnostics.EventLogEntryType)
        Try
            WriteEventLogEntry(message, eventType, "myContactCenter Server")
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function ThreadInfo() As String

        Return System.Threading.Thread.CurrentThread.ManagedThreadId.ToString
    End Function

    ''' <summary>
    ''' Joins the arguments with no separator, writing "-" for Nothing: CreateString("id=", 7,
    ''' Nothing) gives "id=7-".
    ''' </summary>
    Public Shared Function CreateString(ParamArray args() As Object) As String

        Dim builder As New System.Text.StringBuilder
        For Each arg As Object In args
            builder.Append(If(arg Is Nothing, "-", arg.ToString))
        Next
        Return builder.ToString
    End Function

    Private Sub Send(message As String)
        Try
            If (_LogWriter IsNot Nothing) Then
                _LogWriter.QueueMessage(message)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Output column order is server type (10 wide), version (15), OS text (60, left-aligned),
    ''' facility (24), thread id (5), then "-&gt; ", level (9, left-aligned), Head and the message.
    ''' PadLeft never truncates, so a longer value shifts every later column.
    ''' </summary>
    Private Sub Send(level As String, args As Object())
        Send(String.Format("{0} {1} {7}{2}{3}-> {4}{5}{6}",
                            ServerTypeString.PadLeft(10, " "c),
                            VersionNumber.ToString.PadLeft(15, " "c),
                            Facility.Name.PadLeft(24),
                            ThreadInfo().PadLeft(5),
                            level.PadRight(9),
                            Head,
                            CreateString(args),
                            _osVersion.PadRight(60)))
    End Sub

    ''' <summary>
    ''' The switch is consulted on every call, so a level changed at run time takes effect with the
    ''' next line.
    ''' </summary>
    Public Sub Verbose(ParamArray args() As Object)
        Try
            If (Switch.TraceVerbose) Then
                Send("VERBOSE:", args)
            End If
        Catch
        End Try
    End Sub

    Public Sub Info(ParamArray args() As Object)
        Try
            If (Switch.TraceInfo) Then
                Send("INFO:", args)
            End If
        Catch
        End Try
    End Sub

    Public Sub Warning(ParamArray args() As Object)
        Try
            If (Switch.TraceWarning) Then
                Send("WARNING:", args)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub [Error](ParamArray args() As Object)
        Try
            If (Switch.TraceError) Then
                Send("ERROR:", args)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This bypasses the switch, so it writes even when the level is Off.
    ''' </summary>
    Public Sub [Always](ParamArray args() As Object)
        Try
            Send("ALWAYS:", args)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
