''' <summary>
''' The logged-on client under the machine's default locale (C.UTF-8: the invariant culture) takes its profile's
''' culture once.
''' </summary>
<Collection("Agent")>
Public Class LanguageTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>An open window with a language update, as the client's windows have: counts the updates.</summary>
    Private Class Counting
        Inherits Form
        Public Updates As Integer
        Private Sub UpdateUI(Culture As Globalization.CultureInfo)
            Threading.Interlocked.Increment(Updates)
        End Sub
    End Class

    <Fact>
    Public Sub TheProfilesCultureIsTakenInOnePass()
        Dim api = Session.API
        Dim window As Counting = Nothing
        Session.OnForm(Sub()
                           window = New Counting
                           window.Show()
                       End Sub)
        VellaTo.GeneralFunctions.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        ' Agent-config messages of the server: the first takes the profile's culture "en", the others change nothing.
        For i = 1 To 3
            api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_Config_Changed With {.Agent = api.Agent})
        Next
        Assert.True(AgentSession.Until(Function() window.Updates > 0))
        Assert.Equal("en", VellaTo.GeneralFunctions.CurrentCulture.Name)
        Assert.False(AgentSession.Until(Function() window.Updates > 1, 10), "the language pass started again")
        Session.OnForm(Sub() window.Close())
    End Sub

End Class
