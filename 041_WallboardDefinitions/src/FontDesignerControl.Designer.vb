<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.StrikeOutCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UnderlineCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ItalicsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BoldCB = New DevExpress.XtraEditors.CheckEdit()
        Me.FontEdit = New DevExpress.XtraEditors.FontEdit()
        Me.FontLBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.StrikeOutCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnderlineCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItalicsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BoldCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FontEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StrikeOutCB
        '
        Me.StrikeOutCB.Location = New System.Drawing.Point(108, 113)
        Me.StrikeOutCB.Name = "StrikeOutCB"
        Me.StrikeOutCB.Properties.Caption = "StrikeOut"
        Me.StrikeOutCB.Size = New System.Drawing.Size(161, 19)
        Me.StrikeOutCB.TabIndex = 17
        '
        'UnderlineCB
        '
        Me.UnderlineCB.Location = New System.Drawing.Point(108, 88)
        Me.UnderlineCB.Name = "UnderlineCB"
        Me.UnderlineCB.Properties.Caption = "Underline"
        Me.UnderlineCB.Size = New System.Drawing.Size(161, 19)
        Me.UnderlineCB.TabIndex = 16
        '
        'ItalicsCB
        '
        Me.ItalicsCB.Location = New System.Drawing.Point(108, 63)
        Me.ItalicsCB.Name = "ItalicsCB"
        Me.ItalicsCB.Properties.Caption = "Italics"
        Me.ItalicsCB.Size = New System.Drawing.Size(161, 19)
        Me.ItalicsCB.TabIndex = 15
        '
        'BoldCB
        '
        Me.BoldCB.Location = New System.Drawing.Point(108, 38)
        Me.BoldCB.Name = "BoldCB"
        Me.BoldCB.Properties.Caption = "Bold"
        Me.BoldCB.Size = New System.Drawing.Size(161, 19)
        Me.BoldCB.TabIndex = 14
        '
        'FontEdit
        '
        Me.FontEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FontEdit.Location = New System.Drawing.Point(110, 12)
        Me.FontEdit.Name = "FontEdit"
        Me.FontEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FontEdit.Size = New System.Drawing.Size(159, 20)
        Me.FontEdit.TabIndex = 13
        '
        'FontLBL
        '
        Me.FontLBL.Location = New System.Drawing.Point(10, 15)
        Me.FontLBL.Name = "FontLBL"
        Me.FontLBL.Size = New System.Drawing.Size(42, 13)
        Me.FontLBL.TabIndex = 12
        Me.FontLBL.Text = "Formula:"
        '
        'FontDesignerControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StrikeOutCB)
        Me.Controls.Add(Me.UnderlineCB)
        Me.Controls.Add(Me.ItalicsCB)
        Me.Controls.Add(Me.BoldCB)
        Me.Controls.Add(Me.FontEdit)
        Me.Controls.Add(Me.FontLBL)
        Me.Name = "FontDesignerControl"
        Me.Size = New System.Drawing.Size(278, 146)
        CType(Me.StrikeOutCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnderlineCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItalicsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BoldCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FontEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StrikeOutCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UnderlineCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ItalicsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BoldCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents FontEdit As DevExpress.XtraEditors.FontEdit
    Friend WithEvents FontLBL As DevExpress.XtraEditors.LabelControl

End Class
