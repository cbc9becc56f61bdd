''' <summary>
''' The agent's layout customization window: the tree of the layout's items (with the agent's icons) and the
''' hidden ones.
''' </summary>
Public Class LayoutCustomisationForm
    Inherits DevExpress.XtraLayout.Customization.CustomizationForm

    Private ReadOnly TreeView As New myCCLayoutTreeview With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = wellevex.Localization.Localizer.Localize("Layout")
        Controls.Add(TreeView)
    End Sub

    Public Overrides Property LayoutControl As DevExpress.XtraLayout.LayoutControl
        Get
            Return TreeView.LayoutControl
        End Get
        Set(ByVal value As DevExpress.XtraLayout.LayoutControl)
            TreeView.LayoutControl = value
            TreeView.UpdateTreeView()
        End Set
    End Property

End Class
