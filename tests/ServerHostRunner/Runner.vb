Imports ServerHost

''' <summary>
''' TEST ONLY, for the tests (LicensedServer starts it) and for tries of the clients against a server
''' behind its licence check; not a way to run the product. Starts the server in this process on the
''' settings the server itself reads (the README's database, or the test's own registry), gives its
''' licensing the licensed state (HostedServer.GrantLicence; not with --plain), with --standby also the
''' server type of a standby licence (HostedServer.GrantStandbyServerType), and keeps it listening on
''' its real ports until a line on standard input, its end, or Ctrl+C.
''' </summary>
Public Module Runner
    Public Sub Main(args As String())
        Dim licensed = Not args.Contains("--plain")
        Dim standby = args.Contains("--standby")
        Using service As New HostedServer
            If standby Then Threading.Tasks.Task.Run(AddressOf HostedServer.GrantStandbyServerType)
            service.Start()
            If licensed Then HostedServer.GrantLicence()
            Dim port = If(licensed, 6000, 6001)
            Console.WriteLine(If(LicensedServer.WaitForPort(port, 150), "Test host: the server listens" & If(licensed, " on 6000-6003, 6007 (licensed for tests)", " (plain)") & If(standby, ", " & CCServer.ServerDataAdminTasks.MCCServerData.ServerType.ToString(), "") & ". Enter or Ctrl+C stops it.", "Test host: port " & port & " did not open; see the server's trace."))
            Dim stopped As New Threading.ManualResetEvent(False)
            AddHandler Console.CancelKeyPress, Sub(sender, e)
                                                   e.Cancel = True
                                                   stopped.Set()
                                               End Sub
            Dim waitForEnter As New Threading.Thread(Sub()
                                                         Console.ReadLine()
                                                         stopped.Set()
                                                     End Sub) With {.IsBackground = True}
            waitForEnter.Start()
            stopped.WaitOne()
            service.StopServer()
        End Using
        Environment.Exit(0)
    End Sub
End Module
