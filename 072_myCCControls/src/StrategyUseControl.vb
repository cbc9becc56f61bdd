' Shows five check boxes and a label, with captions localized by key, and exposes each box's
' checked state as a read/write Boolean property. The properties keep no state of their own:
' reading returns the box's current Checked value and writing sets it, so user clicks and code
' assignments always see the same value. Captions are set once, when the control is constructed.
Imports DevExpress.XtraEditors

Public Class StrategyUseControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Captions are assigned only after InitializeComponent, because the check boxes and label are
    ''' created inside that call and would be Nothing before it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UseInboundCB.Text = wellevex.Localization.Localizer.Localize("InboundCall")
        UseOutboundCB.Text = wellevex.Localization.Localizer.Localize("OutboundCall")
        UseFaxCB.Text = wellevex.Localization.Localizer.Localize("Fax")
        UseEMailCB.Text = wellevex.Localization.Localizer.Localize("EMail")
        UseChatCB.Text = wellevex.Localization.Localizer.Localize("WebChat")

        ApplyToLBL.Text = wellevex.Localization.Localizer.Localize("ApplyTo")

    End Sub

#Region "Properties"

    Public Property UseForInboundCalls As Boolean
        Get
            Return UseInboundCB.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Assigning a different value fires the box's CheckedChanged event, just as a user
            ' click would; assigning the same value does not.
            UseInboundCB.Checked = value
        End Set
    End Property

    Public Property UseForOutboundCalls As Boolean
        Get
            Return UseOutboundCB.Checked
        End Get
        Set(ByVal value As Boolean)
            UseOutboundCB.Checked = value
        End Set
    End Property

    Public Property UseForFax As Boolean
        Get
            Return UseFaxCB.Checked
        End Get
        Set(ByVal value As Boolean)
            UseFaxCB.Checked = value
        End Set
    End Property

    Public Property UseForEMail As Boolean
        Get
            Return UseEMailCB.Checked
        End Get
        Set(ByVal value As Boolean)
            UseEMailCB.Checked = value
        End Set
    End Property

    Public Property UseForWebChat As Boolean
        Get
            Return UseChatCB.Checked
        End Get
        Set(ByVal value As Boolean)
            UseChatCB.Checked = value
        End Set
    End Property

#End Region


    Private Sub UseChatCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseChatCB.CheckedChanged

    End Sub
End Class
