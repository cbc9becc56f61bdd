' Buffers log lines in a thread-safe queue and delivers them either over a TCP connection to port
' 514 or, while no connection exists, to a local log file that is rotated into compressed
' archives. A single shared instance is created on demand. Its constructor starts a connect thread
' that waits for connection requests, opens the socket and then starts the worker thread that
' drains the queue. Callers only enqueue through QueueMessage, which signals the worker, and
' Connect only signals the connect thread. Socket messages are framed as a 4-byte length followed
' by UTF-8 text, a registry value can raise the queue limit, and StopThread ends both loops once
' the queue is empty.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports System.Timers

Namespace Tracing
    ''' <summary>
    ''' Callers of QueueMessage, the connect thread running _Connect and the worker running Run all
    ''' touch an instance, and socket completion callbacks run on pool threads.
    ''' </summary>
    Public Class LogWriter

#Region "Public Property"
        ''' <summary>
        ''' The one shared instance; it stays Nothing if the constructor throws, so the
        ''' parameterless GetLogWriter can then return Nothing.
        ''' </summary>
        Private Shared c As LogWriter
        ''' <summary>
        ''' Double-checked locking: the outer test skips the lock once the instance exists, and the
        ''' inner test stops two threads that both saw Nothing from each building one.
        ''' </summary>
        Public Shared Function GetLogWriter() As LogWriter
            If c Is Nothing Then
                SyncLock CreateLogWriterLog
                    If c Is Nothing Then
                        Try
                            c = New LogWriter
                        Catch ex As Exception

                        End Try

                    End If
                End SyncLock
            End If
            Return c
        End Function
        ''' <summary>
        ''' Always takes the lock; on an existing instance it only replaces RegKey, whose setter
        ''' requests a connection when none is open. Unlike the other overload, a constructor
        ''' exception here reaches the caller.
        ''' </summary>
        Public Shared Function GetLogWriter(RegKey As String) As LogWriter
            SyncLock CreateLogWriterLog
                If c Is Nothing Then
                    c = New LogWriter(RegKey)
                Else
                    c.RegKey = RegKey
                End If

            End SyncLock
            Return c

        End Function
        ''' <summary>
        ''' Setting RegKey before Init signals waitForConnectRequest, so the connect thread's first
        ''' wait returns at once instead of waiting for the timer.
        ''' </summary>
        Private Sub New(RegKey As String)
            Me.RegKey = RegKey
            Init()
        End Sub

        Private Sub New()
            Init()
        End Sub
        ''' <summary>
        ''' Inside a process whose name contains devenv, the queue starts closed and the registry
        ''' timer is not started. In either case the Finally block starts the connect thread, whose
        ''' lambda sets waitForConnectRequest once more after _Connect returns.
        ''' </summary>
        Private Sub Init()
            Try
                Dim currentProcess As Process = Process.GetCurrentProcess()
                If Not currentProcess.ProcessName.ToLower().Contains("devenv") Then
                    If Thread Is Nothing Then
                        UpdateMaxQueueSize()
                        RegistryTimer.AutoReset = True
                        RegistryTimer.Start()
                    End If
                Else
                    QueueOpen = False
                End If
            Catch ex As Exception
            Finally
                Dim ConnectThread As Thread = New Thread(Sub()
                                                             _Connect()
                                                             waitForConnectRequest.Set()
                                                         End Sub)
                ConnectThread.Start()
            End Try
        End Sub

        ''' <summary>
        ''' Setting stopCalled keeps _Connect from starting a worker. Clearing ThreadRunning lets
        ''' Run leave its loop once the queue is empty and lets _Connect leave after its current
        ''' pass. Setting the three events wakes any thread blocked on them so it sees the new
        ''' flags.
        ''' </summary>
        Public Sub StopThread()
            Try
                stopCalled = True
                ThreadRunning = False
                RunEvent.Set()
                waitSocketConnect.Set()
                waitForConnectRequest.Set()
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Upper limit on sends started but not yet completed; Run stops dequeuing when
        ''' BufferedMessages reaches it.
        ''' </summary>
        Private Const MaxSocketBufferSize As Integer = 3000
        ''' <summary>
        ''' Raised in SendMessage and lowered in SendCallback through Interlocked, and reset to zero
        ''' on each new connection.
        ''' </summary>
        Private BufferedMessages As Integer
        ''' <summary>
        ''' Local endpoint of the current socket, padded to 40 characters and used as a message
        ''' prefix; before any connection it is Nothing, so messages start with "[] ".
        ''' </summary>
        Dim SocketInfo As String = Nothing
        ''' <summary>
        ''' The queue closes when it holds MaxQueueSize items and reopens only after it has fallen
        ''' below 50, so a burst cannot grow it without bound. Messages offered while it is closed,
        ''' including the one that reopens it, are dropped. With MaxQueueSize 10000, the message
        ''' arriving when 10000 are pending closes the queue and adds one notice line instead.
        ''' </summary>
        Public Sub QueueMessage(ByVal Message As String)
            Try
                If QueueOpen Then
                    If Queue.Count < MaxQueueSize Then
                        Queue.Enqueue("[" + SocketInfo + "] " + Message)
                    Else
                        ' The lock and the second test ensure only one caller closes the queue and
                        ' writes the notice.
                        SyncLock QueueLock
                            If QueueOpen Then
                                QueueOpen = False
                                Queue.Enqueue("[" + SocketInfo + "] LogWriter: Queue full. Closing queue. Number of elements: " + Queue.Count.ToString())
                            End If
                        End SyncLock
                    End If
                Else
                    If Queue.Count < 50 Then
                        SyncLock QueueLock
                            If Not QueueOpen Then
                                QueueOpen = True
                                Queue.Enqueue("[" + SocketInfo + "] LogWriter: Open queue again. Number of elements: " + Queue.Count.ToString())
                            End If
                        End SyncLock
                    End If
                End If
                ' Wakes Run even when the message was dropped.
                RunEvent.[Set]()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Base folder for the fallback log file; FileName is built from it on the worker's first
        ''' file pass.
        ''' </summary>
        Private Shared Path As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Private Shared FileName As String = String.Empty
        Private Shared TraceString As String = String.Empty
        Private Shared TrimLock As New Object
        Private Shared LogFile As StreamWriter
        ''' <summary>
        ''' Lines written since the last batch break; it carries over between batches and resets
        ''' only after exceeding 10000.
        ''' </summary>
        Private LineCount As Integer = 0

        ''' <summary>
        ''' Rotates the log once it exceeds 21,000,000 bytes. The first oversize pass only creates
        ''' the LOGS subfolder, and a later pass compresses the file, deletes it and moves the .gz
        ''' into LOGS. The archive name holds the process name and unpadded time parts, so 9:05:03
        ''' gives 9-5-3. Archive pruning then runs on a pool thread so the worker is not held up.
        ''' </summary>
        Private Shared Sub TrimFolder()
            Try
                Dim LogFileInfo As New FileInfo(FileName)
                Dim timestamp As DateTime = Now
                Dim LineNumber As Integer = 0
                If LogFileInfo.Length > 21000000 Then
                    If Not Directory.Exists(LogFileInfo.Directory.FullName + "\LOGS") Then
                        Directory.CreateDirectory(LogFileInfo.Directory.FullName + "\LOGS")
                    Else
                        Dim fi As New FileInfo(FileName)
                        Compress(fi)
                        Kill(FileName)
                        File.Move(FileName + ".gz", LogFileInfo.Directory.FullName + "\LOGS\" + Process.GetCurrentProcess().ProcessName + "_" + "Log-" & Now.Year & "-" & Now.Month & "-" & Now.Day & "_" & Now.Hour & "-" & Now.Minute & "-" & Now.Second & "-" & Now.Millisecond & ".gz")
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      TrimArchiveFolder(LogFileInfo.Directory.FullName + "\LOGS", 2000)
                                                  Catch ex As Exception

                                                  End Try

                                              End Sub)

                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Deletes the file with the earliest LastWriteTime and recurses until the folder total is
        ''' at most MBLimit times 1,000,000 bytes; 2000 gives 2,000,000,000. TryEnter makes a
        ''' concurrent call return at once instead of waiting, while the recursive call on the same
        ''' thread re-enters because Monitor is reentrant.
        ''' </summary>
        Private Shared Sub TrimArchiveFolder(ByVal FilePath As String, ByVal MBLimit As Long)
            If Monitor.TryEnter(TrimLock) Then
                Try
                    Dim Size As Long = 0
                    Dim OldestFileName As String = ""
                    Dim OldestDate As DateTime = Now
                    Dim archiveDirectory As New DirectoryInfo(FilePath)
                    Dim files As FileInfo() = archiveDirectory.GetFiles()
                    Dim archiveFile As FileInfo
                    For Each archiveFile In files
                        If archiveFile.LastWriteTime < OldestDate Then
                            OldestDate = archiveFile.LastWriteTime
                            OldestFileName = archiveFile.FullName
                        End If
                        Size += archiveFile.Length
                    Next
                    If Size > MBLimit * 1000 * 1000 Then
                        If OldestFileName <> "" Then
                            Kill(OldestFileName)
                            TrimArchiveFolder(FilePath, MBLimit)
                        End If
                    End If

                Catch ex As Exception

                Finally
                    ' Runs once per level of recursion, matching each successful TryEnter.
                    Monitor.Exit(TrimLock)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Writes a gzip copy next to the source with .gz appended and leaves the source in place;
        ''' hidden files and .gz files produce no output.
        ''' </summary>
        Private Shared Sub Compress(ByVal fi As FileInfo)
            ' Get the stream of the source file.
            Using inFile As FileStream = fi.OpenRead()
                ' Prevent compressing hidden and 
                ' already compressed files.
                If (File.GetAttributes(fi.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden And fi.Extension <> ".gz" Then

                    ' Create the compressed file.
                    Using outFile As FileStream = File.Create(fi.FullName & ".gz")
                        Using compressionStream As New GZipStream(outFile, CompressionMode.Compress)
                            ' Copy the source file into 
                            ' the compression stream.
                            inFile.CopyTo(compressionStream)
                        End Using
                    End Using
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Timestamp prefix for file lines; the trailing space separates it from the message text.
        ''' </summary>
        Private Shared Function LogTime() As String
            ' The milliseconds are padded with zeros, so 7 ms gives "007". The date part uses the
            ' current culture.
            Dim Time As Date = Now
            Return Time.ToString() & "." & Time.Millisecond.ToString.PadLeft(3, "0"c) & " "
        End Function

        ''' <summary>
        ''' Worker loop. While connected it waits up to 10 s for a signal and sends queued messages
        ''' as long as fewer than 3000 sends are in flight. Otherwise, every 250 ms it appends
        ''' pending messages to the log file, checks rotation and asks for a reconnect. It ends only
        ''' when ThreadRunning is False and the queue is empty, then sends a final notice and closes
        ''' the socket.
        ''' </summary>
        Private Sub Run()
            Try
                Do
                    Try
                        If IsConnected Then
                            RunEvent.WaitOne(10000)
                            ' A send buffer that is full and still full after 20 ms leads to a
                            ' reconnect request; because the socket still reads as connected,
                            ' _Connect leaves it in place.
                            If BufferedMessages >= MaxSocketBufferSize Then
                                Thread.Sleep(20)
                                If BufferedMessages >= MaxSocketBufferSize Then
                                    Connect()
                                End If
                            End If
                            Dim Message As String = Nothing
                            ' Stops at the buffer limit, leaving the remaining messages queued for
                            ' the next pass.
                            While Queue.Count > 0 AndAlso BufferedMessages < MaxSocketBufferSize
                                If Queue.TryDequeue(Message) Then
                                    [Send](Message)
                                End If
                            End While
                        Else
                            RunEvent.WaitOne(250)
                            ' The name is built once and kept in a shared field, so every instance
                            ' in the process writes to the same file.
                            If String.IsNullOrEmpty(FileName) Then
                                FileName = Path + "\" + OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() + "\" + Process.GetCurrentProcess().ProcessName + "_" & Environment.UserName & ".log"
                            End If
                            ' Opened in append mode and disposed after each batch, which flushes
                            ' the lines before TrimFolder measures the file.
                            Using CurrentFile As StreamWriter = New StreamWriter(FileName, True)
                                Dim QueueElement As String = String.Empty
                                ' The body runs at least once, and a failed TryDequeue on an empty
                                ' queue simply ends the batch.
                                Do
                                    If Queue.TryDequeue(QueueElement) Then
                                        TraceString = LogTime() & QueueElement
                                        CurrentFile.WriteLine(TraceString)
                                        LineCount += 1
                                        ' Breaking the batch every 10000 lines lets TrimFolder run
                                        ' during a long backlog rather than only after all of it
                                        ' is written.
                                        If LineCount > 10000 Then
                                            LineCount = 0
                                            Exit Do
                                        End If
                                    End If
                                Loop While Queue.Count <> 0
                            End Using
                            TrimFolder()
                            Connect()
                        End If
                    Catch ex As Exception

                    End Try
                Loop While Not (Not ThreadRunning AndAlso Queue.Count = 0)
                SendMessage("LOGGING Stopped")
                Close()

            Catch ex As Exception

            End Try
        End Sub

        Private Sub [Send](ByVal Message As String)
            ' Socket and/or evironment may not be available. 
            ' Send the message or return gracefully
            SendMessage(Message)
        End Sub

        ''' <summary>
        ''' Sends are asynchronous: the framed bytes are handed to BeginSend and the in-flight count
        ''' is raised, and SendCallback lowers it. A SocketException requests a reconnect, and
        ''' nothing is sent while disconnected.
        ''' </summary>
        Private Sub SendMessage(ByVal Message As String)
            Try
                If IsConnected Then                ' Returns immediately.
                    Dim messageEncoded() As Byte = StringToMessage(Message)                ' Don'w worry aobut lost messages while trying to reestablish the connection. 
                    ' In the case of communication problems, message will remain in the queue.
                    Socket.BeginSend(messageEncoded, 0, messageEncoded.Length, SocketFlags.None, New AsyncCallback(AddressOf SendCallback), Socket)
                    Interlocked.Increment(BufferedMessages)
                End If
            Catch ex As SocketException
                Connect()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' EndSend completes a send started in SendMessage; the counter is lowered only if it
        ''' succeeds.
        ''' </summary>
        Private Sub SendCallback(ByVal ar As IAsyncResult)
            Try
                Dim socksent As Integer = Socket.EndSend(ar)
                Interlocked.Decrement(BufferedMessages)
            Catch ex As SocketException
                Connect()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Socket.Connected reports the state as of the last socket operation, so a dropped peer
        ''' can still read as connected until a send fails.
        ''' </summary>
        Public ReadOnly Property IsConnected() As Boolean
            Get
                Try
                    Return Socket IsNot Nothing AndAlso Socket.Connected
                Catch ex As Exception

                End Try

                Return False
            End Get
        End Property

        ' Current connected socket
        Private Socket As Socket

        ''' <summary>
        ''' Fixed remote port used for every address tried.
        ''' </summary>
        Private Const Port As Integer = 514
        ''' <summary>
        ''' Floor for a queue size taken from the registry.
        ''' </summary>
        Private Const MinQueueSize As Integer = 1000
        Private MaxQueueSize As Integer = 10000
        ''' <summary>
        ''' Replaced with an empty queue on each successful connection in OnConnect.
        ''' </summary>
        Private Queue As New ConcurrentQueue(Of String)
        ''' <summary>
        ''' Fires every 20 s, refreshing the queue limit and requesting a connection when none is
        ''' open.
        ''' </summary>
        Private WithEvents RegistryTimer As New Timers.Timer(20000)
        Private Sub RegistryTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles RegistryTimer.Elapsed
            Try
                UpdateMaxQueueSize()
                If Not IsConnected Then
                    Connect()
                End If
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' A missing or unreadable value gives -1 and leaves the limit unchanged. Positive values
        ''' are raised to at least MinQueueSize, so 500 becomes 1000 and 5000 stays 5000.
        ''' </summary>
        Private Sub UpdateMaxQueueSize()
            Try
                Dim size As Integer = GetInteger(RegKey, "QueueSize")
                If size > 0 Then
                    If size >= MinQueueSize Then
                        MaxQueueSize = size
                    Else
                        MaxQueueSize = MinQueueSize
                    End If
                End If
            Catch
            End Try

        End Sub
        Private QueueOpen As Boolean = True
        ''' <summary>
        ''' Worker thread running Run; _Connect starts it once.
        ''' </summary>
        Private Thread As Thread = Nothing
        Private ThreadRunning As Boolean = False
        ''' <summary>
        ''' Signalled by QueueMessage and StopThread to wake Run early.
        ''' </summary>
        Private RunEvent As New AutoResetEvent(False)
        ''' <summary>
        ''' Signalled by OnConnect or StopThread to end ConnectSocket's 8 s wait.
        ''' </summary>
        Private waitSocketConnect As New AutoResetEvent(False)

        Private ReadOnly QueueLock As New Object
        Private ReadOnly ConnectLock As New Object
        Private ReadOnly OnConnectLock As New Object

        ''' <summary>
        ''' Only signals the connect thread; the AutoResetEvent merges repeated requests made before
        ''' it wakes into one attempt.
        ''' </summary>
        Public Sub Connect()
            waitForConnectRequest.Set()
        End Sub

        ''' <summary>
        ''' Connect thread loop, with one attempt per request under ConnectLock. For localhost it
        ''' tries IPv6 loopback first and then IPv4; a literal address is tried directly; a name is
        ''' resolved through DNS and its IPv4 and IPv6 addresses are tried in order until one
        ''' connects. After the attempt, connected or not, it starts the worker once unless
        ''' StopThread was called, and it keeps looping while ThreadRunning is True.
        ''' </summary>
        Public Sub _Connect()
            Try
                Do
                    waitForConnectRequest.WaitOne()
                    SyncLock ConnectLock
                        Try
                            If Not IsConnected Then
                                Try
                                    Dim parsedAddress As System.Net.IPAddress = IPAddress.Loopback
                                    If _Host.ToLower() = "localhost" Then
                                        ' we want to give try both ipv6 and ipv4
                                        If Socket.OSSupportsIPv6 Then
                                            ConnectSocket(IPAddress.IPv6Loopback)
                                        End If

                                        If Not IsConnected Then
                                            ConnectSocket(IPAddress.Loopback)
                                        End If

                                        ' Exit Try skips the literal-address and DNS cases after
                                        ' the loopback attempts.
                                        Exit Try
                                    End If

                                    If IPAddress.TryParse(_Host, parsedAddress) Then
                                        ConnectSocket(parsedAddress)
                                    Else
                                        ' Maybe we have a DNS name. In this case try all addresses, regardless of address family.
                                        Dim addresses As IPAddress() = Dns.GetHostAddresses(_Host)
                                        For Each address As IPAddress In addresses
                                            If address IsNot Nothing AndAlso (address.AddressFamily = AddressFamily.InterNetwork OrElse address.AddressFamily = AddressFamily.InterNetworkV6) Then
                                                ConnectSocket(address)
                                            End If

                                            If IsConnected Then
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            ' Runs even when no connection was made, so the worker can fall back
                            ' to the log file.
                            If Thread Is Nothing AndAlso Not stopCalled Then
                                ThreadRunning = True
                                Thread = New Thread(New ThreadStart(AddressOf Run)) With {
                                    .Name = String.Format("{0}LogWriter {1}", "myContactCenter", Guid.NewGuid())
                                }
                                Thread.Start()
                            End If
                        Catch ex As Exception
                        End Try
                    End SyncLock
                Loop While ThreadRunning
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Set by StopThread; keeps _Connect from starting a worker afterwards.
        ''' </summary>
        Dim stopCalled As Boolean = False
        Private _Host As String = "localhost"
        ''' <summary>
        ''' Null or empty values reset the host to localhost.
        ''' </summary>
        Public Property Host() As String
            Get
                Return _Host
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    _Host = "localhost"
                Else
                    _Host = value
                End If
            End Set
        End Property

        Private _RegKey As String
        ''' <summary>
        ''' Registry path under HKEY_LOCAL_MACHINE that is read for the QueueSize value; setting it
        ''' requests a connection when none is open.
        ''' </summary>
        Public Property RegKey() As String
            Get
                Return _RegKey
            End Get
            Set(ByVal Value As String)
                Try
                    _RegKey = Value
                    If Not IsConnected Then
                        Connect()
                    End If
                Catch ex As Exception

                End Try
            End Set
        End Property
        Private waitForConnectRequest As AutoResetEvent = New AutoResetEvent(False)
        ''' <summary>
        ''' Closes any current socket, which also stops RegistryTimer, then starts a non-blocking
        ''' TCP connect to the address on port 514 and waits up to 8 s for OnConnect. On a timeout
        ''' it returns with the attempt still pending, and the caller then checks IsConnected.
        ''' </summary>
        Private Sub ConnectSocket(ByVal IPAddress As IPAddress)
            Try
                Close()

                ' The following call is non-blocking.
                Me.Socket = New Socket(IPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                Socket.Blocking = False
                Socket.BeginConnect(New IPEndPoint(IPAddress, Port), New AsyncCallback(AddressOf OnConnect), Socket)
                waitSocketConnect.WaitOne(8000)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Completion of BeginConnect. On success, under OnConnectLock, it records the local
        ''' endpoint prefix, discards queued messages by replacing the queue, resets the send
        ''' counter and sends a connected notice and the header. On failure it closes and clears the
        ''' socket, and the Finally block always releases ConnectSocket's wait.
        ''' </summary>
        Private Sub OnConnect(ByVal ar As IAsyncResult)
            Try
                Try
                    If Socket IsNot Nothing Then
                        SyncLock OnConnectLock
                            If Socket.Connected Then
                                SocketInfo = Socket.LocalEndPoint.ToString().PadLeft(40, " "c)
                                Queue = New ConcurrentQueue(Of String)
                                BufferedMessages = 0
                                SendMessage(String.Format("[{0}] logwriter connected to {1}", SocketInfo, (If(Socket.RemoteEndPoint IsNot Nothing, Socket.RemoteEndPoint.ToString(), "-"))))
                                SendMessage(System.Environment.NewLine & LogFileHead)

                            Else
                                Socket.Close()
                                Socket = Nothing
                            End If
                        End SyncLock
                    End If
                Catch ex As Exception
                End Try
            Finally
                waitSocketConnect.[Set]()
            End Try
        End Sub

        ''' <summary>
        ''' Shutdown errors are ignored so the close still happens, and the Finally block clears the
        ''' socket even if closing throws.
        ''' </summary>
        Public Sub Close()
            Try
                If Socket IsNot Nothing Then
                    Try
                        Socket.Shutdown(SocketShutdown.Both)
                    Catch
                    End Try
                    Socket.Close()
                End If
                If Not RegistryTimer Is Nothing Then
                    RegistryTimer.Stop()
                End If
            Catch ex As Exception
            Finally
                Socket = Nothing
            End Try
        End Sub

        Private ReadOnly utf8 As New UTF8Encoding()

        ''' <summary>
        ''' Frames a message as a 4-byte length of the UTF-8 body in machine byte order, followed by
        ''' the body. On little-endian hardware "abc" becomes 03 00 00 00 61 62 63. The length
        ''' counts bytes, so "é" gives 2.
        ''' </summary>
        Private Function StringToMessage(ByVal s As String) As Byte()
            Dim body() As Byte = utf8.GetBytes(s)
            Using result As New MemoryStream(4 + body.Length)
                result.Write(BitConverter.GetBytes(body.Length), 0, 4)
                result.Write(body, 0, body.Length)
                Return result.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Reads a value under HKEY_LOCAL_MACHINE; an empty argument, a missing key or a missing
        ''' value yields the empty string because the exception is caught.
        ''' </summary>
        Public Function GetString(ByVal RegKey As String, ByVal ValueName As String) As String
            Dim ReturnValue As String = String.Empty
            Try
                If RegKey IsNot Nothing AndAlso RegKey <> "" _
                AndAlso ValueName IsNot Nothing AndAlso ValueName <> "" Then
                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
                        ReturnValue = key.GetValue(ValueName).ToString
                    End Using
                End If
            Catch ex As Exception
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns -1 for empty arguments, a missing key, or a value whose text does not parse as
        ''' an Integer; the Object value is converted to a string implicitly before parsing.
        ''' </summary>
        Public Function GetInteger(ByVal RegKey As String, ByVal ValueName As String) As Integer
            Dim ReturnValue As Integer = -1
            Try
                If RegKey IsNot Nothing AndAlso RegKey <> "" _
                            AndAlso ValueName IsNot Nothing AndAlso ValueName <> "" Then
                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKey)
                        If key IsNot Nothing Then
                            Dim value As Object = key.GetValue(ValueName)
                            If Integer.TryParse(value, ReturnValue) Then
                                Return ReturnValue
                            Else
                                Return -1
                            End If
                        End If
                    End Using
                End If
            Catch ex As Exception
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Setting the header sends it at once when connected, and OnConnect sends it again after
        ''' every new connection.
        ''' </summary>
        Public Property LogFileHead() As String
            Get
                Return _LogFileHead
            End Get
            Set(ByVal Value As String)
                _LogFileHead = Value
                SendMessage(System.Environment.NewLine & _LogFileHead)
            End Set
        End Property

        Private _LogFileHead As String

        ''' <summary>
        ''' Lock object for both GetLogWriter overloads.
        ''' </summary>
        Private Shared ReadOnly CreateLogWriterLog As Object = New Object

        ''' <summary>
        ''' Stops the registry timer when the instance is collected.
        ''' </summary>
        Protected Overrides Sub Finalize()
            Try
                If Not RegistryTimer Is Nothing Then
                    RegistryTimer.Stop()
                End If
            Catch ex As Exception
            End Try

        End Sub

#End Region
    End Class
End Namespace
