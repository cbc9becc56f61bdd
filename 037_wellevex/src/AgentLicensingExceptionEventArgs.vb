''' <summary>
''' Carries an agent name and four flags saying whether queue, preview, predictive and supervisor
''' licenses are available.
''' </summary>
Public Class AgentLicensingExceptionEventArgs
    Inherits EventArgs

    Public QueueLicenseAvailable As Boolean
    Public PreviewLicenseAvailable As Boolean
    Public PredictiveLicenseAvailable As Boolean
    Public SupervisorLicenseAvailable As Boolean
    Public AgentName As String
End Class
