Imports VellaTo

''' <summary>
''' The agent's own state from the window's buttons (activity, wrap-up), asked of and answered by the server, and
''' Alice answering, as supervisor, the requests of her colleague Bob.
''' </summary>
<Collection("Agent")>
Public Class StateJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    <Fact>
    Public Sub AnActivityIsChosenAndEnded()
        Dim agent = Session.API.Agent
        Assert.True(AgentSession.Until(Function() Session.API.Activities.Count > 0))
        ' OK with no activity chosen asks nothing.
        Session.Click("BTN_Activity")
        Session.Click("BTN_OK", Session.Opens(Of ActivitySelect)())
        Session.Click("BTN_Activity")
        Dim choose = Session.Opens(Of ActivitySelect)()
        Session.OnForm(Sub() CType(choose.Controls.Find("ActivitiesComboBoxEdit", True).Single(), ComboBox).SelectedIndex = 0)
        Session.Click("BTN_OK", choose)
        Assert.True(AgentSession.Until(Function() agent.Activity AndAlso Session.Tip("BTN_Activity") = "ManualActivity"))
        Assert.Equal("Lunch", agent.ActivityType.Name)
        ' The button ends it.
        Session.Click("BTN_Activity")
        Assert.True(AgentSession.Until(Function() Not agent.Activity AndAlso Session.Tip("BTN_Activity") = "NoActivity"))
    End Sub

    <Fact>
    Public Sub WrapupIsAskedForAndEnded()
        Dim agent = Session.API.Agent
        ' After a logon the server may hold her in wrap-up: the button ends it first.
        If agent.Wrapup Then Session.Click("BTN_Wrapup")
        Assert.True(AgentSession.Until(Function() Not agent.Wrapup AndAlso Session.Tip("BTN_Wrapup") = "NoWrapup"))
        Session.Click("BTN_Wrapup")
        Assert.True(AgentSession.Until(Function() agent.Wrapup AndAlso Session.Tip("BTN_Wrapup") = "Wrapup"))
        Session.Click("BTN_Wrapup")
        Assert.True(AgentSession.Until(Function() Not agent.Wrapup AndAlso Session.Tip("BTN_Wrapup") = "NoWrapup"))
    End Sub

    <Fact>
    Public Sub TheSupervisorAnswersHerColleaguesRequests()
        Dim bob = Session.Bob
        Dim answers As New Concurrent.ConcurrentQueue(Of ConstraintPermission)
        AddHandler bob.my_AgentActivityPermissionReceived, Sub(sender, e) answers.Enqueue(e.ConstraintReason.Permission)
        AddHandler bob.my_AgentWrapupPermissionReceived, Sub(sender, e) answers.Enqueue(e.ConstraintReason.Permission)
        Assert.True(AgentSession.Until(Function() bob.Activities.Count > 0))
        bob.Request_Activity_Permission(bob.Agent, bob.Activities.Values.Single())
        Session.Click("BTN_OK", Session.Opens(Of ActivityRequestForm)())
        Assert.True(AgentSession.Until(Function() answers.Contains(ConstraintPermission.Permitted)))
        bob.Request_Wrapup_Permission()
        Session.Click("BTN_CANCEL", Session.Opens(Of WrapupRequestForm)())
        Assert.True(AgentSession.Until(Function() answers.Contains(ConstraintPermission.Deny)))
    End Sub

End Class
