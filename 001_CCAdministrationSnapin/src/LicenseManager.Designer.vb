<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LicenseManager
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        TabControl = New DevExpress.XtraTab.XtraTabControl()
        LicensedFeaturesTabPage = New DevExpress.XtraTab.XtraTabPage()
        FeaturesManagerControl = New FeaturesManagerControl()
        SUSTabPage = New DevExpress.XtraTab.XtraTabPage()
        WarrentyControl = New WarrantyControl()
        LicenseLimitTabPage = New DevExpress.XtraTab.XtraTabPage()
        FeatureLimits = New FeatureLimitsControl()
        ActivationTabPage = New DevExpress.XtraTab.XtraTabPage()
        ActivationRequestControl = New ActivationRequestControl()
        ProxyXtraTabPage = New DevExpress.XtraTab.XtraTabPage()
        LicensingProxyEdit = New LicensingProxyEdit()
        CType(TabControl, ComponentModel.ISupportInitialize).BeginInit()
        TabControl.SuspendLayout()
        LicensedFeaturesTabPage.SuspendLayout()
        SUSTabPage.SuspendLayout()
        LicenseLimitTabPage.SuspendLayout()
        ActivationTabPage.SuspendLayout()
        ProxyXtraTabPage.SuspendLayout()
        SuspendLayout()
        ' 
        ' TabControl
        ' 
        TabControl.Dock = DockStyle.Fill
        TabControl.Location = New Point(0, 0)
        TabControl.Name = "TabControl"
        TabControl.SelectedTabPage = LicensedFeaturesTabPage
        TabControl.Size = New Size(624, 489)
        TabControl.TabIndex = 0
        TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {LicensedFeaturesTabPage, SUSTabPage, LicenseLimitTabPage, ActivationTabPage, ProxyXtraTabPage})
        ' 
        ' LicensedFeaturesTabPage
        ' 
        LicensedFeaturesTabPage.Controls.Add(FeaturesManagerControl)
        LicensedFeaturesTabPage.Name = "LicensedFeaturesTabPage"
        LicensedFeaturesTabPage.Size = New Size(618, 461)
        LicensedFeaturesTabPage.Text = "Licensed Features"
        ' 
        ' FeaturesManagerControl
        ' 
        FeaturesManagerControl.API = Nothing
        FeaturesManagerControl.Dock = DockStyle.Fill
        FeaturesManagerControl.Location = New Point(0, 0)
        FeaturesManagerControl.Name = "FeaturesManagerControl"
        FeaturesManagerControl.Size = New Size(618, 461)
        FeaturesManagerControl.TabIndex = 0
        ' 
        ' SUSTabPage
        ' 
        SUSTabPage.Controls.Add(WarrentyControl)
        SUSTabPage.Name = "SUSTabPage"
        SUSTabPage.Size = New Size(618, 461)
        SUSTabPage.Text = "Extended warrenty"
        ' 
        ' WarrentyControl
        ' 
        WarrentyControl.API = Nothing
        WarrentyControl.Dock = DockStyle.Fill
        WarrentyControl.Location = New Point(0, 0)
        WarrentyControl.Name = "WarrentyControl"
        WarrentyControl.Size = New Size(618, 461)
        WarrentyControl.TabIndex = 0
        ' 
        ' LicenseLimitTabPage
        ' 
        LicenseLimitTabPage.Controls.Add(FeatureLimits)
        LicenseLimitTabPage.Name = "LicenseLimitTabPage"
        LicenseLimitTabPage.Size = New Size(618, 461)
        LicenseLimitTabPage.Text = "LicenseLimit"
        ' 
        ' FeatureLimits
        ' 
        FeatureLimits.API = Nothing
        FeatureLimits.Dock = DockStyle.Fill
        FeatureLimits.Location = New Point(0, 0)
        FeatureLimits.Name = "FeatureLimits"
        FeatureLimits.Size = New Size(618, 461)
        FeatureLimits.TabIndex = 0
        ' 
        ' ActivationTabPage
        ' 
        ActivationTabPage.Controls.Add(ActivationRequestControl)
        ActivationTabPage.Name = "ActivationTabPage"
        ActivationTabPage.Size = New Size(618, 461)
        ActivationTabPage.Text = "Activation"
        ' 
        ' ActivationRequestControl
        ' 
        ActivationRequestControl.API = Nothing
        ActivationRequestControl.Dock = DockStyle.Fill
        ActivationRequestControl.Location = New Point(0, 0)
        ActivationRequestControl.Name = "ActivationRequestControl"
        ActivationRequestControl.Size = New Size(618, 461)
        ActivationRequestControl.TabIndex = 0
        ' 
        ' ProxyXtraTabPage
        ' 
        ProxyXtraTabPage.Controls.Add(LicensingProxyEdit)
        ProxyXtraTabPage.Name = "ProxyXtraTabPage"
        ProxyXtraTabPage.Size = New Size(618, 461)
        ProxyXtraTabPage.Text = "Proxy"
        ' 
        ' LicensingProxyEdit
        ' 
        LicensingProxyEdit.API = Nothing
        LicensingProxyEdit.Dock = DockStyle.Fill
        LicensingProxyEdit.Location = New Point(0, 0)
        LicensingProxyEdit.Name = "LicensingProxyEdit"
        LicensingProxyEdit.Size = New Size(618, 461)
        LicensingProxyEdit.TabIndex = 0
        ' 
        ' LicenseManager
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(624, 489)
        Controls.Add(TabControl)
        MinimumSize = New Size(634, 480)
        Name = "LicenseManager"
        Text = "LicenseManager"
        CType(TabControl, ComponentModel.ISupportInitialize).EndInit()
        TabControl.ResumeLayout(False)
        LicensedFeaturesTabPage.ResumeLayout(False)
        SUSTabPage.ResumeLayout(False)
        LicenseLimitTabPage.ResumeLayout(False)
        ActivationTabPage.ResumeLayout(False)
        ProxyXtraTabPage.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents LicensedFeaturesTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FeaturesManagerControl As FeaturesManagerControl
    Friend WithEvents SUSTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WarrentyControl As WarrantyControl
    Friend WithEvents ActivationTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ActivationRequestControl As ActivationRequestControl
    Friend WithEvents LicenseLimitTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FeatureLimits As FeatureLimitsControl
    Friend WithEvents ProxyXtraTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LicensingProxyEdit As LicensingProxyEdit
End Class
