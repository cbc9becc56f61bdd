''' <summary>
''' Template of the alarms (AlarmTracking) raised in the time range.
''' </summary>
Public Class AlarmReport
    Inherits Global.myccReport

    Public WithEvents SqlDataSource As DevExpress.DataAccess.Sql.SqlDataSource

    Sub New()
        SqlDataSource = TemplateParts.Build(Me, GetType(AlarmReport), "AlarmTracking", Nothing, Nothing)
    End Sub
End Class
