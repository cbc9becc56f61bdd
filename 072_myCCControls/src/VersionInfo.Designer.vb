<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VersionInfo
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
        Me.NewVersionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NewVersionNumberLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SusOkLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CloseBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.KeepMeInformedCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.KeepMeInformedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NewVersionLabel
        '
        Me.NewVersionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewVersionLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.NewVersionLabel.Location = New System.Drawing.Point(2, 2)
        Me.NewVersionLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NewVersionLabel.Name = "NewVersionLabel"
        Me.NewVersionLabel.Size = New System.Drawing.Size(352, 22)
        Me.NewVersionLabel.TabIndex = 0
        Me.NewVersionLabel.Text = "New Version"
        '
        'NewVersionNumberLabel
        '
        Me.NewVersionNumberLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewVersionNumberLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.NewVersionNumberLabel.Location = New System.Drawing.Point(2, 28)
        Me.NewVersionNumberLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NewVersionNumberLabel.Name = "NewVersionNumberLabel"
        Me.NewVersionNumberLabel.Size = New System.Drawing.Size(352, 22)
        Me.NewVersionNumberLabel.TabIndex = 1
        Me.NewVersionNumberLabel.Text = "New Version 10.0.0.0"
        '
        'SusOkLabel
        '
        Me.SusOkLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SusOkLabel.Appearance.Options.UseTextOptions = True
        Me.SusOkLabel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.SusOkLabel.AutoEllipsis = True
        Me.SusOkLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SusOkLabel.Location = New System.Drawing.Point(2, 55)
        Me.SusOkLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SusOkLabel.Name = "SusOkLabel"
        Me.SusOkLabel.Size = New System.Drawing.Size(352, 68)
        Me.SusOkLabel.TabIndex = 2
        Me.SusOkLabel.Text = "SUS OK"
        '
        'CloseBTN
        '
        Me.CloseBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBTN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseBTN.Location = New System.Drawing.Point(266, 128)
        Me.CloseBTN.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CloseBTN.Name = "CloseBTN"
        Me.CloseBTN.Size = New System.Drawing.Size(81, 24)
        Me.CloseBTN.TabIndex = 3
        Me.CloseBTN.Text = "Close"
        '
        'KeepMeInformedCheckEdit
        '
        Me.KeepMeInformedCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.KeepMeInformedCheckEdit.Location = New System.Drawing.Point(13, 129)
        Me.KeepMeInformedCheckEdit.Name = "KeepMeInformedCheckEdit"
        Me.KeepMeInformedCheckEdit.Properties.Caption = "Show always"
        Me.KeepMeInformedCheckEdit.Size = New System.Drawing.Size(222, 20)
        Me.KeepMeInformedCheckEdit.TabIndex = 4
        '
        'VersionInfo
        '
        Me.AcceptButton = Me.CloseBTN
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseBTN
        Me.ClientSize = New System.Drawing.Size(357, 162)
        Me.Controls.Add(Me.KeepMeInformedCheckEdit)
        Me.Controls.Add(Me.CloseBTN)
        Me.Controls.Add(Me.SusOkLabel)
        Me.Controls.Add(Me.NewVersionNumberLabel)
        Me.Controls.Add(Me.NewVersionLabel)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "VersionInfo"
        Me.Text = "VersionInfo"
        CType(Me.KeepMeInformedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NewVersionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NewVersionNumberLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SusOkLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CloseBTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents KeepMeInformedCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
