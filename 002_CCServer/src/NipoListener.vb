' Runs a DotNetty TCP server on a fixed port and builds, for each accepted connection, a pipeline
' that turns carriage-return-delimited UTF-16 text into Nipo messages and back. The constructor
' creates both event loop groups and routes DotNetty's internal logging into a trace, so it must
' run before StartListening. Inbound bytes pass through framing, string decoding, logging and Nipo
' decoding before reaching a NipoChannelHandler created for that connection alone. Outbound
' messages travel the same pipeline in reverse. StopListening shuts down the two groups, which are
' created only in the constructor.
Imports System
Imports System.Net.Sockets
Imports System.Text
Imports VellaTo
Imports wellevex.Tracing
Imports wellevex.Netty.Nipo
Imports wellevex.Extensions.Logging
Imports DotNetty.Common.Internal.Logging
Imports DotNetty.Codecs
Imports DotNetty.Handlers.Logging
Imports DotNetty.Transport.Bootstrapping
Imports DotNetty.Transport.Channels
Imports DotNetty.Transport.Channels.Sockets

Public Class NipoListener

    ''' <summary>
    ''' Fixed listening port; nothing in this class changes it.
    ''' </summary>
    Const _port As Integer = 8007

    ''' <summary>
    ''' Accepts incoming connections and hands each accepted socket to the worker group.
    ''' </summary>
    Private _bossGroup As MultithreadEventLoopGroup
    ''' <summary>
    ''' Performs the reads, writes and handler calls for all accepted connections.
    ''' </summary>
    Private _workerGroup As MultithreadEventLoopGroup

    Private Trace As New Trace(TraceFacilities.CampaignTraceFacility, TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion) With {.Head = "NipoListener: "}
    ''' <summary>
    ''' Receives DotNetty's own internal log output once the constructor registers it, kept apart
    ''' from this class's trace by its head.
    ''' </summary>
    Private NettyTrace As New Trace(TraceFacilities.CampaignTraceFacility, TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion) With {.Head = "NipoNet: "}

    Public Sub New()
        ' DefaultFactory is shared by the whole process, so every new NipoListener adds one more
        ' provider to it.
        InternalLoggerFactory.DefaultFactory.AddProvider(New TraceLoggerProvider(NettyTrace))
        ' A single thread is enough because only one server channel is bound.
        _bossGroup = New MultithreadEventLoopGroup(1)
        ' No thread count is given, so DotNetty picks its default size.
        _workerGroup = New MultithreadEventLoopGroup()
    End Sub

    Public Sub StartListening()

        Trace.Info("Start listening.")

        Try

            Dim bootstrap = New ServerBootstrap()
            ' Up to 100 pending connections may wait in the accept queue; the initializer lambda
            ' runs once per accepted socket.
            bootstrap.Group(_bossGroup, _workerGroup).Channel(Of TcpServerSocketChannel)().Option(ChannelOption.SoBacklog, 100).Handler(New LoggingHandler("SRV-LSTN")).ChildHandler(New ActionChannelInitializer(Of ISocketChannel)(Sub(channel)
                                                                                                                                                                                                                                               Dim pipeline As IChannelPipeline = channel.Pipeline

                                                                                                                                                                                                                                               ' Use UTF-16 LE to decode the incoming message
                                                                                                                                                                                                                                               Dim encoder As New UnicodeEncoding()
                                                                                                                                                                                                                                               ' Created inside the initializer, so no two
                                                                                                                                                                                                                                               ' connections share a handler or its state.
                                                                                                                                                                                                                                               Dim channelHandler As New NipoChannelHandler()
                                                                                                                                                                                                                                               ' Inbound data runs through these handlers in the
                                                                                                                                                                                                                                               ' order they are added, so framing on the
                                                                                                                                                                                                                                               ' carriage-return delimiter has to come before the
                                                                                                                                                                                                                                               ' string decoder.
                                                                                                                                                                                                                                               pipeline.AddLast(New CharBasedFrameDecoder("" & Chr(13)))
                                                                                                                                                                                                                                               pipeline.AddLast(New StringDecoder(encoder))
                                                                                                                                                                                                                                               ' Encoding and decoding use the same UnicodeEncoding
                                                                                                                                                                                                                                               ' instance, so replies go out in the encoding that
                                                                                                                                                                                                                                               ' requests arrive in.
                                                                                                                                                                                                                                               pipeline.AddLast(New StringEncoder(encoder))
                                                                                                                                                                                                                                               pipeline.AddLast(New LoggingHandler("SRV-CONN"))
                                                                                                                                                                                                                                               ' Sits after the string codecs: inbound it receives
                                                                                                                                                                                                                                               ' decoded strings, and outbound NipoEncoder's output
                                                                                                                                                                                                                                               ' then passes back through LoggingHandler and
                                                                                                                                                                                                                                               ' StringEncoder.
                                                                                                                                                                                                                                               pipeline.AddLast(New NipoDecoder())
                                                                                                                                                                                                                                               pipeline.AddLast(New NipoEncoder())

                                                                                                                                                                                                                                               pipeline.AddLast(channelHandler)
                                                                                                                                                                                                                                           End Sub))

            ' The bind is not awaited, so StartListening returns before the port is open; a failed
            ' bind, such as the port already in use, is only traced by this faulted-only
            ' continuation and never reaches the caller.
            bootstrap.BindAsync(_port).ContinueWith(Sub(t) Trace.Error(t.Exception.GetBaseException()), System.Threading.Tasks.TaskContinuationOptions.OnlyOnFaulted)

        Catch ex As Exception
            ' Only catches errors thrown while the bootstrap is being set up, not asynchronous
            ' bind failures.
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Async Sub: callers cannot await completion, so control returns at the first Await while both
    ''' groups shut down in parallel with a 100 ms quiet period and a 1 s timeout.
    ''' </summary>
    Public Async Sub StopListening()

        Try
            Await Task.WhenAll(
                _bossGroup.ShutdownGracefullyAsync(TimeSpan.FromMilliseconds(100), TimeSpan.FromSeconds(1)),
                _workerGroup.ShutdownGracefullyAsync(TimeSpan.FromMilliseconds(100), TimeSpan.FromSeconds(1)))
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
End Class
