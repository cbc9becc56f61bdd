<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Label_Designer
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
        BTNSave = New DevExpress.XtraEditors.SimpleButton()
        BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        ErrorLabelControl = New DevExpress.XtraEditors.LabelControl()
        FormulaLBL = New DevExpress.XtraEditors.LabelControl()
        FormulaEdit = New DevExpress.XtraEditors.MemoEdit()
        LabelDesignerPages = New DevExpress.XtraTab.XtraTabControl()
        BasicTAB = New DevExpress.XtraTab.XtraTabPage()
        RangeTabPage = New DevExpress.XtraTab.XtraTabPage()
        FontTAB = New DevExpress.XtraTab.XtraTabPage()
        FontDesignerControl1 = New FontDesignerControl()
        BackgroundTAB = New DevExpress.XtraTab.XtraTabPage()
        BackgroundColorByRangesCB = New DevExpress.XtraEditors.CheckEdit()
        BackgroundLBL = New DevExpress.XtraEditors.LabelControl()
        ColorPicker = New DevExpress.XtraEditors.ColorPickEdit()
        AlignmentTabPage = New DevExpress.XtraTab.XtraTabPage()
        AlignmentCB = New DevExpress.XtraEditors.ComboBoxEdit()
        AlignmentLBL = New DevExpress.XtraEditors.LabelControl()
        FormatPatternTabPage = New DevExpress.XtraTab.XtraTabPage()
        FormatPatternControl1 = New FormatPatternControl()
        CType(FormulaEdit.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(LabelDesignerPages, ComponentModel.ISupportInitialize).BeginInit()
        LabelDesignerPages.SuspendLayout()
        BasicTAB.SuspendLayout()
        FontTAB.SuspendLayout()
        BackgroundTAB.SuspendLayout()
        CType(BackgroundColorByRangesCB.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(ColorPicker.Properties, ComponentModel.ISupportInitialize).BeginInit()
        AlignmentTabPage.SuspendLayout()
        CType(AlignmentCB.Properties, ComponentModel.ISupportInitialize).BeginInit()
        FormatPatternTabPage.SuspendLayout()
        SuspendLayout()
        ' 
        ' BTNSave
        ' 
        BTNSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BTNSave.Location = New Point(553, 173)
        BTNSave.Name = "BTNSave"
        BTNSave.Size = New Size(75, 23)
        BTNSave.TabIndex = 3
        BTNSave.Text = "SimpleButton1"
        ' 
        ' BTNCancel
        ' 
        BTNCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BTNCancel.Location = New Point(472, 173)
        BTNCancel.Name = "BTNCancel"
        BTNCancel.Size = New Size(75, 23)
        BTNCancel.TabIndex = 4
        BTNCancel.Text = "SimpleButton1"
        ' 
        ' ErrorLabelControl
        ' 
        ErrorLabelControl.Location = New Point(6, 104)
        ErrorLabelControl.Name = "ErrorLabelControl"
        ErrorLabelControl.Size = New Size(42, 13)
        ErrorLabelControl.TabIndex = 7
        ErrorLabelControl.Text = "Formula:"
        ' 
        ' FormulaLBL
        ' 
        FormulaLBL.Location = New Point(6, 15)
        FormulaLBL.Name = "FormulaLBL"
        FormulaLBL.Size = New Size(42, 13)
        FormulaLBL.TabIndex = 5
        FormulaLBL.Text = "Formula:"
        ' 
        ' FormulaEdit
        ' 
        FormulaEdit.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        FormulaEdit.Location = New Point(54, 12)
        FormulaEdit.Name = "FormulaEdit"
        FormulaEdit.Size = New Size(563, 77)
        FormulaEdit.TabIndex = 6
        ' 
        ' LabelDesignerPages
        ' 
        LabelDesignerPages.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        LabelDesignerPages.Location = New Point(1, -1)
        LabelDesignerPages.Name = "LabelDesignerPages"
        LabelDesignerPages.SelectedTabPage = BasicTAB
        LabelDesignerPages.Size = New Size(629, 171)
        LabelDesignerPages.TabIndex = 8
        LabelDesignerPages.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {BasicTAB, RangeTabPage, FontTAB, BackgroundTAB, AlignmentTabPage, FormatPatternTabPage})
        ' 
        ' BasicTAB
        ' 
        BasicTAB.Controls.Add(FormulaEdit)
        BasicTAB.Controls.Add(ErrorLabelControl)
        BasicTAB.Controls.Add(FormulaLBL)
        BasicTAB.Name = "BasicTAB"
        BasicTAB.Size = New Size(623, 143)
        BasicTAB.Text = "Formula"
        ' 
        ' RangeTabPage
        ' 
        RangeTabPage.AutoScroll = True
        RangeTabPage.Name = "RangeTabPage"
        RangeTabPage.Size = New Size(623, 143)
        RangeTabPage.Text = "Ranges"
        ' 
        ' FontTAB
        ' 
        FontTAB.Controls.Add(FontDesignerControl1)
        FontTAB.Name = "FontTAB"
        FontTAB.Size = New Size(623, 143)
        FontTAB.Text = "Font"
        ' 
        ' FontDesignerControl1
        ' 
        FontDesignerControl1.Appearance.BackColor = Color.Transparent
        FontDesignerControl1.Appearance.Options.UseBackColor = True
        FontDesignerControl1.AutoScroll = True
        FontDesignerControl1.Dock = DockStyle.Fill
        FontDesignerControl1.Location = New Point(0, 0)
        FontDesignerControl1.MyFont = New Font("Tahoma", 8.25F)
        FontDesignerControl1.Name = "FontDesignerControl1"
        FontDesignerControl1.Size = New Size(623, 143)
        FontDesignerControl1.TabIndex = 0
        ' 
        ' BackgroundTAB
        ' 
        BackgroundTAB.Controls.Add(BackgroundColorByRangesCB)
        BackgroundTAB.Controls.Add(BackgroundLBL)
        BackgroundTAB.Controls.Add(ColorPicker)
        BackgroundTAB.Name = "BackgroundTAB"
        BackgroundTAB.Size = New Size(623, 143)
        BackgroundTAB.Text = "Background"
        ' 
        ' BackgroundColorByRangesCB
        ' 
        BackgroundColorByRangesCB.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        BackgroundColorByRangesCB.Location = New Point(9, 8)
        BackgroundColorByRangesCB.Name = "BackgroundColorByRangesCB"
        BackgroundColorByRangesCB.Properties.Caption = "BackgroundColorByRanges"
        BackgroundColorByRangesCB.Size = New Size(603, 19)
        BackgroundColorByRangesCB.TabIndex = 2
        ' 
        ' BackgroundLBL
        ' 
        BackgroundLBL.Location = New Point(9, 36)
        BackgroundLBL.Name = "BackgroundLBL"
        BackgroundLBL.Size = New Size(82, 13)
        BackgroundLBL.TabIndex = 1
        BackgroundLBL.Text = "Background color"
        ' 
        ' ColorPicker
        ' 
        ColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ColorPicker.EditValue = Color.Empty
        ColorPicker.Location = New Point(346, 33)
        ColorPicker.Name = "ColorPicker"
        ColorPicker.Properties.AutomaticColor = Color.Black
        ColorPicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        ColorPicker.Size = New Size(266, 20)
        ColorPicker.TabIndex = 0
        ' 
        ' AlignmentTabPage
        ' 
        AlignmentTabPage.Controls.Add(AlignmentCB)
        AlignmentTabPage.Controls.Add(AlignmentLBL)
        AlignmentTabPage.Name = "AlignmentTabPage"
        AlignmentTabPage.Size = New Size(623, 143)
        AlignmentTabPage.Text = "Alignment"
        ' 
        ' AlignmentCB
        ' 
        AlignmentCB.Location = New Point(202, 29)
        AlignmentCB.Name = "AlignmentCB"
        AlignmentCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        AlignmentCB.Size = New Size(232, 20)
        AlignmentCB.TabIndex = 1
        ' 
        ' AlignmentLBL
        ' 
        AlignmentLBL.Location = New Point(10, 32)
        AlignmentLBL.Name = "AlignmentLBL"
        AlignmentLBL.Size = New Size(47, 13)
        AlignmentLBL.TabIndex = 0
        AlignmentLBL.Text = "Alignment"
        ' 
        ' FormatPatternTabPage
        ' 
        FormatPatternTabPage.Controls.Add(FormatPatternControl1)
        FormatPatternTabPage.Name = "TextPatternTabPage"
        FormatPatternTabPage.Size = New Size(623, 143)
        FormatPatternTabPage.Text = "Text pattern"
        ' 
        ' FormatPatternControl1
        ' 
        FormatPatternControl1.DataType = Nothing
        FormatPatternControl1.Dock = DockStyle.Fill
        FormatPatternControl1.FormatPattern = ""
        FormatPatternControl1.Location = New Point(0, 0)
        FormatPatternControl1.Name = "FormatPatternControl1"
        FormatPatternControl1.Size = New Size(623, 143)
        FormatPatternControl1.TabIndex = 0
        ' 
        ' Label_Designer
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(631, 201)
        Controls.Add(LabelDesignerPages)
        Controls.Add(BTNCancel)
        Controls.Add(BTNSave)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Name = "Label_Designer"
        Text = "FormulaDesigner"
        CType(FormulaEdit.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(LabelDesignerPages, ComponentModel.ISupportInitialize).EndInit()
        LabelDesignerPages.ResumeLayout(False)
        BasicTAB.ResumeLayout(False)
        BasicTAB.PerformLayout()
        FontTAB.ResumeLayout(False)
        BackgroundTAB.ResumeLayout(False)
        BackgroundTAB.PerformLayout()
        CType(BackgroundColorByRangesCB.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(ColorPicker.Properties, ComponentModel.ISupportInitialize).EndInit()
        AlignmentTabPage.ResumeLayout(False)
        AlignmentTabPage.PerformLayout()
        CType(AlignmentCB.Properties, ComponentModel.ISupportInitialize).EndInit()
        FormatPatternTabPage.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErrorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelDesignerPages As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents BasicTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents RangeTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FontTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FontDesignerControl1 As FontDesignerControl
    Friend WithEvents BackgroundTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BackgroundLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ColorPicker As DevExpress.XtraEditors.ColorPickEdit
    Friend WithEvents BackgroundColorByRangesCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AlignmentTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AlignmentCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents AlignmentLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormatPatternTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FormatPatternControl1 As FormatPatternControl
End Class
