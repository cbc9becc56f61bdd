<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdministratorProfileForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.ACDPermissionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AcdPermissions = New PermissionUI.ACDPermissions()
        Me.CampaignPermissionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.CampaignPermissions = New PermissionUI.CampaignPermissions()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ACDPermissionTAB.SuspendLayout()
        Me.CampaignPermissionTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl.Location = New System.Drawing.Point(2, 2)
        Me.TabControl.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.TabControl.SelectedTabPage = Me.GeneralTAB
        Me.TabControl.Size = New System.Drawing.Size(446, 394)
        Me.TabControl.TabIndex = 9
        Me.TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB, Me.ACDPermissionTAB, Me.CampaignPermissionTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.Controls.Add(Me.NameLabel)
        Me.GeneralTAB.Controls.Add(Me.NameValue)
        Me.GeneralTAB.Controls.Add(Me.DescriptionLabel)
        Me.GeneralTAB.Controls.Add(Me.DescriptionValue)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(440, 366)
        Me.GeneralTAB.Text = "General"
        '
        'NameLabel
        '
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(6, 10)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 76
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(6, 29)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(431, 20)
        Me.NameValue.TabIndex = 75
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(6, 54)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 74
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(6, 73)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(431, 288)
        Me.DescriptionValue.TabIndex = 73
        '
        'ACDPermissionTAB
        '
        Me.ACDPermissionTAB.Controls.Add(Me.AcdPermissions)
        Me.ACDPermissionTAB.Name = "ACDPermissionTAB"
        Me.ACDPermissionTAB.Size = New System.Drawing.Size(440, 366)
        Me.ACDPermissionTAB.Text = "ACD Permissions"
        '
        'AcdPermissions
        '
        Me.AcdPermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcdPermissions.Location = New System.Drawing.Point(0, 0)
        Me.AcdPermissions.Name = "AcdPermissions"
        Me.AcdPermissions.Size = New System.Drawing.Size(440, 366)
        Me.AcdPermissions.TabIndex = 0
        '
        'CampaignPermissionTAB
        '
        Me.CampaignPermissionTAB.Controls.Add(Me.CampaignPermissions)
        Me.CampaignPermissionTAB.Name = "CampaignPermissionTAB"
        Me.CampaignPermissionTAB.Size = New System.Drawing.Size(440, 366)
        Me.CampaignPermissionTAB.Text = "Campaign Permissions"
        '
        'CampaignPermissions
        '
        Me.CampaignPermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignPermissions.Location = New System.Drawing.Point(0, 0)
        Me.CampaignPermissions.Name = "CampaignPermissions"
        Me.CampaignPermissions.Size = New System.Drawing.Size(440, 366)
        Me.CampaignPermissions.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(257, 402)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 11
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(353, 402)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 10
        Me.BTNSave.Text = "Save"
        '
        'AdministratorProfileForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(452, 428)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "AdministratorProfileForm"
        Me.ShowIcon = False
        Me.Text = "SkillProfileForm"
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ACDPermissionTAB.ResumeLayout(False)
        Me.CampaignPermissionTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents CampaignPermissionTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ACDPermissionTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AcdPermissions As PermissionUI.ACDPermissions
    Friend WithEvents CampaignPermissions As PermissionUI.CampaignPermissions
End Class
