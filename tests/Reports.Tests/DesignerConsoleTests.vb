''' <summary>The server behind its licence check on a database whose stand-in takes any login, as the report's login needs.</summary>
Public Class DesignerServer
    Inherits ServerHost.LicensedServer
    Private _anyLogin As SqlServerStandIn.TdsServer
    Protected ConnectionString As String

    Protected Overrides Sub Prepare()
        _anyLogin = New SqlServerStandIn.TdsServer(0, StandIn.Postgres)
        _anyLogin.Start()
        ConnectionString = "Data Source=127.0.0.1," & _anyLogin.Port & ";Initial Catalog=" & Database & ";User ID=sa;Password=unused"
        Using options = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\wellevex Limited\myContactCenter\Server\Current\Options")
            options.SetValue("ConnectionString", ConnectionString)
        End Using
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        _anyLogin.Stop()
    End Sub
End Class

''' <summary>
''' The report designer as the console opens it (ReportingModule, ReportDesign, Add with a template) against the server
''' behind its licence check; mouse clicks go to the windows through the X server, as a user's do.
''' </summary>
Public Class DesignerConsoleTests
    Implements IClassFixture(Of DesignerServer)

    Private ReadOnly _server As DesignerServer

    Public Sub New(server As DesignerServer)
        _server = server
    End Sub

    ''' <summary>Runs the console's messages (as its own loop does, with short pauses) until the condition holds.</summary>
    Private Shared Function Pump(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XButtonEvent
        Public Type As Integer, Serial As IntPtr, SendEvent As Integer, Display, Window, Root, Subwindow, Time As IntPtr
        Public X, Y, XRoot, YRoot As Integer, State, Button As UInteger, SameScreen As Integer
    End Structure
    <DllImport("libX11")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11")> Private Shared Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, mask As IntPtr, ByRef e As XButtonEvent) As Integer
    End Function
    <DllImport("libX11")> Private Shared Function XKeysymToKeycode(display As IntPtr, keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11")> Private Shared Function XFlush(display As IntPtr) As Integer
    End Function
    <DllImport("libX11")> Private Shared Function XDefaultRootWindow(display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11")> Private Shared Function XQueryTree(display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>The windows inside the screen's top windows (a form's or a menu's own window sits in its frame).</summary>
    Private Shared Function TopWindows() As IEnumerable(Of IntPtr)
        Dim children = Function(window As IntPtr) As IEnumerable(Of IntPtr)
                           Dim root, parent, list As IntPtr, count As Integer
                           XQueryTree(X, window, root, parent, list, count)
                           Return Enumerable.Range(0, count).Select(Function(i) Marshal.ReadIntPtr(list, i * IntPtr.Size)).ToList()
                       End Function
        Return children(XDefaultRootWindow(X)).SelectMany(children)
    End Function

    ''' <summary>Moves the mouse to the point of the control's window, presses and releases the button there.</summary>
    Private Shared Sub Click(control As Control, at As Drawing.Point, Optional button As UInteger = 1)
        For Each type In {6, 4, 5}
            Dim e As New XButtonEvent With {.Type = type, .Display = X, .Window = control.Handle, .X = at.X, .Y = at.Y, .Button = If(type = 6, 0UI, button), .SameScreen = 1}
            XSendEvent(X, control.Handle, False, New IntPtr(If(type = 6, 64, If(type = 4, 4, 8))), e)
            XFlush(X)
            Dim pause = Date.Now.AddMilliseconds(100)
            Pump(Function() Date.Now > pause)
        Next
    End Sub

    ''' <summary>Holds Ctrl down and presses the key (an X keysym) at the control's window, as the keyboard does.</summary>
    Private Shared Sub PressWithControl(control As Control, keysym As Integer)
        For Each key In {(2, &HFFE3, 0UI), (2, keysym, 4UI), (3, keysym, 4UI), (3, &HFFE3, 4UI)}
            Dim e As New XButtonEvent With {.Type = key.Item1, .Display = X, .Window = control.Handle, .State = key.Item3, .Button = XKeysymToKeycode(X, New IntPtr(key.Item2)), .SameScreen = 1}
            XSendEvent(X, control.Handle, False, New IntPtr(If(key.Item1 = 2, 1, 2)), e)
            XFlush(X)
            Dim pause = Date.Now.AddMilliseconds(100)
            Pump(Function() Date.Now > pause)
        Next
    End Sub

    Private Shared Function Shown(Of T As Form)() As T
        SyncLock Application.OpenForms
            Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
        End SyncLock
    End Function

    ''' <summary>
    ''' Opens the console on the server, logs in as the wizard's administrator and shows the ReportingModule's ReportDesign
    ''' list; the job gets its grid.
    ''' </summary>
    Private Sub WithDesignList(job As Action(Of Control))
        CCAdministrationShared.SharedFunctions.AddServer("127.0.0.1")
        Dim window As New Microsoft.ManagementConsole.ConsoleWindow(GetType(CCAdministration.SnapinHolder))
        Dim dialogs As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler dialogs.Tick, Sub()
                                     Dim login = Shown(Of CCAdministrationSnapin.Login)()
                                     If login IsNot Nothing AndAlso login.Tag Is Nothing Then
                                         login.Tag = True
                                         login.Controls.Find("UserNameValue", True).Single().Text = ServerHost.ServerDatabase.AdministratorName
                                         login.Controls.Find("PasswordValue", True).Single().Text = ServerHost.ServerDatabase.AdministratorPassword
                                         Dim ok = login.Controls.Find("BTNOK", True).Single()
                                         Click(ok, New Drawing.Point(ok.Width \ 2, ok.Height \ 2))
                                     End If
                                     Shown(Of myCCControls.VersionInfo)()?.Close()
                                 End Sub
        Try
            dialogs.Start()
            window.Show()
            Dim design = wellevex.Localization.Localizer.Localize("ReportDesign")
            Dim node As TreeNode = Nothing
            Assert.True(Pump(Function()
                                 node = window.ScopeTree.Nodes.Cast(Of TreeNode)().SelectMany(Function(root) root.Nodes.Cast(Of TreeNode)()).SelectMany(Function(server) server.Nodes.Cast(Of TreeNode)()).
                                     SelectMany(Function(branch) branch.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) n.Text = design)
                                 Return node IsNot Nothing
                             End Function, 120), "no ReportDesign node")
            window.ScopeTree.SelectedNode = node
            Dim grid As Control = Nothing
            Assert.True(Pump(Function()
                                 grid = window.Controls.Find("ListViewGrid", True).FirstOrDefault(Function(c) c.Visible)?.Controls(0)
                                 Return grid IsNot Nothing
                             End Function), "no design list")
            job(grid)
        Finally
            dialogs.Stop()
            For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) TypeOf f IsNot Microsoft.ManagementConsole.ConsoleWindow).ToList()
                form.Invoke(New MethodInvoker(AddressOf form.Close))
            Next
            ' The window is hidden, not closed: closing shuts the snap-in down, which ends the process. The root
            ' node is shown first, which shuts the list down (its refresh would keep the test domain alive).
            window.ScopeTree.SelectedNode = window.ScopeTree.Nodes(0)
            For Each server In window.SnapIn.RootNode.Children.OfType(Of CCAdministrationSnapin.AdministrationSnapin)().ToList()
                server.Shutdown()
            Next
            window.Hide()
            CCAdministrationShared.SharedFunctions.RemoveServer("127.0.0.1")
        End Try
    End Sub

    ''' <summary>
    ''' Does the job on the dialog once it shows, from a timer: the designer's dialogs run their own loop on the console's
    ''' thread, which holds the test's click until they close.
    ''' </summary>
    Private Shared Sub Answer(Of T As Form)(job As Action(Of T))
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Shown(Of T)()
                                   If dialog Is Nothing Then Return
                                   timer.Dispose()
                                   job(dialog)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Clicks the middle of a menu or strip item.</summary>
    Private Shared Sub Click(item As ToolStripItem)
        Click(item.Owner, New Drawing.Point(item.Bounds.X + item.Width \ 2, item.Bounds.Y + item.Height \ 2))
    End Sub

    ''' <summary>
    ''' Add in the list's menu (a right click on its empty part), then the conversation report template; returns the
    ''' designer once its window answers.
    ''' </summary>
    Private Shared Function AddDesign(grid As Control) As CCAdministrationSnapin.ReportDesignForm
        Click(grid, New Drawing.Point(grid.Width \ 2, grid.Height - 20), 3)
        ' The menu is a window of its own (no form): it is found among the screen's windows.
        Dim menu As ToolStripDropDown = Nothing
        Assert.True(Pump(Function()
                             menu = TopWindows().Select(AddressOf Control.FromHandle).OfType(Of ToolStripDropDown)().FirstOrDefault(Function(m) m.Visible)
                             Return menu IsNot Nothing
                         End Function), "no menu")
        Answer(Of ReportDesigner.ReportSelector)(Sub(selector)
                                                     Dim templates = selector.Controls.Find("ReportRadioGroup", True).Single()
                                                     If Pump(Function() templates.Controls.Count = 5) Then Click(templates.Controls(1), New Drawing.Point(8, 8))
                                                 End Sub)
        Click(menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = wellevex.Localization.Localizer.Localize("Add")))
        Dim designer As CCAdministrationSnapin.ReportDesignForm = Nothing
        Assert.True(Pump(Function()
                             designer = Shown(Of CCAdministrationSnapin.ReportDesignForm)()
                             Return designer IsNot Nothing
                         End Function), "the designer did not open")
        ' Shown, its window takes what is asked of it (a designer's thread waiting in the X server's queue takes nothing).
        Dim answered = designer.BeginInvoke(New Func(Of Boolean)(Function() designer.Visible))
        Assert.True(Pump(Function() answered.IsCompleted), "the designer's window does not answer")
        Return designer
    End Function

    ''' <summary>The designer's ribbon.</summary>
    Private Shared Function Ribbon(designer As Form) As MenuStrip
        Return designer.Controls.Find("RibbonControl1", True).OfType(Of MenuStrip)().Single()
    End Function

    ''' <summary>The panels of the reports open in the designer.</summary>
    Private Shared Function Panels(designer As Form) As List(Of DevExpress.XtraReports.UserDesigner.XRDesignPanel)
        Dim inside As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(child) {child}.Concat(inside(child)))
        Return inside(designer).OfType(Of DevExpress.XtraReports.UserDesigner.XRDesignPanel)().ToList()
    End Function

    ''' <summary>Gives the save form the design's name and clicks its Save, once the form shows.</summary>
    Private Shared Sub AnswerSave(name As String)
        Answer(Of ReportDesigner.SaveReportDesignForm)(Sub(save)
                                                           save.Controls.Find("DesignNameEditControl", True).Single().Text = name
                                                           Click(save.Controls.Find("BTN_Save", True).Single(), New Drawing.Point(8, 8))
                                                       End Sub)
    End Sub

    ''' <summary>File, Save (a design without a name asks for one in the save form).</summary>
    Private Shared Sub SaveThroughFileMenu(designer As Form)
        Dim file = CType(Ribbon(designer).Items(0), ToolStripMenuItem)
        Click(file)
        Assert.True(Pump(Function() file.DropDown.Visible), "the File menu did not open")
        Click(file.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text.EndsWith("_SaveFile_Caption")))
    End Sub

    ''' <summary>The designs stored under the name, read back as reports.</summary>
    Private Function Stored(name As String) As List(Of myccReport)
        Dim reports As New List(Of myccReport)
        Using connection As New SqlClient.SqlConnection(_server.ConnectionString), command As New SqlClient.SqlCommand("SELECT Design FROM ReportDesigns WHERE Name = @Name", connection)
            command.Parameters.AddWithValue("@Name", name)
            connection.Open()
            Using reader = command.ExecuteReader()
                While reader.Read()
                    reports.Add(New myccReport)
                    reports.Last().LoadLayout(New MemoryStream(CType(reader(0), Byte())))
                End While
            End Using
        End Using
        Return reports
    End Function

    <Fact>
    Public Sub TheDesignerOpensFromTheConsolesAddTenTimesInARow()
        WithDesignList(Sub(grid)
                           For run = 1 To 10
                               Dim designer = AddDesign(grid)
                               designer.BeginInvoke(New MethodInvoker(AddressOf designer.Close))
                               Assert.True(Pump(Function() designer.IsDisposed), "the designer did not close")
                           Next
                       End Sub)
    End Sub

    ''' <summary>
    ''' File, Close with the focus in the report's tab (a click into its outline) closes the report; the designer and the
    ''' console go on (no error dialog, the process is there to answer).
    ''' </summary>
    <Fact>
    Public Sub ClosingTheReportWithTheFocusInItsTabLeavesTheConsoleRunning()
        WithDesignList(Sub(grid)
                           Dim designer = AddDesign(grid)
                           Dim outline = Panels(designer).Single().Controls.OfType(Of TreeView)().Single()
                           Click(outline, New Drawing.Point(30, 8))
                           Assert.True(Pump(Function() outline.Focused), "the outline took no focus")
                           Dim file = CType(Ribbon(designer).Items(0), ToolStripMenuItem)
                           Click(file)
                           Assert.True(Pump(Function() file.DropDown.Visible), "the File menu did not open")
                           Click(file.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.ShortcutKeys = (Keys.Control Or Keys.F4)))
                           Assert.True(Pump(Function() Panels(designer).Count = 0), "the report is still open")
                           Dim answered = designer.BeginInvoke(New Func(Of Boolean)(Function() designer.Visible))
                           Assert.True(Pump(Function() answered.IsCompleted) AndAlso CBool(designer.EndInvoke(answered)), "the designer is gone")
                           Assert.Empty(Application.OpenForms.OfType(Of ThreadExceptionDialog)())
                       End Sub)
    End Sub

    ''' <summary>
    ''' The page header's preview item (F5, enabled once a report is open) builds the report and shows it in place of its
    ''' outline: title, parameters and the columns of its query, run with the report's login.
    ''' </summary>
    <Fact>
    Public Sub ThePreviewCommandRendersTheOpenReport()
        WithDesignList(Sub(grid)
                           Dim designer = AddDesign(grid)
                           Dim preview = Ribbon(designer).Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.ShortcutKeys = Keys.F5)
                           Assert.True(preview.Enabled AndAlso preview.Visible AndAlso preview.Placement = ToolStripItemPlacement.Main, "the preview item is not offered")
                           Click(preview)
                           Dim shown = Panels(designer).Single().Controls.OfType(Of TextBox)().Single()
                           Assert.True(Pump(Function() shown.Visible), "no preview")
                           Assert.StartsWith("ConversationTrackingReport", shown.Text)
                           Assert.Contains("GroupTime" & vbTab & "ConversationStartTime", shown.Text)
                       End Sub)
    End Sub

    ''' <summary>
    ''' Ctrl+Home and Ctrl+End in the preview (clicked into first) scroll it to its start and its end; the designer and the
    ''' console go on answering.
    ''' </summary>
    <Fact>
    Public Sub ScrollingThePreviewLeavesTheConsoleAnswering()
        WithDesignList(Sub(grid)
                           Dim designer = AddDesign(grid)
                           Click(Ribbon(designer).Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.ShortcutKeys = Keys.F5))
                           Dim shown = Panels(designer).Single().Controls.OfType(Of TextBox)().Single()
                           Assert.True(Pump(Function() shown.Visible), "no preview")
                           Click(shown, New Drawing.Point(20, 8))
                           Assert.True(Pump(Function() shown.Focused), "the preview took no focus")
                           ' Ten times to its start (Home) and end: its last line is wider than the box, so each one scrolls.
                           For run = 1 To 10
                               PressWithControl(shown, &HFF50)
                               PressWithControl(shown, &HFF57)
                           Next
                           Assert.True(Pump(Function() shown.SelectionStart = shown.TextLength), "the preview did not go to its end")
                           Dim answered = {designer.BeginInvoke(New Func(Of Boolean)(Function() designer.Visible)), grid.BeginInvoke(New Func(Of Boolean)(Function() grid.Visible))}
                           Assert.True(Pump(Function() answered.All(Function(a) a.IsCompleted)), "the designer or the console does not answer")
                       End Sub)
    End Sub

    ''' <summary>
    ''' Previewed twice (F5, back to the outline with F4 between) and saved (File, Save, a name for the new design), the
    ''' design keeps its template's query: both previews show the same columns, and the stored design holds its SQL.
    ''' </summary>
    <Fact>
    Public Sub ADesignPreviewedTwiceAndSavedKeepsItsSqlAndColumns()
        WithDesignList(Sub(grid)
                           Dim designer = AddDesign(grid)
                           Dim items = Ribbon(designer).Items.OfType(Of ToolStripMenuItem)()
                           Dim shown = Panels(designer).Single().Controls.OfType(Of TextBox)().Single()
                           Dim previews As New List(Of String)
                           For run = 1 To 2
                               Click(items.Single(Function(i) i.ShortcutKeys = Keys.F5))
                               Assert.True(Pump(Function() shown.Visible), "no preview")
                               previews.Add(shown.Text)
                               Click(items.Single(Function(i) i.ShortcutKeys = Keys.F4))
                               Assert.True(Pump(Function() Not shown.Visible), "no outline")
                           Next
                           Assert.Equal(previews(0), previews(1))
                           Dim name = "Previewed " & Guid.NewGuid().ToString("N")
                           AnswerSave(name)
                           SaveThroughFileMenu(designer)
                           Dim report As myccReport = Nothing
                           Assert.True(Pump(Function()
                                                report = Stored(name).FirstOrDefault()
                                                Return report IsNot Nothing
                                            End Function, 120), "the design was not stored")
                           Dim sql = Function(r As DevExpress.XtraReports.UI.XtraReport) CType(CType(r.DataSource, DevExpress.DataAccess.Sql.SqlDataSource).Queries.Single(), DevExpress.DataAccess.Sql.CustomSqlQuery).Sql
                           Assert.Equal(sql(New ReportTemplates.ConversationTrackingReport), sql(report))
                       End Sub)
    End Sub

    ''' <summary>
    ''' A new design saved under a name (File, Save and the save form), changed (a label put into its detail band: the
    ''' designer stand-in has no editor) and saved again (File, Save) once the console's list shows it, is one row
    ''' that holds the change.
    ''' </summary>
    <Fact>
    Public Sub ANewDesignSavedTwiceIsOneRow()
        WithDesignList(Sub(grid)
                           Dim designer = AddDesign(grid)
                           Dim name = "Twice " & Guid.NewGuid().ToString("N")
                           AnswerSave(name)
                           SaveThroughFileMenu(designer)
                           Assert.True(Pump(Function() CType(grid, DataGridView).Rows.Cast(Of DataGridViewRow)().Any(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) Equals(c.Value, name))), 120), "the list does not show the design")
                           Panels(designer).Single().Report.Bands.OfType(Of DevExpress.XtraReports.UI.DetailBand)().First().Controls.Add(New DevExpress.XtraReports.UI.XRLabel With {.Name = "Changed"})
                           SaveThroughFileMenu(designer)
                           Dim changed = Function(r As myccReport) r.Bands.OfType(Of DevExpress.XtraReports.UI.DetailBand)().Any(Function(b) b.Controls.Cast(Of DevExpress.XtraReports.UI.XRControl)().Any(Function(c) c.Name = "Changed"))
                           Assert.True(Pump(Function() Stored(name).Any(changed), 120), "the change was not stored")
                           Assert.True(changed(Stored(name).Single()))
                       End Sub)
    End Sub
End Class
