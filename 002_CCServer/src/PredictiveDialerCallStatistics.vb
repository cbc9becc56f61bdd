''' <summary>
''' The line times of one predictive dialer call, fed to the agent, phone class and global
''' distributions (PredictiveDialerCall.CreateDialerStatistics, CampaignAdminTasks' restore).
''' </summary>
Public Class PredictiveDialerCallStatistics
    Public Property GUID As String
    Public Property CampaignID As Integer
    Public Property PhoneClassID As Integer
    Public Property AgentID As Int64
    Public Property CustomerLine_DialTime As TimeSpan
    Public Property CustomerLine_AlertingTime As TimeSpan
    Public Property CustomerLine_ConversationTime As TimeSpan
    Public Property AgentLine_ConversationTime As TimeSpan
End Class
