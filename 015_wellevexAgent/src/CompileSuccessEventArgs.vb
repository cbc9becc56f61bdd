' Event data carrying the myCCAgentScript produced by a successful compile.
Imports wellevex.Agent.Scripting

Public Class CompileSuccessEventArgs
    Inherits EventArgs
    Public Script As myCCAgentScript
End Class
