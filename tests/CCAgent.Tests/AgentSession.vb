Imports System.Threading
Imports ServerHost

''' <summary>
''' The agent client against the server behind its licence check (the test host), as it runs from its start:
''' the form Agent with its own message loop, signed on to the PBX stand-in 127.0.0.1, which is also where it
''' asks the dispatcher (014, in this process on 6004). The server's database holds the agent the PBX's first
''' user is (ID 1: the PBX's user ID 1 plus the dispatcher's offset 0; extension 100, the stand-in's first
''' number), the PBX 127.0.0.1 as cluster member (the server reports to its dispatcher) and 127.0.0.1 as the
''' server's address (the dispatcher names it to the agent).
''' </summary>
Public Class AgentSession
    Inherits LicensedServer

    Public ReadOnly Dispatcher As Global.Dispatcher.DispatcherMessaging
    Public Form As Agent

    Public Sub New()
        For Each f In GetType(wellevex.Tracing.TraceSwitches).GetFields() : CType(f.GetValue(Nothing), TraceSwitch).Level = TraceLevel.Verbose : Next 'DEBUG
        For attempt = 1 To 300
            If Not WaitForPort(6004, 0) Then Exit For
            Thread.Sleep(1000)
        Next
        wellevex.Messaging.Serializer.MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping)
        Dispatcher = New Global.Dispatcher.DispatcherMessaging(6004)
        Dispatcher.StartListening()
        Dim created As New ManualResetEventSlim
        Dim ui As New Thread(Sub()
                                 Form = New Agent()
                                 wellevex.PhoneManager.UserManager.PBXMaster = "127.0.0.1"
                                 created.Set()
                                 Application.Run(Form)
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        created.Wait()
    End Sub

    Protected Overrides Sub Prepare()
        StandIn.Execute(Database, "INSERT INTO Agents (ID, Name, InternalNumbers, PBX) VALUES (1, 'Alice', '100', '127.0.0.1')")
        StandIn.Execute(Database, "INSERT INTO PBXClusterMembers (Offset, PBXServer) VALUES (0, '127.0.0.1')")
        StandIn.Execute(Database, "INSERT INTO ServerConfiguration (ID, MasterServer, StandbyServer) VALUES (1, '127.0.0.1', '127.0.0.1')")
    End Sub

    Public ReadOnly Property API As wellevex.Agent.AgentAPI
        Get
            Return AgentFormTests.Field(Of wellevex.Agent.AgentAPI)(Form, "_API")
        End Get
    End Property

    ''' <summary>Runs on the form's thread, as the form's own handlers do.</summary>
    Public Sub OnForm(action As Action)
        Form.Invoke(action)
    End Sub

    ''' <summary>Waits up to the given seconds for the condition.</summary>
    Public Shared Function Until(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Return SpinWait.SpinUntil(condition, seconds * 1000)
    End Function

    Public Overrides Sub Dispose()
        ' The server ends first: without its connection the form closes without asking for a logoff permission.
        MyBase.Dispose()
        Until(Function() API.IsMCCConnected <> TriState.True)
        OnForm(Sub() Form.Close())
        Dispatcher.StopListening(wellevex.UnregisterReason.ServerStopped)
    End Sub
End Class

''' <summary>
''' Every test class is in this collection: the server's private registry is in place before anything in this
''' process reads the registry, and one agent session serves all tests.
''' </summary>
<CollectionDefinition("Agent")>
Public Class AgentCollection
    Implements ICollectionFixture(Of AgentSession)
End Class
