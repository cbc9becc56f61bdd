' Configures the generic retriever for inbound e-mail, reading global server or per-ACD mail
' settings, then refreshes the trace header.
Imports VellaTo.GeneralEnums
Public Class EMailRetriever
    Inherits EMailRetrieverBase(Of InboundEMail)
    Public Sub New()
        MyBase.New()
        ContactType = VellaTo.ConversationType.InboundEMail
        GlobalMailConfiguration = Function() ServerDataAdminTasks.MCCServerData.EMailConfiguration
        GetMailConfiguration = Function(ACD) ACD.EMail_Configuration
        UpdateTraceHead()
    End Sub
End Class
