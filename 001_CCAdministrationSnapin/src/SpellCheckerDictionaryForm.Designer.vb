<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SpellCheckerDictionaryForm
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
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameEdit = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.CultureLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SpellCheckerTabs = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SizeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DictionaryHint = New DevExpress.XtraEditors.LabelControl()
        Me.BTNLoad = New DevExpress.XtraEditors.SimpleButton()
        Me.CultureComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpellCheckerTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpellCheckerTabs.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        CType(Me.CultureComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.NameEdit.Enabled = False
        Me.NameEdit.Location = New System.Drawing.Point(72, 5)
        Me.NameEdit.Name = "NameEdit"
        Me.NameEdit.Size = New System.Drawing.Size(187, 20)
        Me.NameEdit.TabIndex = 1
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(171, 177)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 13
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(270, 177)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 12
        Me.BTNSave.Text = "Save"
        '
        'CultureLabel
        '
        Me.CultureLabel.Location = New System.Drawing.Point(3, 34)
        Me.CultureLabel.Name = "CultureLabel"
        Me.CultureLabel.Size = New System.Drawing.Size(47, 13)
        Me.CultureLabel.TabIndex = 15
        Me.CultureLabel.Text = "Language"
        '
        'SpellCheckerTabs
        '
        Me.SpellCheckerTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpellCheckerTabs.Location = New System.Drawing.Point(1, 2)
        Me.SpellCheckerTabs.Name = "SpellCheckerTabs"
        Me.SpellCheckerTabs.SelectedTabPage = Me.GeneralTAB
        Me.SpellCheckerTabs.Size = New System.Drawing.Size(374, 169)
        Me.SpellCheckerTabs.TabIndex = 16
        Me.SpellCheckerTabs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.Controls.Add(Me.SizeLabel)
        Me.GeneralTAB.Controls.Add(Me.DictionaryHint)
        Me.GeneralTAB.Controls.Add(Me.BTNLoad)
        Me.GeneralTAB.Controls.Add(Me.CultureComboBox)
        Me.GeneralTAB.Controls.Add(Me.NameLabel)
        Me.GeneralTAB.Controls.Add(Me.CultureLabel)
        Me.GeneralTAB.Controls.Add(Me.NameEdit)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(368, 141)
        Me.GeneralTAB.Text = "General"
        '
        'SizeLabel
        '
        Me.SizeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SizeLabel.Location = New System.Drawing.Point(268, 8)
        Me.SizeLabel.Name = "SizeLabel"
        Me.SizeLabel.Size = New System.Drawing.Size(93, 14)
        Me.SizeLabel.TabIndex = 19
        '
        'DictionaryHint
        '
        Me.DictionaryHint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DictionaryHint.Appearance.Options.UseTextOptions = True
        Me.DictionaryHint.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.DictionaryHint.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.DictionaryHint.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.DictionaryHint.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.DictionaryHint.Enabled = False
        Me.DictionaryHint.Location = New System.Drawing.Point(72, 88)
        Me.DictionaryHint.Name = "DictionaryHint"
        Me.DictionaryHint.Size = New System.Drawing.Size(289, 41)
        Me.DictionaryHint.TabIndex = 18
        Me.DictionaryHint.Text = "DictionaryHint"
        '
        'BTNLoad
        '
        Me.BTNLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNLoad.Location = New System.Drawing.Point(200, 57)
        Me.BTNLoad.Name = "BTNLoad"
        Me.BTNLoad.Size = New System.Drawing.Size(161, 23)
        Me.BTNLoad.TabIndex = 17
        Me.BTNLoad.Text = "Load"
        '
        'CultureComboBox
        '
        Me.CultureComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureComboBox.Location = New System.Drawing.Point(72, 31)
        Me.CultureComboBox.Name = "CultureComboBox"
        Me.CultureComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CultureComboBox.Size = New System.Drawing.Size(289, 20)
        Me.CultureComboBox.TabIndex = 16
        '
        'SpellCheckerDictionaryForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(375, 212)
        Me.Controls.Add(Me.SpellCheckerTabs)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Name = "SpellCheckerDictionaryForm"
        Me.Text = "TextTemplateForm"
        CType(Me.NameEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpellCheckerTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpellCheckerTabs.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        CType(Me.CultureComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CultureLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpellCheckerTabs As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents CultureComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents DictionaryHint As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNLoad As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SizeLabel As DevExpress.XtraEditors.LabelControl
End Class
