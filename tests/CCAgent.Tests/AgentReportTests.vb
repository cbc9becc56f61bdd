''' <summary>
''' The agent's reporting windows: the designs Alice may see, by name, and a design's preview with the rows of its
''' query. Clicks go to the windows through the X server (XTest), as a user's do.
''' </summary>
<Collection("Agent")>
Public Class AgentReportTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
    End Sub

    ''' <summary>Double-clicks the design in the window's list (Nothing: the list below its designs); returns the preview of the report it opens once it shows rows.</summary>
    Private Function Preview(window As Form, design As String) As TextBox
        Dim designs As ListBox = Nothing, area As Drawing.Rectangle
        Session.OnForm(Sub()
                           designs = Inside(window).OfType(Of ListBox)().Single()
                           If design Is Nothing Then
                               Dim last = designs.GetItemRectangle(designs.Items.Count - 1)
                               area = Drawing.Rectangle.FromLTRB(0, last.Bottom, designs.ClientSize.Width, designs.ClientSize.Height)
                           Else
                               area = designs.GetItemRectangle(Enumerable.Range(0, designs.Items.Count).Single(Function(i) designs.GetItemText(designs.Items(i)) = design))
                           End If
                       End Sub)
        Session.ClickAt(designs, area, 2)
        Dim shown As TextBox = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() shown = Inside(window).OfType(Of DevExpress.XtraReports.UserDesigner.XRDesignPanel)().SelectMany(Function(p) p.Controls.OfType(Of TextBox)()).FirstOrDefault(Function(t) t.Visible))
                                           Return shown IsNot Nothing
                                       End Function, 120), "no preview of " & design)
        Return shown
    End Function

    ''' <summary>
    ''' The Reports button, once the logon has shown the window's buttons (the same step brings the window to the front,
    ''' before the reporting windows open).
    ''' </summary>
    Private Function ReportsButton() As DevExpress.XtraEditors.SimpleButton
        Assert.True(AgentSession.Until(Function() Session.LoggedOn, 120), "the agent did not log on")
        Dim button = Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_Reporting")
        Dim shown = False
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() shown = button.Visible)
                                           Return shown
                                       End Function), "no Reports button")
        ' The server's data names the database the reports run on.
        Assert.True(AgentSession.Until(Function() Session.API.DatabaseServer IsNot Nothing), "no database server")
        Return button
    End Function

    Private Shared Function Inside(control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control)().SelectMany(Function(child) {child}.Concat(Inside(child)))
    End Function

    ''' <summary>
    ''' Alice (a supervisor with report execution and designer rights) clicks Reports: her window lists the shared
    ''' design and hers by name, not Bob's; a double click opens a design in its preview, which shows its query's rows
    ''' and lies inside the window, at the size the window opens in.
    ''' </summary>
    <Fact>
    Public Sub ReportsListsTheDesignsByNameAndPreviewsTheOpenedOne()
        Dim button = ReportsButton()
        Session.ClickAt(button, button.ClientRectangle)
        Dim window = Session.Opens(Of ReportDesignerForm)()
        Try
            Dim names As String() = Nothing
            Assert.True(AgentSession.Until(Function()
                                               Session.OnForm(Sub()
                                                                  Dim designs = Inside(window).OfType(Of ListBox)().Single()
                                                                  names = designs.Items.Cast(Of Object)().Select(AddressOf designs.GetItemText).ToArray()
                                                              End Sub)
                                               Return names.Length = 2
                                           End Function), "the designs are not listed")
            Assert.Equal({"Shared calls", "Alice's calls"}, names)
            Dim shown = Preview(window, "Alice's calls")
            Dim text As String = Nothing, room, size As Drawing.Rectangle
            Session.OnForm(Sub()
                               text = shown.Text
                               room = window.ClientRectangle
                               size = window.RectangleToClient(shown.RectangleToScreen(shown.ClientRectangle))
                           End Sub)
            Assert.Contains("july-first", text)
            Assert.Contains("july-second", text)
            Assert.True(room.Contains(size), "the preview has " & size.ToString())
        Finally
            Session.OnForm(AddressOf window.Close)
        End Try
    End Sub

    ''' <summary>
    ''' A double click below the designs of Alice's fresh designer window opens the design its list has selected, the
    ''' first, and the client goes on.
    ''' </summary>
    <Fact>
    Public Sub ADoubleClickBelowTheDesignsOpensTheSelectedFirstOne()
        Dim button = ReportsButton()
        Session.ClickAt(button, button.ClientRectangle)
        Dim window = Session.Opens(Of ReportDesignerForm)()
        Try
            Assert.True(AgentSession.Until(Function()
                                               Dim count = 0
                                               Session.OnForm(Sub() count = Inside(window).OfType(Of ListBox)().Single().Items.Count)
                                               Return count = 2
                                           End Function), "the designs are not listed")
            Dim shown = Preview(window, Nothing)
            Dim opened As String = Nothing
            Session.OnForm(Sub() opened = shown.Parent.Name)
            Assert.Equal("Shared calls", opened)
        Finally
            Session.OnForm(AddressOf window.Close)
        End Try
    End Sub

    ''' <summary>
    ''' The report list of an agent who may run reports but not design them (AgentReportForm at its designed size, as
    ''' the Reports button shows it for such an agent): a design opened there shows its preview in the form, every
    ''' line of it, its rows too, in sight.
    ''' </summary>
    <Fact>
    Public Sub TheReportListShowsAnOpenedDesignsPreviewInItsRoom()
        Dim button = ReportsButton()
        ' The logon's configurations come in a burst after it, each one a new profile: hers is changed once they have
        ' settled (on a slow machine, the click was taken while one had replaced it and not yet been changed).
        Dim last = Session.API.Agent, since = Now
        AgentSession.Until(Function()
                               If Session.API.Agent IsNot last Then last = Session.API.Agent : since = Now
                               Return Now - since > TimeSpan.FromSeconds(3)
                           End Function, 60)
        ' Her profile without the designer right, also in the configurations the server sends meanwhile.
        Dim withoutDesigner As EventHandler(Of wellevex.Client.AgentEventArgs) = Sub(sender, e) e.Agent.EffectiveAgentProfile.PermitReportDesigner = False
        AddHandler Session.API.my_AgentConfigChanged, withoutDesigner
        Session.OnForm(Sub() Session.API.Agent.EffectiveAgentProfile.PermitReportDesigner = False)
        Session.ClickAt(button, button.ClientRectangle)
        Dim window As AgentReportForm = Nothing
        Try
            window = Session.Opens(Of AgentReportForm)()
            Assert.True(AgentSession.Until(Function()
                                               Dim count = 0
                                               Session.OnForm(Sub() count = Inside(window).OfType(Of ListBox)().Single().Items.Count)
                                               Return count = 2
                                           End Function), "the designs are not listed")
            Dim shown = Preview(window, "Shared calls")
            Dim text As String = Nothing, room, size As Drawing.Rectangle, line As Integer
            Session.OnForm(Sub()
                               text = shown.Text
                               room = window.ClientRectangle
                               size = window.RectangleToClient(shown.RectangleToScreen(shown.ClientRectangle))
                               line = shown.Font.Height
                           End Sub)
            Assert.Contains("july-first", text)
            Assert.True(room.Contains(size) AndAlso text.Split({vbLf}, StringSplitOptions.None).Length * line <= size.Height, "the preview has " & size.ToString())
        Finally
            If window IsNot Nothing Then Session.OnForm(AddressOf window.Close)
            RemoveHandler Session.API.my_AgentConfigChanged, withoutDesigner
            Session.OnForm(Sub() Session.API.Agent.EffectiveAgentProfile.PermitReportDesigner = True)
        End Try
    End Sub
End Class
