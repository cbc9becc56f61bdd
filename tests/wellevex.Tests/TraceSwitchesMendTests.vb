Imports wellevex.Tracing

Public Class TraceSwitchesMendTests
    ''' <summary>App.config sets SNMPTracing to Verbose; a switch not set there stays at Error.</summary>
    <Fact>
    Public Sub ASwitchTakesItsConfiguredLevel()
        Assert.Equal(Diagnostics.TraceLevel.Verbose, TraceSwitches.SNMPTraceSwitch.Level)
        Assert.Equal(Diagnostics.TraceLevel.Error, TraceSwitches.WallboardTraceSwitch.Level)
    End Sub
End Class
