''' <summary>
''' Alice's soft phone: a call she records with her toolbar's Record button reaches the ticket service, and
''' under her profile's ForceFeed (AutoCallPick) a direct call is answered without a click and its end leaves her lines
''' on hook.
''' </summary>
<Collection("Agent")>
Public Class RecordingJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Rows before the server starts: recordings are named by the server's template; Sales allows manual recordings
    ''' (Alice's contact matrix, FaxJobTests.Prepare, makes Sales her dial box's skill).
    ''' </summary>
    Public Shared Sub Prepare(server As ServerHost.ServerDatabase)
        server.StandIn.Execute(server.Database, "UPDATE ServerConfiguration SET RecordingFileNameTemplate = '%AGENTNAME%_%TIME%' WHERE ID = 1")
        server.StandIn.Execute(server.Database, "UPDATE SkillConfigurations SET AllowManualRecordings = 1 WHERE ID = 1")
    End Sub

    ''' <summary>A new phone of PBX user 211, once Alice's wrap-up is over.</summary>
    Private Function Phone() As IpPbx.CLMgrLib.ClientLineMgrClass
        AgentSession.Until(Function() Session.API.Agent.Wrapup, 5)
        Session.API.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not Session.API.Agent.Wrapup))
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", "211", "", 0, 0, names)
        Return manager
    End Function

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11" (display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' Alice dials 211 from her dial box, 211 answers, she records 5 s with the toolbar's Record button; then 211 or she
    ''' hangs up. The ticket service, its program as the README starts it, stores the recording with the call's row.
    ''' </summary>
    <Theory, InlineData(True), InlineData(False)>
    Public Sub ARecordedCallReachesTheTicketService(callerHangsUp As Boolean)
        Dim api = Session.API
        Dim exe = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(RecordingJobTests).Assembly.Location), "..", "..", "..", "..", "..", "070_wellevexTicketsService", "src", "bin", "Debug", "net48", "wellevex.Tickets.Service.exe"))
        Dim manager = Phone()
        Using service = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(exe)})
            Try
                Dim box As Control = GetType(myCCControls.SoftPhoneControl).GetField("_DialStringEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
                ' She scrolls her window's controls to the dial box.
                Dim area = Session.Field(Of ScrollableControl)("_ControlsArea")
                Session.OnForm(Sub() area.AutoScrollPosition = New Drawing.Point(-area.AutoScrollPosition.X, area.PointToClient(box.PointToScreen(Drawing.Point.Empty)).Y - area.AutoScrollPosition.Y))
                ' Her window has the keyboard, as a window manager gives it on the click into the box.
                Dim handle As IntPtr
                Session.OnForm(Sub() handle = Session.Form.Handle)
                XSetInputFocus(X, handle, 2, IntPtr.Zero)
                Session.ClickAt(box, box.ClientRectangle)
                AgentSession.Press("2", "1", "1")
                Assert.True(AgentSession.Until(Function() box.Text = "211", 5), "the dial box shows " & box.Text)
                AgentSession.Press("Return")
                Dim line = manager.DispGetLine(0)
                Assert.True(AgentSession.Until(Function() line.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing), "211 does not ring")
                ' 211 answers after a ring or two (her line's states before it reach the server first).
                Threading.Thread.Sleep(2000)
                line.DispHookOff()
                Dim manual As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
                Assert.True(AgentSession.Until(Function()
                                                   manual = api.Conversations.Values.FirstOrDefault(Function(c) c.IsManuallyCreated AndAlso c.Connected)
                                                   Return manual IsNot Nothing
                                               End Function), "no manual call")
                Dim record = Session.Field(Of Control)("_BTN_Record")
                Assert.True(AgentSession.Until(Function() record.Enabled), "the record button is disabled")
                Session.ClickAt(record, record.ClientRectangle)
                Assert.True(AgentSession.Until(Function() api.PhoneManagerIsRecording), "the call is not recorded")
                Threading.Thread.Sleep(5000)
                If callerHangsUp Then
                    line.DispHookOn()
                Else
                    Dim accept = Session.Field(Of Control)("_BTN_AcceptPhoneCall")
                    Session.ClickAt(accept, accept.ClientRectangle)
                End If
                Dim tickets As New Npgsql.NpgsqlConnectionStringBuilder(Session.StandIn.Postgres) With {.Database = Session.Database.ToLowerInvariant() & "tickets"}
                Dim length As Object = Nothing
                Assert.True(AgentSession.Until(Function()
                                                   Using db As New Npgsql.NpgsqlConnection(tickets.ToString())
                                                       db.Open()
                                                       Dim query As New Npgsql.NpgsqlCommand("SELECT ""RecordedLength"" FROM ""PhoneCall"" WHERE ""GUID"" = @GUID", db)
                                                       query.Parameters.AddWithValue("@GUID", manual.GUID)
                                                       length = query.ExecuteScalar()
                                                   End Using
                                                   Return length IsNot Nothing
                                               End Function, 60), "the ticket service has no recording of the call")
                Assert.InRange(CType(length, TimeSpan).TotalSeconds, 4, 8)
            Finally
                service.Kill()
                manager.ReleaseUserEx()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The console sets Alice's AutoCallPick: 211's call rings her and is answered without a click; when 211 hangs up,
    ''' none of her lines goes off hook again.
    ''' </summary>
    <Fact>
    Public Sub AForceFeedAgentsLinesStayOnHookAfterACall()
        Dim api = Session.API
        Dim manager = Phone()
        Try
            Assert.True(SetForceFeed(api, True), "no ForceFeed")
            Dim line = manager.DispGetLine(0)
            line.DispDial("100")
            Assert.True(AgentSession.Until(Function() line.DispState = VellaTo.SwyxWareRelated.ChannelState.Active), "the call was not answered")
            line.DispHookOn()
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.All(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive)), "a line is off hook")
            Assert.False(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Any(Function(l) l.ChannelState <> VellaTo.SwyxWareRelated.ChannelState.Inactive), 10), "a line went off hook again")
        Finally
            SetForceFeed(api, False)
            manager.ReleaseUserEx()
        End Try
    End Sub

    ''' <summary>The console logs in and saves Alice's profile's ForceFeed (AutoCallPick); True once her window has it.</summary>
    Friend Shared Function SetForceFeed(api As wellevex.Agent.AgentAPI, forceFeed As Boolean) As Boolean
        Dim admin As New wellevex.AdminAPI
        AddHandler admin.Connected, Sub(s, e)
                                        admin.AdminName = ServerHost.ServerDatabase.AdministratorName
                                        admin.Password = ServerHost.ServerDatabase.AdministratorPassword
                                        admin.Request_Admin_Register()
                                    End Sub
        admin.ServerName = "127.0.0.1"
        Dim alice As VellaTo.GeneralDefinitions.Struct_Agent = Nothing
        Try
            Assert.True(AgentSession.Until(Function()
                                               Try
                                                   alice = admin.Agents.FirstOrDefault(Function(a) a.ID = 1)
                                               Catch ex As InvalidOperationException
                                               End Try
                                               Return alice IsNot Nothing
                                           End Function, 120), "the console did not log in")
            alice.Profile.ForceFeed = forceFeed
            admin.Request_Admin_Save_Agent(alice)
            Return AgentSession.Until(Function() api.Agent.EffectiveAgentProfile.ForceFeed = forceFeed, 30)
        Finally
            admin.Stop()
        End Try
    End Function

End Class
