<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ColumnFontSizeSelector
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
        Me.FontSizeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.FontSizeValue = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.SizeTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FontTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FontDesignerControl1 = New WallboardDefinitions.FontDesignerControl()
        CType(Me.FontSizeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.SizeTAB.SuspendLayout()
        Me.FontTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'FontSizeLBL
        '
        Me.FontSizeLBL.Location = New System.Drawing.Point(18, 12)
        Me.FontSizeLBL.Name = "FontSizeLBL"
        Me.FontSizeLBL.Size = New System.Drawing.Size(19, 13)
        Me.FontSizeLBL.TabIndex = 0
        Me.FontSizeLBL.Text = "Size"
        '
        'FontSizeValue
        '
        Me.FontSizeValue.EditValue = "20"
        Me.FontSizeValue.Location = New System.Drawing.Point(125, 12)
        Me.FontSizeValue.Name = "FontSizeValue"
        Me.FontSizeValue.Properties.Mask.BeepOnError = True
        Me.FontSizeValue.Properties.Mask.EditMask = "n"
        Me.FontSizeValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.FontSizeValue.Size = New System.Drawing.Size(100, 20)
        Me.FontSizeValue.TabIndex = 1
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(210, 186)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 2
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.Location = New System.Drawing.Point(291, 186)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(75, 23)
        Me.BTNOK.TabIndex = 3
        Me.BTNOK.Text = "OK"
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabControl1.Location = New System.Drawing.Point(2, 3)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.SizeTAB
        Me.XtraTabControl1.Size = New System.Drawing.Size(369, 175)
        Me.XtraTabControl1.TabIndex = 4
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.SizeTAB, Me.FontTAB})
        '
        'SizeTAB
        '
        Me.SizeTAB.Controls.Add(Me.FontSizeValue)
        Me.SizeTAB.Controls.Add(Me.FontSizeLBL)
        Me.SizeTAB.Name = "SizeTAB"
        Me.SizeTAB.Size = New System.Drawing.Size(363, 149)
        Me.SizeTAB.Text = "XtraTabPage1"
        '
        'FontTAB
        '
        Me.FontTAB.Controls.Add(Me.FontDesignerControl1)
        Me.FontTAB.Name = "FontTAB"
        Me.FontTAB.Size = New System.Drawing.Size(363, 149)
        Me.FontTAB.Text = "XtraTabPage2"
        '
        'FontDesignerControl1
        '
        Me.FontDesignerControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.FontDesignerControl1.Appearance.Options.UseBackColor = True
        Me.FontDesignerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FontDesignerControl1.Location = New System.Drawing.Point(0, 0)
        Me.FontDesignerControl1.MyFont = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FontDesignerControl1.Name = "FontDesignerControl1"
        Me.FontDesignerControl1.Size = New System.Drawing.Size(363, 149)
        Me.FontDesignerControl1.TabIndex = 0
        '
        'ColumnFontSizeSelector
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(380, 219)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.BTNOK)
        Me.Controls.Add(Me.BTNCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ColumnFontSizeSelector"
        Me.Text = "ColumnFontSizeSelector"
        CType(Me.FontSizeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.SizeTAB.ResumeLayout(False)
        Me.SizeTAB.PerformLayout()
        Me.FontTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FontSizeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents SizeTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FontTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FontDesignerControl1 As FontDesignerControl
    Private WithEvents FontSizeValue As DevExpress.XtraEditors.TextEdit

End Class
