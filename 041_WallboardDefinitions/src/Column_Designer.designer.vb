<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Column_Designer
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ErrorLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.FormulaLBL = New DevExpress.XtraEditors.LabelControl()
        Me.FormulaEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.ColumnDesignerPages = New DevExpress.XtraTab.XtraTabControl()
        Me.BasicTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.NameEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.RangeTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.BackColorTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BackgroundColorPickerCB = New DevExpress.XtraEditors.ColorPickEdit()
        Me.FormatTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.FormatPatternControl1 = New WallboardDefinitions.FormatPatternControl()
        Me.BackgroundColorCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BackgroundColorByRangesCB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.FormulaEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColumnDesignerPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ColumnDesignerPages.SuspendLayout()
        Me.BasicTAB.SuspendLayout()
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackColorTAB.SuspendLayout()
        CType(Me.BackgroundColorPickerCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FormatTabPage.SuspendLayout()
        CType(Me.BackgroundColorCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackgroundColorByRangesCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(596, 204)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(75, 23)
        Me.BTNSave.TabIndex = 3
        Me.BTNSave.Text = "SimpleButton1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Location = New System.Drawing.Point(515, 204)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 4
        Me.BTNCancel.Text = "SimpleButton1"
        '
        'ErrorLabelControl
        '
        Me.ErrorLabelControl.Location = New System.Drawing.Point(6, 104)
        Me.ErrorLabelControl.Name = "ErrorLabelControl"
        Me.ErrorLabelControl.Size = New System.Drawing.Size(42, 13)
        Me.ErrorLabelControl.TabIndex = 7
        Me.ErrorLabelControl.Text = "Formula:"
        '
        'FormulaLBL
        '
        Me.FormulaLBL.Location = New System.Drawing.Point(6, 52)
        Me.FormulaLBL.Name = "FormulaLBL"
        Me.FormulaLBL.Size = New System.Drawing.Size(42, 13)
        Me.FormulaLBL.TabIndex = 5
        Me.FormulaLBL.Text = "Formula:"
        '
        'FormulaEdit
        '
        Me.FormulaEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormulaEdit.Location = New System.Drawing.Point(54, 33)
        Me.FormulaEdit.Name = "FormulaEdit"
        Me.FormulaEdit.Size = New System.Drawing.Size(607, 63)
        Me.FormulaEdit.TabIndex = 6
        '
        'ColumnDesignerPages
        '
        Me.ColumnDesignerPages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColumnDesignerPages.Location = New System.Drawing.Point(1, -1)
        Me.ColumnDesignerPages.Name = "ColumnDesignerPages"
        Me.ColumnDesignerPages.SelectedTabPage = Me.BasicTAB
        Me.ColumnDesignerPages.Size = New System.Drawing.Size(673, 199)
        Me.ColumnDesignerPages.TabIndex = 8
        Me.ColumnDesignerPages.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BasicTAB, Me.RangeTabPage, Me.BackColorTAB, Me.FormatTabPage})
        '
        'BasicTAB
        '
        Me.BasicTAB.Controls.Add(Me.NameEdit)
        Me.BasicTAB.Controls.Add(Me.LabelControl1)
        Me.BasicTAB.Controls.Add(Me.FormulaEdit)
        Me.BasicTAB.Controls.Add(Me.ErrorLabelControl)
        Me.BasicTAB.Controls.Add(Me.FormulaLBL)
        Me.BasicTAB.Name = "BasicTAB"
        Me.BasicTAB.Size = New System.Drawing.Size(667, 171)
        Me.BasicTAB.Text = "Formula"
        '
        'NameEdit
        '
        Me.NameEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameEdit.Location = New System.Drawing.Point(54, 3)
        Me.NameEdit.Name = "NameEdit"
        Me.NameEdit.Size = New System.Drawing.Size(607, 24)
        Me.NameEdit.TabIndex = 9
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(6, 5)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(31, 13)
        Me.LabelControl1.TabIndex = 8
        Me.LabelControl1.Text = "Name:"
        '
        'RangeTabPage
        '
        Me.RangeTabPage.Name = "RangeTabPage"
        Me.RangeTabPage.Size = New System.Drawing.Size(667, 171)
        Me.RangeTabPage.Text = "Ranges"
        '
        'BackColorTAB
        '
        Me.BackColorTAB.Controls.Add(Me.BackgroundColorCB)
        Me.BackColorTAB.Controls.Add(Me.BackgroundColorPickerCB)
        Me.BackColorTAB.Controls.Add(Me.BackgroundColorByRangesCB)
        Me.BackColorTAB.Name = "BackColorTAB"
        Me.BackColorTAB.Size = New System.Drawing.Size(667, 171)
        Me.BackColorTAB.Text = "BackColorTAB"
        '
        'BackgroundColorPickerCB
        '
        Me.BackgroundColorPickerCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackgroundColorPickerCB.EditValue = System.Drawing.Color.Empty
        Me.BackgroundColorPickerCB.Location = New System.Drawing.Point(281, 38)
        Me.BackgroundColorPickerCB.Name = "BackgroundColorPickerCB"
        Me.BackgroundColorPickerCB.Properties.AutomaticColor = System.Drawing.Color.Black
        Me.BackgroundColorPickerCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BackgroundColorPickerCB.Size = New System.Drawing.Size(266, 20)
        Me.BackgroundColorPickerCB.TabIndex = 6
        '
        'FormatTabPage
        '
        Me.FormatTabPage.Controls.Add(Me.FormatPatternControl1)
        Me.FormatTabPage.Name = "FormatTabPage"
        Me.FormatTabPage.Size = New System.Drawing.Size(667, 171)
        Me.FormatTabPage.Text = "Format"
        '
        'FormatPatternControl1
        '
        Me.FormatPatternControl1.DataType = Nothing
        Me.FormatPatternControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormatPatternControl1.FormatPattern = ""
        Me.FormatPatternControl1.Location = New System.Drawing.Point(0, 0)
        Me.FormatPatternControl1.Name = "FormatPatternControl1"
        Me.FormatPatternControl1.Size = New System.Drawing.Size(667, 171)
        Me.FormatPatternControl1.TabIndex = 0
        '
        'BackgroundColorCB
        '
        Me.BackgroundColorCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackgroundColorCB.Location = New System.Drawing.Point(10, 38)
        Me.BackgroundColorCB.Name = "BackgroundColorCB"
        Me.BackgroundColorCB.Properties.Caption = "BackgroundColor"
        Me.BackgroundColorCB.Size = New System.Drawing.Size(247, 19)
        Me.BackgroundColorCB.TabIndex = 8
        '
        'BackgroundColorByRangesCB
        '
        Me.BackgroundColorByRangesCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackgroundColorByRangesCB.Location = New System.Drawing.Point(10, 13)
        Me.BackgroundColorByRangesCB.Name = "BackgroundColorByRangesCB"
        Me.BackgroundColorByRangesCB.Properties.Caption = "BackgroundColorByRanges"
        Me.BackgroundColorByRangesCB.Size = New System.Drawing.Size(602, 19)
        Me.BackgroundColorByRangesCB.TabIndex = 5
        '
        'Column_Designer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 232)
        Me.Controls.Add(Me.ColumnDesignerPages)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Column_Designer"
        Me.Text = "FormulaDesigner"
        CType(Me.FormulaEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColumnDesignerPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ColumnDesignerPages.ResumeLayout(False)
        Me.BasicTAB.ResumeLayout(False)
        Me.BasicTAB.PerformLayout()
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackColorTAB.ResumeLayout(False)
        CType(Me.BackgroundColorPickerCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FormatTabPage.ResumeLayout(False)
        CType(Me.BackgroundColorCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackgroundColorByRangesCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErrorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ColumnDesignerPages As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents BasicTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents RangeTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents NameEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BackColorTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FormatTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FormatPatternControl1 As FormatPatternControl
    Friend WithEvents BackgroundColorPickerCB As DevExpress.XtraEditors.ColorPickEdit
    Friend WithEvents BackgroundColorCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BackgroundColorByRangesCB As DevExpress.XtraEditors.CheckEdit
End Class
