<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Backup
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
        Me.BackupFiles = New DevExpress.XtraEditors.ListBoxControl()
        Me.BTN_Restore = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Delete = New DevExpress.XtraEditors.SimpleButton()
        Me.LBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTN_Close = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.BackupFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BackupFiles
        '
        Me.BackupFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackupFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.BackupFiles.Location = New System.Drawing.Point(12, 43)
        Me.BackupFiles.Name = "BackupFiles"
        Me.BackupFiles.Size = New System.Drawing.Size(342, 114)
        Me.BackupFiles.TabIndex = 0
        '
        'BTN_Restore
        '
        Me.BTN_Restore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_Restore.Location = New System.Drawing.Point(12, 163)
        Me.BTN_Restore.Name = "BTN_Restore"
        Me.BTN_Restore.Size = New System.Drawing.Size(150, 23)
        Me.BTN_Restore.TabIndex = 1
        Me.BTN_Restore.Text = "SimpleButton1"
        Me.BTN_Restore.Visible = False
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Delete.Location = New System.Drawing.Point(264, 163)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Delete.TabIndex = 2
        Me.BTN_Delete.Text = "SimpleButton1"
        '
        'LBL
        '
        Me.LBL.Location = New System.Drawing.Point(12, 24)
        Me.LBL.Name = "LBL"
        Me.LBL.Size = New System.Drawing.Size(66, 13)
        Me.LBL.TabIndex = 3
        Me.LBL.Text = "LabelControl1"
        '
        'BTN_Close
        '
        Me.BTN_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Close.Location = New System.Drawing.Point(168, 163)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Close.TabIndex = 4
        Me.BTN_Close.Text = "SimpleButton1"
        '
        'Backup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 198)
        Me.Controls.Add(Me.BTN_Close)
        Me.Controls.Add(Me.LBL)
        Me.Controls.Add(Me.BTN_Delete)
        Me.Controls.Add(Me.BTN_Restore)
        Me.Controls.Add(Me.BackupFiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "Backup"
        Me.Text = "Backup"
        CType(Me.BackupFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackupFiles As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents BTN_Restore As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Delete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_Close As DevExpress.XtraEditors.SimpleButton
End Class
