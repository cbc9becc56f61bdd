<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactClassForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PhoneList = New DevExpress.XtraEditors.ListBoxControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.NumbersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.DataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.LevelLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LevelValue = New DevExpress.XtraEditors.TextEdit()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.PhoneList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NumbersTAB.SuspendLayout()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.DataTAB.SuspendLayout()
        CType(Me.LevelValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PhoneList
        '
        Me.PhoneList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhoneList.Location = New System.Drawing.Point(0, 0)
        Me.PhoneList.Name = "PhoneList"
        Me.PhoneList.Size = New System.Drawing.Size(273, 131)
        Me.PhoneList.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.PhoneList.TabIndex = 6
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(90, 167)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 13
        Me.BTNCancel.Text = "Cancel"
        '
        'NumbersTAB
        '
        Me.NumbersTAB.Controls.Add(Me.PhoneList)
        Me.NumbersTAB.Name = "NumbersTAB"
        Me.NumbersTAB.Size = New System.Drawing.Size(273, 131)
        Me.NumbersTAB.Text = "Numbers"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(186, 167)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 12
        Me.BTNSave.Text = "Save"
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(2, 2)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(3, 24, 3, 3)
        Me.NTabControl1.SelectedTabPage = Me.DataTAB
        Me.NTabControl1.Size = New System.Drawing.Size(279, 159)
        Me.NTabControl1.TabIndex = 11
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.DataTAB, Me.NumbersTAB})
        '
        'DataTAB
        '
        Me.DataTAB.Controls.Add(Me.LevelLabel)
        Me.DataTAB.Controls.Add(Me.LevelValue)
        Me.DataTAB.Controls.Add(Me.NameLabel)
        Me.DataTAB.Controls.Add(Me.NameValue)
        Me.DataTAB.Controls.Add(Me.DescriptionLabel)
        Me.DataTAB.Controls.Add(Me.DescriptionValue)
        Me.DataTAB.Name = "DataTAB"
        Me.DataTAB.Size = New System.Drawing.Size(273, 131)
        Me.DataTAB.Text = "Data"
        '
        'LevelLabel
        '
        Me.LevelLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LevelLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LevelLabel.Appearance.Options.UseBackColor = True
        Me.LevelLabel.Appearance.Options.UseTextOptions = True
        Me.LevelLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LevelLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LevelLabel.Location = New System.Drawing.Point(19, 112)
        Me.LevelLabel.Name = "LevelLabel"
        Me.LevelLabel.Size = New System.Drawing.Size(208, 13)
        Me.LevelLabel.TabIndex = 84
        Me.LevelLabel.Text = "Label1"
        '
        'LevelValue
        '
        Me.LevelValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LevelValue.Location = New System.Drawing.Point(233, 109)
        Me.LevelValue.Name = "LevelValue"
        Me.LevelValue.Properties.Mask.BeepOnError = True
        Me.LevelValue.Properties.Mask.EditMask = "####"
        Me.LevelValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LevelValue.Size = New System.Drawing.Size(36, 20)
        Me.LevelValue.TabIndex = 83
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Appearance.Options.UseTextOptions = True
        Me.NameLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NameLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.NameLabel.Location = New System.Drawing.Point(21, 15)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(87, 13)
        Me.NameLabel.TabIndex = 82
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(114, 12)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(152, 20)
        Me.NameValue.TabIndex = 81
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(6, 41)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 80
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(6, 60)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(263, 43)
        Me.DescriptionValue.TabIndex = 79
        '
        'ContactClassForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(284, 196)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.NTabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ContactClassForm"
        Me.ShowIcon = False
        Me.Text = "PhoneClassForm"
        CType(Me.PhoneList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NumbersTAB.ResumeLayout(False)
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.DataTAB.ResumeLayout(False)
        Me.DataTAB.PerformLayout()
        CType(Me.LevelValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PhoneList As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NumbersTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents DataTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LevelLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LevelValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
End Class
