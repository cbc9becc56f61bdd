<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ServerWizardForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.HostPanel = New DevExpress.XtraEditors.PanelControl()
        Me.Panel = New DevExpress.XtraEditors.PanelControl()
        Me.HeaderLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NextButton = New DevExpress.XtraEditors.SimpleButton()
        Me.BackButton = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.CommandsCountProgressbar = New DevExpress.XtraEditors.ProgressBarControl()
        CType(Me.HostPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel.SuspendLayout()
        CType(Me.CommandsCountProgressbar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HostPanel
        '
        Me.HostPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HostPanel.Appearance.Options.UseTextOptions = True
        Me.HostPanel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.HostPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HostPanel.Location = New System.Drawing.Point(28, 76)
        Me.HostPanel.Name = "HostPanel"
        Me.HostPanel.Size = New System.Drawing.Size(522, 220)
        Me.HostPanel.TabIndex = 0
        '
        'Panel
        '
        Me.Panel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel.Controls.Add(Me.HeaderLabel)
        Me.Panel.Location = New System.Drawing.Point(12, 0)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(586, 69)
        Me.Panel.TabIndex = 4
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Appearance.Options.UseFont = True
        Me.HeaderLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.HeaderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLabel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(586, 69)
        Me.HeaderLabel.TabIndex = 0
        Me.HeaderLabel.Text = "HeaderLabel"
        '
        'NextButton
        '
        Me.NextButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextButton.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.NextButton.Appearance.Options.UseForeColor = True
        Me.NextButton.Location = New System.Drawing.Point(475, 326)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(75, 23)
        Me.NextButton.TabIndex = 3
        Me.NextButton.Text = "NextButton"
        '
        'BackButton
        '
        Me.BackButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BackButton.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BackButton.Appearance.Options.UseForeColor = True
        Me.BackButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackButton.Location = New System.Drawing.Point(28, 326)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(75, 23)
        Me.BackButton.TabIndex = 2
        Me.BackButton.Text = "BackButton"
        '
        'CommandsCountProgressbar
        '
        Me.CommandsCountProgressbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandsCountProgressbar.Location = New System.Drawing.Point(28, 302)
        Me.CommandsCountProgressbar.Name = "CommandsCountProgressbar"
        Me.CommandsCountProgressbar.Properties.ShowTitle = True
        Me.CommandsCountProgressbar.Size = New System.Drawing.Size(521, 18)
        Me.CommandsCountProgressbar.TabIndex = 4
        '
        'ServerWizardForm
        '
        Me.AcceptButton = Me.NextButton
        Me.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BackButton
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.NextButton)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.HostPanel)
        Me.Controls.Add(Me.CommandsCountProgressbar)
        Me.Name = "ServerWizardForm"
        Me.Text = "ServerWizard"
        CType(Me.HostPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel.ResumeLayout(False)
        CType(Me.CommandsCountProgressbar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CommandsCountProgressbar As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents HostPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Panel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents HeaderLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NextButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BackButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
End Class
