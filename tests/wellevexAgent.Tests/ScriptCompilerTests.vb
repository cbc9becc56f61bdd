Imports wellevex.Agent

Public Class ScriptCompilerTests

    <Fact>
    Public Sub ScriptThatCompilesWithAWarningBecomesTheAgentScript()
        Dim compiler As New ScriptCompiler
        Dim compiled As myCCAgentScript = Nothing
        AddHandler compiler.CompilationSuccess, Sub(sender, e) compiled = e.Script

        ' The unused local draws a compiler warning, not an error.
        compiler.CreateScriptFromCode("//C#.NET" & vbLf &
            "public class AgentScript : wellevex.Agent.myCCAgentScript {" & vbLf &
            "    public void Unused() { int never = 1; }" & vbLf &
            "}")

        Assert.Equal("AgentScript", compiled?.GetType().Name)
        Assert.Same(compiled, compiler.Script)
    End Sub

End Class
