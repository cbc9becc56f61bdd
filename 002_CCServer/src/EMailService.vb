' Four thin subclasses fix the conversation type of a new message. Each constructor runs the base
' Email or Fax constructor first, then sets ConversationType to the matching inbound or outbound
' value, so callers choose direction and channel by the class they construct.
Imports DevExpress.XtraScheduler

Public Class InboundEMail
    Inherits Email

    Public Sub New()
        MyBase.New()
        MyBase.ConversationType = Global.VellaTo.ConversationType.InBoundEMail
    End Sub
End Class

Public Class InboundFax
    Inherits Fax

    Public Sub New()
        MyBase.New()
        MyBase.ConversationType = Global.VellaTo.ConversationType.InBoundFax
    End Sub
End Class

Public Class OutboundEMail
    Inherits Email

    Public Sub New()
        MyBase.New()
        MyBase.ConversationType = Global.VellaTo.ConversationType.OutBoundEMail
    End Sub
End Class

Public Class OutboundFax
    Inherits Fax

    Public Sub New()
        MyBase.New()
        MyBase.ConversationType = Global.VellaTo.ConversationType.OutBoundFax
    End Sub
End Class
