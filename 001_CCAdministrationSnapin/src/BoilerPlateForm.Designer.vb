<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BoilerPlateForm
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
        Me.components = New System.ComponentModel.Container()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameEdit = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.DescriptionEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.TemplateTabs = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.TextTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.TemplateTextEditor = New myCCControls.TextEditorControl()
        Me.LanguageComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.UsageMatrixTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SkillSelectTable = New CCAdministrationSnapin.SkillSelectTable()
        Me.BestMatchFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BestMatchFilterTable = New CCAdministrationSnapin.BestMatchFilterTable()
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TemplateTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TemplateTabs.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        Me.TextTAB.SuspendLayout()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UsageMatrixTAB.SuspendLayout()
        Me.BestMatchFilterTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.Location = New System.Drawing.Point(3, 9)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(27, 13)
        Me.NameLabel.TabIndex = 0
        Me.NameLabel.Text = "Name"
        '
        'NameEdit
        '
        Me.NameEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameEdit.Location = New System.Drawing.Point(72, 5)
        Me.NameEdit.Name = "NameEdit"
        Me.NameEdit.Size = New System.Drawing.Size(582, 20)
        Me.NameEdit.TabIndex = 1
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(460, 423)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 13
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(556, 423)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 12
        Me.BTNSave.Text = "Save"
        '
        'DescriptionEdit
        '
        Me.DescriptionEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionEdit.EditValue = ""
        Me.DescriptionEdit.Location = New System.Drawing.Point(72, 31)
        Me.DescriptionEdit.Name = "DescriptionEdit"
        Me.DescriptionEdit.Size = New System.Drawing.Size(582, 346)
        Me.DescriptionEdit.TabIndex = 14
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 34)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(53, 13)
        Me.DescriptionLabel.TabIndex = 15
        Me.DescriptionLabel.Text = "Description"
        '
        'TemplateTabs
        '
        Me.TemplateTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TemplateTabs.Location = New System.Drawing.Point(1, 2)
        Me.TemplateTabs.Name = "TemplateTabs"
        Me.TemplateTabs.SelectedTabPage = Me.GeneralTAB
        Me.TemplateTabs.Size = New System.Drawing.Size(650, 415)
        Me.TemplateTabs.TabIndex = 16
        Me.TemplateTabs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB, Me.TextTAB, Me.UsageMatrixTAB, Me.BestMatchFilterTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.Controls.Add(Me.NameLabel)
        Me.GeneralTAB.Controls.Add(Me.DescriptionLabel)
        Me.GeneralTAB.Controls.Add(Me.NameEdit)
        Me.GeneralTAB.Controls.Add(Me.DescriptionEdit)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(707, 491)
        Me.GeneralTAB.Text = "General"
        '
        'TextTAB
        '
        Me.TextTAB.Controls.Add(Me.TemplateTextEditor)
        Me.TextTAB.Controls.Add(Me.LanguageComboBox)
        Me.TextTAB.Controls.Add(Me.LanguageLabel)
        Me.TextTAB.Name = "TextTAB"
        Me.TextTAB.Size = New System.Drawing.Size(648, 390)
        Me.TextTAB.Text = "Text"
        '
        'TemplateTextEditor
        '
        Me.TemplateTextEditor.addAttachmentsAllowed = True
        Me.TemplateTextEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TemplateTextEditor.Location = New System.Drawing.Point(3, 25)
        Me.TemplateTextEditor.Name = "TemplateTextEditor"
        Me.TemplateTextEditor.RibbonMenuMinimized = False
        Me.TemplateTextEditor.Size = New System.Drawing.Size(634, 355)
        Me.TemplateTextEditor.TabIndex = 3
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageComboBox.Location = New System.Drawing.Point(133, 3)
        Me.LanguageComboBox.Name = "LanguageComboBox"
        Me.LanguageComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageComboBox.Size = New System.Drawing.Size(504, 20)
        Me.LanguageComboBox.TabIndex = 2
        '
        'LanguageLabel
        '
        Me.LanguageLabel.Location = New System.Drawing.Point(3, 6)
        Me.LanguageLabel.Name = "LanguageLabel"
        Me.LanguageLabel.Size = New System.Drawing.Size(66, 13)
        Me.LanguageLabel.TabIndex = 1
        Me.LanguageLabel.Text = "LabelControl1"
        '
        'UsageMatrixTAB
        '
        Me.UsageMatrixTAB.Controls.Add(Me.SkillSelectTable)
        Me.UsageMatrixTAB.Name = "UsageMatrixTAB"
        Me.UsageMatrixTAB.Size = New System.Drawing.Size(648, 390)
        Me.UsageMatrixTAB.Text = "UsageMatrix"
        '
        'SkillSelectTable
        '
        Me.SkillSelectTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkillSelectTable.Location = New System.Drawing.Point(0, 0)
        Me.SkillSelectTable.Name = "SkillSelectTable"
        Me.SkillSelectTable.Size = New System.Drawing.Size(648, 390)
        Me.SkillSelectTable.TabIndex = 0
        '
        'BestMatchFilterTAB
        '
        Me.BestMatchFilterTAB.Controls.Add(Me.BestMatchFilterTable)
        Me.BestMatchFilterTAB.Name = "BestMatchFilterTAB"
        Me.BestMatchFilterTAB.Size = New System.Drawing.Size(648, 390)
        Me.BestMatchFilterTAB.Text = "BestmatchFilter"
        '
        'BestMatchFilterTable
        '
        Me.BestMatchFilterTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BestMatchFilterTable.Location = New System.Drawing.Point(0, 0)
        Me.BestMatchFilterTable.Name = "BestMatchFilterTable"
        Me.BestMatchFilterTable.Size = New System.Drawing.Size(648, 390)
        Me.BestMatchFilterTable.TabIndex = 1
        '
        'BoilerPlateForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(651, 458)
        Me.Controls.Add(Me.TemplateTabs)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Name = "BoilerPlateForm"
        Me.Text = "TextTemplateForm"
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TemplateTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TemplateTabs.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        Me.TextTAB.ResumeLayout(False)
        Me.TextTAB.PerformLayout()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UsageMatrixTAB.ResumeLayout(False)
        Me.BestMatchFilterTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DescriptionEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TemplateTabs As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TextTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents UsageMatrixTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LanguageComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LanguageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TemplateTextEditor As myCCControls.TextEditorControl
    Friend WithEvents SkillSelectTable As CCAdministrationSnapin.SkillSelectTable
    Friend WithEvents BestMatchFilterTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BestMatchFilterTable As CCAdministrationSnapin.BestMatchFilterTable
End Class
