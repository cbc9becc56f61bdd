<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoutingGroupForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.DescriptionLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionTextEdit = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(11, 9)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 82
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(9, 27)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Properties.Appearance.Options.UseTextOptions = True
        Me.NameValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.NameValue.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.NameValue.Size = New System.Drawing.Size(252, 20)
        Me.NameValue.TabIndex = 81
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(75, 181)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 84
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNSave.Location = New System.Drawing.Point(171, 181)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 83
        Me.BTNSave.Text = "Save"
        '
        'DescriptionLabelControl
        '
        Me.DescriptionLabelControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabelControl.Appearance.Options.UseBackColor = True
        Me.DescriptionLabelControl.Location = New System.Drawing.Point(12, 53)
        Me.DescriptionLabelControl.Name = "DescriptionLabelControl"
        Me.DescriptionLabelControl.Size = New System.Drawing.Size(53, 13)
        Me.DescriptionLabelControl.TabIndex = 86
        Me.DescriptionLabelControl.Text = "Description"
        '
        'DescriptionTextEdit
        '
        Me.DescriptionTextEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionTextEdit.Location = New System.Drawing.Point(10, 71)
        Me.DescriptionTextEdit.Name = "DescriptionTextEdit"
        Me.DescriptionTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.DescriptionTextEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.DescriptionTextEdit.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.DescriptionTextEdit.Size = New System.Drawing.Size(252, 104)
        Me.DescriptionTextEdit.TabIndex = 85
        '
        'RoutingGroupForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(274, 212)
        Me.Controls.Add(Me.DescriptionLabelControl)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.NameValue)
        Me.Controls.Add(Me.DescriptionTextEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "RoutingGroupForm"
        Me.Text = "RoutingGroupFormForm"
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DescriptionLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionTextEdit As DevExpress.XtraEditors.MemoEdit
End Class
