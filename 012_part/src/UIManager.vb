''' <summary>
''' What the agent client's windows share: the alert pop-ups.
''' </summary>
Public NotInheritable Class UIManager

    Public Shared ReadOnly Property AlertControl As New DevExpress.XtraBars.Alerter.AlertControl

End Class
