''' <summary>
''' Template of the agents' actions (AgentTrackingDetails) in the time range, for the agents chosen. Its query reads
''' its SQL from the resources, like the conversation templates.
''' </summary>
Public Class AgentReport
    Inherits Global.myccReport

    Public WithEvents SqlDataSource As DevExpress.DataAccess.Sql.SqlDataSource

    Sub New()
        SqlDataSource = TemplateParts.Build(Me, GetType(AgentReport), "AgentTrackingDetails", "Agents", GetType(Long))
    End Sub
End Class
