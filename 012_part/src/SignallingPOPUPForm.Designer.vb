<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SignallingPOPUPForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SignallingPOPUPForm))
        Me.TypeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AcceptConversationButton = New DevExpress.XtraEditors.SimpleButton()
        Me.RejectConversationButton = New DevExpress.XtraEditors.SimpleButton()
        Me.AttachedDataPanelControl = New DevExpress.XtraEditors.PanelControl()
        Me.AttachedDataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.AttachedDataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SkillLanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SignallingTimeProgressBarControl = New DevExpress.XtraEditors.ProgressBarControl()
        CType(Me.AttachedDataPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AttachedDataPanelControl.SuspendLayout()
        CType(Me.AttachedDataGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AttachedDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SignallingTimeProgressBarControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TypeLabel
        '
        Me.TypeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TypeLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TypeLabel.Appearance.Options.UseFont = True
        Me.TypeLabel.Appearance.Options.UseTextOptions = True
        Me.TypeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TypeLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.TypeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TypeLabel.Location = New System.Drawing.Point(1, 1)
        Me.TypeLabel.Name = "TypeLabel"
        Me.TypeLabel.Size = New System.Drawing.Size(447, 34)
        Me.TypeLabel.TabIndex = 0
        Me.TypeLabel.Text = "LabelControl1"
        '
        'AcceptConversationButton
        '
        Me.AcceptConversationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcceptConversationButton.BackgroundImage = CType(resources.GetObject("AcceptConversationButton.BackgroundImage"), System.Drawing.Image)
        Me.AcceptConversationButton.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AcceptConversationButton.Location = New System.Drawing.Point(403, 314)
        Me.AcceptConversationButton.Name = "AcceptConversationButton"
        Me.AcceptConversationButton.Size = New System.Drawing.Size(32, 32)
        Me.AcceptConversationButton.TabIndex = 1
        '
        'RejectConversationButton
        '
        Me.RejectConversationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RejectConversationButton.BackgroundImage = CType(resources.GetObject("RejectConversationButton.BackgroundImage"), System.Drawing.Image)
        Me.RejectConversationButton.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RejectConversationButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RejectConversationButton.Location = New System.Drawing.Point(346, 314)
        Me.RejectConversationButton.Name = "RejectConversationButton"
        Me.RejectConversationButton.Size = New System.Drawing.Size(32, 32)
        Me.RejectConversationButton.TabIndex = 2
        '
        'AttachedDataPanelControl
        '
        Me.AttachedDataPanelControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AttachedDataPanelControl.Controls.Add(Me.AttachedDataGridControl)
        Me.AttachedDataPanelControl.Location = New System.Drawing.Point(12, 81)
        Me.AttachedDataPanelControl.Name = "AttachedDataPanelControl"
        Me.AttachedDataPanelControl.Size = New System.Drawing.Size(425, 203)
        Me.AttachedDataPanelControl.TabIndex = 3
        '
        'AttachedDataGridControl
        '
        Me.AttachedDataGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachedDataGridControl.Location = New System.Drawing.Point(2, 2)
        Me.AttachedDataGridControl.MainView = Me.AttachedDataGridView
        Me.AttachedDataGridControl.Name = "AttachedDataGridControl"
        Me.AttachedDataGridControl.Size = New System.Drawing.Size(421, 199)
        Me.AttachedDataGridControl.TabIndex = 0
        Me.AttachedDataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AttachedDataGridView})
        '
        'AttachedDataGridView
        '
        Me.AttachedDataGridView.GridControl = Me.AttachedDataGridControl
        Me.AttachedDataGridView.Name = "AttachedDataGridView"
        Me.AttachedDataGridView.OptionsView.ShowGroupPanel = False
        '
        'SkillLanguageLabel
        '
        Me.SkillLanguageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillLanguageLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SkillLanguageLabel.Appearance.Options.UseFont = True
        Me.SkillLanguageLabel.Appearance.Options.UseTextOptions = True
        Me.SkillLanguageLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.SkillLanguageLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.SkillLanguageLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SkillLanguageLabel.Location = New System.Drawing.Point(1, 41)
        Me.SkillLanguageLabel.Name = "SkillLanguageLabel"
        Me.SkillLanguageLabel.Size = New System.Drawing.Size(447, 34)
        Me.SkillLanguageLabel.TabIndex = 4
        Me.SkillLanguageLabel.Text = "LabelControl1"
        '
        'SignallingTimeProgressBarControl
        '
        Me.SignallingTimeProgressBarControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SignallingTimeProgressBarControl.Location = New System.Drawing.Point(14, 290)
        Me.SignallingTimeProgressBarControl.Name = "SignallingTimeProgressBarControl"
        Me.SignallingTimeProgressBarControl.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.SignallingTimeProgressBarControl.Properties.ShowTitle = True
        Me.SignallingTimeProgressBarControl.Properties.Step = 1
        Me.SignallingTimeProgressBarControl.Size = New System.Drawing.Size(423, 18)
        Me.SignallingTimeProgressBarControl.TabIndex = 5
        '
        'SignallingPOPUPForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.RejectConversationButton
        Me.ClientSize = New System.Drawing.Size(449, 354)
        Me.Controls.Add(Me.SignallingTimeProgressBarControl)
        Me.Controls.Add(Me.SkillLanguageLabel)
        Me.Controls.Add(Me.AttachedDataPanelControl)
        Me.Controls.Add(Me.RejectConversationButton)
        Me.Controls.Add(Me.AcceptConversationButton)
        Me.Controls.Add(Me.TypeLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "SignallingPOPUPForm"
        Me.Text = "SignallingPOPUPForm"
        CType(Me.AttachedDataPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AttachedDataPanelControl.ResumeLayout(False)
        CType(Me.AttachedDataGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AttachedDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SignallingTimeProgressBarControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TypeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AcceptConversationButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RejectConversationButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents AttachedDataPanelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents AttachedDataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents AttachedDataGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SkillLanguageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SignallingTimeProgressBarControl As DevExpress.XtraEditors.ProgressBarControl
End Class
