''' <summary>
''' Reports a database clean result as a total plus separate skill, agent and language counts.
''' </summary>
Public Class DatabaseCleanResultEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Total As Integer
    Public Skills As Integer
    Public Agents As Integer
    Public Languages As Integer
#End Region
End Class
