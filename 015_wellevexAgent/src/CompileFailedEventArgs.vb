' Event data holding a list of compiler errors and a myCCAgentScript.
Imports System.CodeDom.Compiler
Imports wellevex.Agent.Scripting

Public Class CompileFailedEventArgs
    Inherits EventArgs
    Public Errors As New List(Of CompilerError)
    Public DefaultScript As myCCAgentScript
End Class
