Imports System.Reflection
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
    Private _ending As Boolean
    Private _anyLogin As SqlServerStandIn.TdsServer

    Public Sub New()
        For attempt = 1 To 300
            If Not WaitForPort(6004, 0) Then Exit For
            Thread.Sleep(1000)
        Next
        wellevex.Messaging.Serializer.MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping)
        Dispatcher = New Global.Dispatcher.DispatcherMessaging(6004)
        Dispatcher.StartListening()
        ' The form's thread: as the start does it, Application.Run of a new form; again after each close (Restart).
        Dim ui As New Thread(Sub()
                                 Do
                                     ' A new process starts with the window's updaters running; the closed window stopped them (Shared).
                                     GetType(Agent).GetField("UpdaterEventsRunning", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, True)
                                     Dim started = New Agent()
                                     wellevex.PhoneManager.UserManager.PBXMaster = "127.0.0.1"
                                     Form = started
                                     Application.Run(started)
                                     EndUpdaters()
                                 Loop Until _ending
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Until(Function() Form IsNot Nothing)
        Until(Function() LoggedOn, 120)
        AnswerVersionNotice()
        Current = Me
    End Sub

    ''' <summary>The session of the tests (Tidy clears it before each).</summary>
    Public Shared Current As AgentSession

    ''' <summary>
    ''' Clears what the tests before left behind (a failed one's conversation and windows): Alice's conversations close
    ''' unanswered and her lines hang up, until her channels are free (her mail window closes itself then); then the
    ''' other windows and dialogs close (queued: a closing window may ask first, and its question closes next; a window
    ''' already gone, its handle destroyed but still listed, is passed by).
    ''' </summary>
    Public Sub Tidy()
        If LoggedOn AndAlso API.Agent.Channels.Count > 0 Then
            Channels().Where(Function(c) c.Conversation IsNot Nothing).ToList().ForEach(Sub(c) API.MSG_RejectConversation(c.Conversation, VellaTo.GeneralEnums.RejectReason.CloseUnanswered))
            API.PhoneManager.PhoneLines.Values.Where(Function(l) l.ChannelState <> VellaTo.SwyxWareRelated.ChannelState.Inactive).ToList().ForEach(Sub(l) l.HookOnLine())
            Until(Function() API.Agent.Channels.Count = 0, 60)
        End If
        For attempt = 1 To 30
            Dim others = Open(Of Form)().Where(Function(f) f IsNot Form).ToList()
            If others.Count = 0 Then Exit For
            OnForm(Sub() others.Where(Function(f) f.IsHandleCreated).ToList().ForEach(Sub(f) f.BeginInvoke(New Action(AddressOf f.Close))))
            Thread.Sleep(1000)
        Next
    End Sub

    ''' <summary>
    ''' The closed window's updaters end before the next window sets their Shared flag again, as in the product's
    ''' process (one window a process): woken by their Shared events, each runs once more (its call queued on the
    ''' form's thread runs here) and ends on the flag the window cleared. Done once no updater has taken the set
    ''' events for a second.
    ''' </summary>
    Private Shared Sub EndUpdaters()
        Dim events = {"Icons_UpdaterEvent", "AgentStatusBarText_UpdaterEvent", "ContactStatusBarText_UpdaterEvent", "StatisticsStatusBarText_UpdaterEvent"}.
            Select(Function(name) CType(GetType(Agent).GetField(name, BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), EventWaitHandle)).ToList()
        Do
            events.ForEach(Sub(e) e.Set())
            Dim waited = Stopwatch.StartNew()
            Do
                Application.DoEvents()
                Thread.Sleep(50)
            Loop While waited.ElapsedMilliseconds < 1000
        Loop Until events.All(Function(e) e.WaitOne(0))
    End Sub

    Protected Overrides Sub Prepare()
        ' Alice, the window's agent, is a supervisor who answers other agents' requests; Bob (the PBX's second user) is
        ' her colleague. Both take the skill Sales (an ACD) in English; Lunch is an activity.
        StandIn.Execute(Database, "INSERT INTO Agents (ID, Name, InternalNumbers, PBX, IsSupervisor, AnswerAgentRequests, AllowChat, PermitClassification, ShowSignallingPOPUP) VALUES (1, 'Alice', '100', '127.0.0.1', 1, 1, 1, 1, 1)")
        StandIn.Execute(Database, "INSERT INTO Agents (ID, Name, InternalNumbers, PBX, AllowChat) VALUES (2, 'Bob', '101', '127.0.0.1', 1)")
        StandIn.Execute(Database, "INSERT INTO Skills (ID, Name, Description, Deleted, IsDummy) VALUES (1, 'Sales', 'Sales', 0, 0)")
        StandIn.Execute(Database, "INSERT INTO SkillConfigurations (ID, Name, Description) VALUES (1, 'Sales', 'Sales')")
        StandIn.Execute(Database, "INSERT INTO Languages (ID, Language, Description, Deleted, IsDummy) VALUES (1, 'English', 'English', 0, 0)")
        For Each id In {1, 2}
            StandIn.Execute(Database, $"INSERT INTO AgentSkills (ID, AgentID, SkillID, SkillLevel, SkillLevelChat, SkillLevelEMail) VALUES ({id}, {id}, 1, 1, 1, 1)")
            StandIn.Execute(Database, $"INSERT INTO AgentLanguages (ID, AgentID, LanguageID, LanguageLevel) VALUES ({id}, {id}, 1, 1)")
        Next
        StandIn.Execute(Database, "INSERT INTO SkillLevels (ID, Description, Level) VALUES (1, 'Expert', 1), (2, 'Basic', 2)")
        StandIn.Execute(Database, "INSERT INTO LanguageLevels (ID, Description, Level) VALUES (1, 'Native', 1), (2, 'Fluent', 2)")
        ' A spell checker dictionary as the console stores one (its word list and affixes left out).
        StandIn.Execute(Database, "INSERT INTO SpellCheckerDictionaries (ID, Name, Culture, WordCount, DictionaryOriginalName) VALUES (1, 'English (US)', 'en-US', 0, 'en_US_t52')")
        StandIn.Execute(Database, "INSERT INTO PauseTypes (ID, Name, Description, Duration, AllowCalls, IsBusyTime, AnswerBySupervisor, AutomaticRelease, SkipInEscalation) VALUES (1, 'Lunch', 'Lunch break', 1800, 0, 0, 0, 0, 0)")
        StandIn.Execute(Database, "INSERT INTO PBXClusterMembers (Offset, PBXServer) VALUES (0, '127.0.0.1')")
        StandIn.Execute(Database, "INSERT INTO ServerConfiguration (ID, MasterServer, StandbyServer) VALUES (1, '127.0.0.1', '127.0.0.1')")
        ' Sales, open by hand and by its business hours these days, offers a chat to an agent for a minute and fetches its
        ' mails (English by default) from the machine's mailbox (.ci/mail-setup.sh); answers go out by its SMTP server.
        ' The mailbox starts empty: a mail that an interrupted earlier run left there would be offered to Alice first.
        If IO.File.Exists("/var/mail/mccmail") Then IO.File.WriteAllText("/var/mail/mccmail", "")
        StandIn.Execute(Database, "UPDATE ServerConfiguration SET MAILSMTPServer = '127.0.0.1', MAILSMTPPort = 25, MAILSenderEmail = 'mcc@localhost', DefaultLanguageEMail = 1 WHERE ID = 1")
        Using hours As New RentaRen.RentaRen(Of String), connection As New SqlClient.SqlConnection(ConnectionString)
            Dim open = hours.CreateAppointment(DevExpress.XtraScheduler.AppointmentType.Normal)
            open.Start = Today.AddDays(-1)
            open.End = Today.AddDays(2)
            hours.Appointments.Add(open)
            connection.Open()
            Dim update As New SqlClient.SqlCommand("UPDATE SkillConfigurations SET ManualOpen = 1, WebChatSignallingTime = 60, Business_Hours = @Hours, MAILPOPServer = '127.0.0.1', MAILPOPPort = 110, MAILPOPUser = 'mccmail', MAILPOPPassword = 'mccmail', MAILPOPSSL = 0, UseSpecificMAILPOPSettings = 1 WHERE ID = 1", connection)
            update.Parameters.AddWithValue("@Hours", wellevex.Serializer.ProtoBufSerializer.Serialize(hours))
            update.ExecuteNonQuery()
            ' Alice may change her skill levels: her profile's change permissions as the console stores a new profile's.
            Dim profile As New VellaTo.GeneralDefinitions.Struct_AgentProfile
            profile.Initialize()
            Dim permissions As New SqlClient.SqlCommand("UPDATE Agents SET SkillQualificationChangePermissions = @Permissions WHERE ID = 1", connection)
            permissions.Parameters.AddWithValue("@Permissions", wellevex.Serializer.ProtoBufSerializer.Serialize(profile.SkillQualificationChangePermissions))
            permissions.ExecuteNonQuery()
            ' Three report designs (a template's layout): one shared, Alice's and Bob's; two conversations in the
            ' templates' default period (July 2015).
            Dim layout As New IO.MemoryStream
            Call New ReportTemplates.ConversationRawDataReport().SaveLayout(layout)
            Dim designs As New SqlClient.SqlCommand("INSERT INTO ReportDesigns (ID, Name, Design, Owner) VALUES (1, 'Shared calls', @Design, NULL), (2, 'Alice''s calls', @Design, 1), (3, 'Bob''s calls', @Design, 2); " &
                "INSERT INTO ConversationTrackingDetails (ConversationID, ConversationType, StartTime, EndTime, ConversationStart) VALUES ('july-first', 'InboundCall', '2015-07-10 12:00', '2015-07-10 12:05', '2015-07-10 12:00'), ('july-second', 'InboundCall', '2015-07-20 12:00', '2015-07-20 12:05', '2015-07-20 12:00')", connection)
            designs.Parameters.AddWithValue("@Design", layout.ToArray())
            designs.ExecuteNonQuery()
            ' Two boilerplates for Sales's web chats and e-mails, in English, as the console stores them (its editor's HTML).
            Dim english As New VellaTo.GeneralDefinitions.Struct_Language With {.ID = 1, .Name = "English", .Description = "English"}
            Dim plates As New SqlClient.SqlCommand("INSERT INTO BoilerPlates (ID, Name, Description, Content, Skills) VALUES (1, 'Greeting', '', @Greeting, @Skills), (2, 'Goodbye', '', @Goodbye, @Skills)", connection)
            plates.Parameters.AddWithValue("@Greeting", wellevex.Serializer.ProtoBufSerializer.Serialize(New Dictionary(Of VellaTo.GeneralDefinitions.Struct_Language, String) From {{english, "<html><body>Hello, this is %AGENTNAME%.</body></html>"}}))
            plates.Parameters.AddWithValue("@Goodbye", wellevex.Serializer.ProtoBufSerializer.Serialize(New Dictionary(Of VellaTo.GeneralDefinitions.Struct_Language, String) From {{english, "<html><body>Goodbye!</body></html>"}}))
            plates.Parameters.AddWithValue("@Skills", wellevex.Serializer.ProtoBufSerializer.Serialize(New Dictionary(Of VellaTo.GeneralEnums.ChannelType, List(Of VellaTo.GeneralDefinitions.Struct_Skill)) From {{VellaTo.GeneralEnums.ChannelType.WebChat, New List(Of VellaTo.GeneralDefinitions.Struct_Skill) From {New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = 1, .Name = "Sales", .Description = "Sales"}}}, {VellaTo.GeneralEnums.ChannelType.EMail, New List(Of VellaTo.GeneralDefinitions.Struct_Skill) From {New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = 1, .Name = "Sales", .Description = "Sales"}}}}))
            plates.ExecuteNonQuery()
            ' Alice's window as she left it: as wide as the screen, so its button panel shows every button.
            Call New SqlClient.SqlCommand("UPDATE Agents SET LastLocationX = 0, LastLocationY = 0, LastWidth = 1280, LastHeight = 400 WHERE ID = 1", connection).ExecuteNonQuery()
            ' She may customise her window's layout (the Layout button).
            Call New SqlClient.SqlCommand("UPDATE Agents SET PermitLayoutModule = 1 WHERE ID = 1", connection).ExecuteNonQuery()
        End Using
        ' Sales's preview dialer campaign, closed (PreviewDialerTests), and its callbacks (CallbackJobTests).
        PreviewDialerTests.Prepare(Me)
        CallbackJobTests.Prepare(Me)
        ' Sales's fax mailbox, Alice's faxes (FaxJobTests).
        FaxJobTests.Prepare(Me)
        ' Survey's NIPO campaign, closed (NipoCampaignTests).
        NipoCampaignTests.Prepare(Me)
        ' Recordings named by the server's template, Sales's manual recordings (RecordingJobTests).
        RecordingJobTests.Prepare(Me)
        ' The server's database takes any login: the agent's reports log in as myContactCenterReport.
        _anyLogin = New SqlServerStandIn.TdsServer(0, StandIn.Postgres)
        _anyLogin.Start()
        Using options = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\wellevex Limited\myContactCenter\Server\Current\Options")
            options.SetValue("ConnectionString", "Data Source=127.0.0.1," & _anyLogin.Port & ";Initial Catalog=" & Database & ";User ID=sa;Password=unused")
        End Using
    End Sub

    Private _bob As wellevex.Agent.AgentAPI

    ''' <summary>
    ''' A second agent, Bob (agent 2), as the agent API runs without a window and a phone (whose PBX user, kept in
    ''' the user's registry, is the window's): it asks the dispatcher on the PBX host for the server and logs on.
    ''' </summary>
    Public ReadOnly Property Bob As wellevex.Agent.AgentAPI
        Get
            If _bob Is Nothing Then
                _bob = New wellevex.Agent.AgentAPI() With {.ID = 2, .PBXMaster = "127.0.0.1"}
                _bob.ConnectToDispatcher()
                Assert.True(Until(Function() _bob.Agent IsNot Nothing AndAlso _bob.Agent.Login, 60), "Bob did not log on")
            End If
            Return _bob
        End Get
    End Property

    Public ReadOnly Property API As wellevex.Agent.AgentAPI
        Get
            Return Field(Of wellevex.Agent.AgentAPI)("_API")
        End Get
    End Property

    ''' <summary>The agent's channels as they are now (the API's connection changes them meanwhile).</summary>
    Public Function Channels() As List(Of wellevex.Agent.ClientChannel)
        Do
            Try
                Return API.Agent.Channels.Values.OfType(Of wellevex.Agent.ClientChannel)().ToList()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>A private field of the form.</summary>
    Public Function Field(Of T)(name As String) As T
        Return CType(GetType(Agent).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), T)
    End Function

    Public ReadOnly Property LoggedOn As Boolean
        Get
            Dim agent = API?.Agent
            Return agent IsNot Nothing AndAlso agent.Login
        End Get
    End Property

    ''' <summary>Runs on the form's thread, as the form's own handlers do.</summary>
    Public Sub OnForm(action As Action)
        Dim target = Form
        Until(Function() target.IsHandleCreated)
        target.Invoke(action)
    End Sub

    ''' <summary>The open windows of the given type.</summary>
    Public Function Open(Of T As Form)() As List(Of T)
        Dim forms As List(Of T) = Nothing
        OnForm(Sub() forms = Application.OpenForms.OfType(Of T)().ToList())
        Return forms
    End Function

    ''' <summary>The first window of the type, once it is open.</summary>
    Public Function Opens(Of T As Form)() As T
        Assert.True(Until(Function() Open(Of T)().Any(), 120), GetType(T).Name & " did not open")
        Return Open(Of T)().First()
    End Function

    ''' <summary>Clicks a button of the window (its field) or of another form (its control's name), as the agent does.</summary>
    Public Sub Click(button As String, Optional owner As Form = Nothing)
        Dim target As Object = If(owner Is Nothing, Field(Of Object)("_" & button), owner.Controls.Find(button, True).Single())
        OnForm(Sub() target.PerformClick())
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XFlush Lib "libX11" (display As IntPtr) As Integer
    Private Declare Function XStringToKeysym Lib "libX11" (name As String) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11" (display As IntPtr, keysym As IntPtr) As Byte
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (display As IntPtr, screen As Integer, x As Integer, y As Integer, delay As UIntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (display As IntPtr, button As UInteger, press As Boolean, delay As UIntPtr) As Integer
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (display As IntPtr, keycode As UInteger, press As Boolean, delay As UIntPtr) As Integer
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>Moves the pointer onto the middle of the control's area and clicks there the given times with the button (the left one if not given), through the X server, as the agent's mouse does.</summary>
    Public Sub ClickAt(control As Control, area As Drawing.Rectangle, Optional times As Integer = 1, Optional button As UInteger = 1)
        Dim at As Drawing.Point
        OnForm(Sub() at = control.PointToScreen(New Drawing.Point(area.X + area.Width \ 2, area.Y + area.Height \ 2)))
        XTestFakeMotionEvent(X, -1, at.X, at.Y, UIntPtr.Zero)
        For pressed = 1 To times
            XTestFakeButtonEvent(X, button, True, UIntPtr.Zero)
            XTestFakeButtonEvent(X, button, False, UIntPtr.Zero)
        Next
        XFlush(X)
    End Sub

    ''' <summary>Double-clicks the grid's row (its first shown cell) through the X server.</summary>
    Public Sub DoubleClick(grid As DataGridView, row As Integer)
        Dim cell As Drawing.Rectangle
        OnForm(Sub() cell = grid.GetCellDisplayRectangle(grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).First().Index, row, True))
        ClickAt(grid, cell, 2)
    End Sub

    ''' <summary>Presses the keys (X key names; a space stands for the space bar) through the X server.</summary>
    Public Shared Sub Press(ParamArray names As String())
        For Each name In names
            Dim code = XKeysymToKeycode(X, XStringToKeysym(If(name = " ", "space", name)))
            XTestFakeKeyEvent(X, code, True, UIntPtr.Zero)
            XTestFakeKeyEvent(X, code, False, UIntPtr.Zero)
        Next
        XFlush(X)
    End Sub

    ''' <summary>The state line of a button's tip, its last, read on the window's thread (which rebuilds the tip).</summary>
    Public Function Tip(button As String) As String
        Dim line As String = Nothing
        OnForm(Sub() line = Field(Of DevExpress.XtraEditors.SimpleButton)("_" & button).SuperTip?.Items.LastOrDefault())
        Return line
    End Function

    ''' <summary>Waits up to the given seconds for the condition.</summary>
    Public Shared Function Until(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Return SpinWait.SpinUntil(condition, seconds * 1000)
    End Function

    ''' <summary>
    ''' Closes the agent's window as the agent does: the other windows first, then the window, once; while it is
    ''' logged on, the window asks the server for the logoff permission and closes with it. Nothing more is sent to
    ''' the window while it closes: a call queued then would run on the form's thread in the next window's start.
    ''' She closes once her last conversation's channel and call have ended: before then the window refuses with a
    ''' message box, which would keep the close waiting.
    ''' </summary>
    Public Function CloseForm() As Boolean
        Dim closing = Form
        Dim asked = False
        Until(Function() Not LoggedOn OrElse API.Agent.Channels.Count = 0 AndAlso Not (API.PhoneManager.IsActive AndAlso Not API.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Ringing)), 60)
        Return Until(Function()
                         If Not asked Then OnForm(Sub()
                                                      Dim others = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot closing).ToList()
                                                      others.ForEach(Sub(f) f.Close())
                                                      asked = others.Count = 0
                                                      If asked Then closing.Close()
                                                  End Sub)
                         Return closing.IsDisposed
                     End Function, 60)
    End Function

    ''' <summary>Closes the agent's window and starts the client again, until it is logged on.</summary>
    Public Sub Restart()
        Dim closed = Form
        If Not CloseForm() Then Assert.Fail("the agent's window did not close; open: " & String.Join(" | ", Open(Of Form)().Select(Function(f) f.GetType().Name & " " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))))
        Assert.True(Until(Function() Form IsNot closed AndAlso LoggedOn, 120), "the agent did not log on again")
        AnswerVersionNotice()
    End Sub

    ''' <summary>
    ''' While the version check is due (a new machine's user settings hold no NextVersionCheck), the logon shows
    ''' Alice, a supervisor, the version notice: she answers it with its Close button (the next check a month ahead).
    ''' </summary>
    Private Sub AnswerVersionNotice()
        Dim settings = CType(GetType(Agent).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        If CDate(settings("NextVersionCheck")) > Today Then Return
        Dim notice = Opens(Of myCCControls.VersionInfo)()
        Dim close = notice.Controls.Find("CloseBTN", True).Single()
        Until(Function() close.Visible, 10)
        For attempt = 1 To 5
            If Open(Of myCCControls.VersionInfo)().Any() Then ClickAt(close, close.ClientRectangle)
            If Until(Function() Not Open(Of myCCControls.VersionInfo)().Any(), 5) Then Return
        Next
        Assert.Fail("the version notice did not close")
    End Sub

    Public Overrides Sub Dispose()
        ' The window closes first, as Restart closes it, with the logoff permission: a window whose server ended first
        ' keeps trying to log on again, and would log on to a next session's server before that session's window.
        _ending = True
        _bob?.Stop()
        CloseForm()
        MyBase.Dispose()
        Dispatcher.StopListening(wellevex.UnregisterReason.ServerStopped)
        _anyLogin.Stop()
    End Sub
End Class

''' <summary>
''' Every test class is in this collection: the server's private registry is in place before anything in this
''' process reads the registry, and one agent session serves all tests.
''' </summary>
<CollectionDefinition("Agent"), Tidy>
Public Class AgentCollection
    Implements ICollectionFixture(Of AgentSession)
End Class

''' <summary>Before each test of the collection, what the tests before it left behind is cleared (AgentSession.Tidy).</summary>
Public Class TidyAttribute
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Public Overrides Sub Before(test As MethodInfo)
        AgentSession.Current?.Tidy()
    End Sub
End Class
