''' <summary>
''' What the server sends the agent client beside its conversations: the spell checker dictionaries (the chat window
''' and the e-mail editor take theirs by the conversation's language).
''' </summary>
<Collection("Agent")>
Public Class ApiMessageTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>The dictionaries the database holds reach the agent once it is logged on (it asks for them then).</summary>
    <Fact>
    Public Sub TheSpellCheckerDictionariesReachTheAgentAfterItsLogon()
        Assert.True(AgentSession.Until(Function() Session.API.SpellCheckerDictionaries.Any(Function(d) d.DictionaryOriginalName = "en_US_t52" AndAlso d.Culture = "en-US")), "no dictionary reached the agent")
    End Sub

End Class
