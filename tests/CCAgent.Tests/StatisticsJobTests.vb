Imports System.Reflection
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The agent's realtime statistics, as the server computes them and sends them with the logon, in the window's
''' statistics panel; her skill and language levels changed in the window's skill and language sets, answered by
''' the server.
''' </summary>
<Collection("Agent")>
Public Class StatisticsJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>A private field of the object, as the given type declares it.</summary>
    Private Shared Function Member(Of T)(owner As Object, type As Type, name As String) As T
        Return CType(type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), T)
    End Function

    <Fact>
    Public Sub AWrapupIsInTheStatisticsOfTheNextLogon()
        ' Compared: the statistics the server sends with two logons. Between logons each client in this process (Bob's
        ' too) counts her wrap-ups into the statistics received, from its own copy of her wrap-up start.
        Session.Restart()
        Dim api = Session.API
        Assert.True(AgentSession.Until(Function() api.RealtimeAgentStatistics IsNot Nothing))
        Dim before = api.RealtimeAgentStatistics.WrapupDuration(api.Agent)
        If Not api.Agent.Wrapup Then Session.Click("BTN_Wrapup")
        Assert.True(AgentSession.Until(Function() api.Agent.Wrapup))
        Threading.Thread.Sleep(2000)
        Session.Click("BTN_Wrapup")
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        ' The server's statistics, with her wrap-up, come with the next logon.
        Session.Restart()
        api = Session.API
        Assert.True(AgentSession.Until(Function() api.RealtimeAgentStatistics IsNot Nothing AndAlso api.RealtimeAgentStatistics.WrapupDuration(api.Agent) >= before + TimeSpan.FromSeconds(2), 120), before.ToString() & " " & api.RealtimeAgentStatistics?.WrapupDuration(api.Agent).ToString())
        ' The panel's wrap-up bar: her wrap-up time of all her time.
        Dim panel = Session.Field(Of myCCControls.ShortStatisticsControl)("_StatisticsShortControl")
        Dim bar = Member(Of myCCControls.InformationProgressElementControl)(panel, GetType(myCCControls.ShortStatisticsControl), "Bar_WrapupTime")
        Dim shown = wellevex.Localization.Localizer.Localize(api.RealtimeAgentStatistics.WrapupDuration(api.Agent))
        Assert.True(AgentSession.Until(Function() bar.BarText.Contains(" " & shown & " / ")), bar.BarText & " " & shown)
        ' The chart: a point for each conversation type she was presented (the calls and mails of the other tests).
        Dim presented = [Enum].GetValues(GetType(VellaTo.ConversationType)).Cast(Of VellaTo.ConversationType)().Count(Function(type) api.RealtimeAgentStatistics.UniquePresented(api.Agent, type) > 0)
        Dim points = Function() Member(Of IList)(Session.Field(Of Object)("_StatisticsChartControl"), GetType(myCCControls.StatisticsChartsControl), "Points").Count
        Assert.True(AgentSession.Until(Function() points() = presented), points() & " of " & presented)
    End Sub

    ''' <summary>
    ''' The agent types a level into the column of a set's first row, presses Enter and leaves the grid (for the window's
    ''' wrap-up button), once the set shows her current level and would lose none of her qualifications. False: the
    ''' cell's editor did not open.
    ''' </summary>
    Private Function Pick(field As String, declaring As Type, column As String, current As String, lost As Func(Of Object, Boolean), level As String) As Boolean
        Dim control = Session.Field(Of Object)(field)
        Dim view = Member(Of DevExpress.XtraGrid.Views.Grid.GridView)(control, declaring, "_GridView")
        Dim grid = view.GridControl.Controls.OfType(Of DataGridView)().Single()
        Assert.True(AgentSession.Until(Function()
                                           Dim shown = False
                                           Session.OnForm(Sub() shown = view.RowCount > 0 AndAlso view.GetRowCellValue(0, column)?.ToString() = current AndAlso Not lost(control))
                                           Return shown
                                       End Function), field & " " & view.GetRowCellValue(0, column)?.ToString())
        Dim opened = False
        Session.OnForm(Sub()
                           grid.Focus()
                           grid.CurrentCell = grid.Rows(0).Cells.Cast(Of DataGridViewCell)().Single(Function(cell) cell.OwningColumn.DataPropertyName = column)
                           opened = grid.BeginEdit(True)
                           If Not opened Then Return
                           grid.EditingControl.Text = level
                           Dim enter = Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                           grid.EditingControl.PreProcessMessage(enter)
                           Session.Field(Of Control)("_BTN_Wrapup").Focus()
                       End Sub)
        Return opened
    End Function

    <Fact>
    Public Sub SkillAndLanguageLevelsAreChangedInTheirSetsAndTheServerAnswers()
        Dim api = Session.API
        Dim skills = api.Agent.EffectiveSkills
        Dim languages = api.Agent.EffectiveLanguages
        Dim lostSkills = Function(control) VellaTo.CollectionExtensions.HasLostAnyQualification(api.Agent.EffectiveSkills, control.GetSkillQualificationEntries())
        Dim lostLanguages = Function(control) VellaTo.CollectionExtensions.HasLostAnyQualification(api.Agent.EffectiveLanguages, control.GetLanguageQualificationEntries())
        ' The server's answers: her level for inbound calls in Sales, then for English.
        Dim answers As New Concurrent.ConcurrentQueue(Of String)
        Dim answered As EventHandler(Of wellevex.Client.AgentEventArgs) = Sub(sender, e) answers.Enqueue(e.Agent.EffectiveSkills(1).Qualification.KnowledgeLevel(VellaTo.GeneralEnums.SkillQualificationType.InboundCall) & e.Agent.EffectiveLanguages(1).Qualification)
        AddHandler api.my_AgentConfigChanged, answered
        Try
            Assert.True(Pick("_SkillSettingsControl", GetType(myCCControls.SkillSetCreatorControl), "InboundCall", "Expert", lostSkills, "Basic"))
            Assert.True(AgentSession.Until(Function() answers.Contains("21")), String.Join(",", answers))
            ' The language's name is not hers to change.
            Assert.False(Pick("_LanguageSettingsControl", GetType(myCCControls.LanguageSetCreatorControl), "Language", "English", lostLanguages, "German"))
            Assert.True(Pick("_LanguageSettingsControl", GetType(myCCControls.LanguageSetCreatorControl), "Qualification", "Native", lostLanguages, "Fluent"))
            Assert.True(AgentSession.Until(Function() answers.Any(Function(answer) answer.EndsWith("2"))), String.Join(",", answers))
        Finally
            api.ChangeSkills(skills)
            api.ChangeLanguages(languages)
            AgentSession.Until(Function() answers.LastOrDefault() = "11", 10)
            RemoveHandler api.my_AgentConfigChanged, answered
        End Try
    End Sub

End Class
