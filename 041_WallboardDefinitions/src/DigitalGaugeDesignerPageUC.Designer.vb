<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DigitalGaugeDesignerPageUC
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
        Me.DigitCountLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DigitCount = New DevExpress.XtraEditors.TextEdit()
        Me.DigitDesign = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DigitDesignLBL = New DevExpress.XtraEditors.LabelControl()
        Me.OnColorEB = New DevExpress.XtraEditors.ColorEdit()
        Me.OnColorLBL = New DevExpress.XtraEditors.LabelControl()
        Me.OffColorLBL = New DevExpress.XtraEditors.LabelControl()
        Me.OffColorEB = New DevExpress.XtraEditors.ColorEdit()
        CType(Me.DigitCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigitDesign.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OnColorEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OffColorEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DigitCountLBL
        '
        Me.DigitCountLBL.Location = New System.Drawing.Point(21, 29)
        Me.DigitCountLBL.Name = "DigitCountLBL"
        Me.DigitCountLBL.Size = New System.Drawing.Size(57, 13)
        Me.DigitCountLBL.TabIndex = 1
        Me.DigitCountLBL.Text = "Digit Count:"
        '
        'DigitCount
        '
        Me.DigitCount.EditValue = "5"
        Me.DigitCount.Location = New System.Drawing.Point(84, 26)
        Me.DigitCount.Name = "DigitCount"
        Me.DigitCount.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DigitCount.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.DigitCount.Size = New System.Drawing.Size(100, 20)
        Me.DigitCount.TabIndex = 2
        '
        'DigitDesign
        '
        Me.DigitDesign.Location = New System.Drawing.Point(84, 52)
        Me.DigitDesign.Name = "DigitDesign"
        Me.DigitDesign.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DigitDesign.Size = New System.Drawing.Size(245, 20)
        Me.DigitDesign.TabIndex = 3
        '
        'DigitDesignLBL
        '
        Me.DigitDesignLBL.Location = New System.Drawing.Point(21, 55)
        Me.DigitDesignLBL.Name = "DigitDesignLBL"
        Me.DigitDesignLBL.Size = New System.Drawing.Size(36, 13)
        Me.DigitDesignLBL.TabIndex = 4
        Me.DigitDesignLBL.Text = "Design:"
        '
        'OnColorEB
        '
        Me.OnColorEB.EditValue = System.Drawing.Color.Empty
        Me.OnColorEB.Location = New System.Drawing.Point(84, 78)
        Me.OnColorEB.Name = "OnColorEB"
        Me.OnColorEB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.OnColorEB.Size = New System.Drawing.Size(245, 20)
        Me.OnColorEB.TabIndex = 5
        '
        'OnColorLBL
        '
        Me.OnColorLBL.Location = New System.Drawing.Point(21, 81)
        Me.OnColorLBL.Name = "OnColorLBL"
        Me.OnColorLBL.Size = New System.Drawing.Size(46, 13)
        Me.OnColorLBL.TabIndex = 6
        Me.OnColorLBL.Text = "On Color:"
        '
        'OffColorLBL
        '
        Me.OffColorLBL.Location = New System.Drawing.Point(21, 107)
        Me.OffColorLBL.Name = "OffColorLBL"
        Me.OffColorLBL.Size = New System.Drawing.Size(48, 13)
        Me.OffColorLBL.TabIndex = 8
        Me.OffColorLBL.Text = "Off Color:"
        '
        'OffColorEB
        '
        Me.OffColorEB.EditValue = System.Drawing.Color.Empty
        Me.OffColorEB.Location = New System.Drawing.Point(84, 104)
        Me.OffColorEB.Name = "OffColorEB"
        Me.OffColorEB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.OffColorEB.Size = New System.Drawing.Size(245, 20)
        Me.OffColorEB.TabIndex = 7
        '
        'DigitalGaugeDesignerPageUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OffColorLBL)
        Me.Controls.Add(Me.OffColorEB)
        Me.Controls.Add(Me.OnColorLBL)
        Me.Controls.Add(Me.OnColorEB)
        Me.Controls.Add(Me.DigitDesignLBL)
        Me.Controls.Add(Me.DigitDesign)
        Me.Controls.Add(Me.DigitCount)
        Me.Controls.Add(Me.DigitCountLBL)
        Me.Name = "DigitalGaugeDesignerPageUC"
        Me.Size = New System.Drawing.Size(337, 142)
        CType(Me.DigitCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigitDesign.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OnColorEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OffColorEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DigitCountLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DigitDesignLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents DigitCount As DevExpress.XtraEditors.TextEdit
    Public WithEvents DigitDesign As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents OnColorEB As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents OnColorLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OffColorLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OffColorEB As DevExpress.XtraEditors.ColorEdit

End Class
