''' <summary>
''' The window shown while the agent client starts; the form closes it once the agent is logged on.
''' </summary>
Public Class SplashScreen
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        Size = New Size(400, 150)
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                     .Text = $"myContactCenter {wellevex.Localization.Localizer.Localize("Agent")}"})
    End Sub

End Class
