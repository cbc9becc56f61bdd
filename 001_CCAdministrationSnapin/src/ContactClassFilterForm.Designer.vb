<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ContactClassFilterForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PhoneClassLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.NumberLabel = New DevExpress.XtraEditors.LabelControl()
        Me.ContactClassComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.NumberFilter = New DevExpress.XtraEditors.MemoEdit()
        Me.SkillGrid = New DevExpress.XtraGrid.GridControl()
        Me.SkillGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContactClassComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(159, 357)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 29
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(255, 357)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 27
        Me.BTNSave.Text = "Save"
        '
        'PhoneClassLBL
        '
        Me.PhoneClassLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhoneClassLBL.Location = New System.Drawing.Point(9, 204)
        Me.PhoneClassLBL.Name = "PhoneClassLBL"
        Me.PhoneClassLBL.Size = New System.Drawing.Size(69, 13)
        Me.PhoneClassLBL.TabIndex = 21
        Me.PhoneClassLBL.Text = "Telefon Klasse"
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Appearance.Options.UseTextOptions = True
        Me.NameLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NameLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.NameLabel.Location = New System.Drawing.Point(8, 15)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(159, 13)
        Me.NameLabel.TabIndex = 76
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(173, 12)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(172, 20)
        Me.NameValue.TabIndex = 75
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(9, 41)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 74
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(9, 60)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(338, 54)
        Me.DescriptionValue.TabIndex = 73
        '
        'NumberLabel
        '
        Me.NumberLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NumberLabel.Appearance.Options.UseBackColor = True
        Me.NumberLabel.Location = New System.Drawing.Point(9, 123)
        Me.NumberLabel.Name = "NumberLabel"
        Me.NumberLabel.Size = New System.Drawing.Size(31, 13)
        Me.NumberLabel.TabIndex = 78
        Me.NumberLabel.Text = "Label1"
        '
        'ContactClassComboBox
        '
        Me.ContactClassComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContactClassComboBox.Location = New System.Drawing.Point(9, 223)
        Me.ContactClassComboBox.Name = "ContactClassComboBox"
        Me.ContactClassComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ContactClassComboBox.Properties.Sorted = True
        Me.ContactClassComboBox.Size = New System.Drawing.Size(337, 20)
        Me.ContactClassComboBox.TabIndex = 79
        '
        'NumberFilter
        '
        Me.NumberFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberFilter.Location = New System.Drawing.Point(9, 142)
        Me.NumberFilter.Name = "NumberFilter"
        Me.NumberFilter.Size = New System.Drawing.Size(337, 56)
        Me.NumberFilter.TabIndex = 77
        '
        'SkillGrid
        '
        Me.SkillGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillGrid.Location = New System.Drawing.Point(8, 249)
        Me.SkillGrid.MainView = Me.SkillGridView
        Me.SkillGrid.Name = "SkillGrid"
        Me.SkillGrid.Size = New System.Drawing.Size(338, 102)
        Me.SkillGrid.TabIndex = 87
        Me.SkillGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.SkillGridView})
        '
        'SkillGridView
        '
        Me.SkillGridView.GridControl = Me.SkillGrid
        Me.SkillGridView.Name = "SkillGridView"
        Me.SkillGridView.OptionsView.ShowGroupPanel = False
        '
        'ContactClassFilterForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(357, 384)
        Me.Controls.Add(Me.SkillGrid)
        Me.Controls.Add(Me.ContactClassComboBox)
        Me.Controls.Add(Me.NumberLabel)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.NameValue)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.DescriptionValue)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.PhoneClassLBL)
        Me.Controls.Add(Me.NumberFilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ContactClassFilterForm"
        Me.ShowIcon = False
        Me.Text = "PhoneForm"
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContactClassComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PhoneClassLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents NumberLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ContactClassComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents NumberFilter As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents SkillGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents SkillGridView As DevExpress.XtraGrid.Views.Grid.GridView
End Class
