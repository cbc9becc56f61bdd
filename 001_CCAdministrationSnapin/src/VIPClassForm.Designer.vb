<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VIPClassForm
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
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.DataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.LevelLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.LevelValue = New DevExpress.XtraEditors.TextEdit()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.NumbersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PhoneList = New DevExpress.XtraEditors.ListBoxControl()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.DataTAB.SuspendLayout()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LevelValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NumbersTAB.SuspendLayout()
        CType(Me.PhoneList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNCancel.Location = New System.Drawing.Point(96, 212)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 11
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNSave.Location = New System.Drawing.Point(192, 212)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 10
        Me.BTNSave.Text = "Save"
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(2, 2)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.NTabControl1.SelectedTabPage = Me.DataTAB
        Me.NTabControl1.Size = New System.Drawing.Size(285, 209)
        Me.NTabControl1.TabIndex = 9
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.DataTAB, Me.NumbersTAB})
        '
        'DataTAB
        '
        Me.DataTAB.Controls.Add(Me.LevelLabel)
        Me.DataTAB.Controls.Add(Me.NameLabel)
        Me.DataTAB.Controls.Add(Me.DescriptionLabel)
        Me.DataTAB.Controls.Add(Me.DescriptionValue)
        Me.DataTAB.Controls.Add(Me.LevelValue)
        Me.DataTAB.Controls.Add(Me.NameValue)
        Me.DataTAB.Name = "DataTAB"
        Me.DataTAB.Size = New System.Drawing.Size(279, 181)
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
        Me.LevelLabel.Location = New System.Drawing.Point(27, 157)
        Me.LevelLabel.Name = "LevelLabel"
        Me.LevelLabel.Size = New System.Drawing.Size(177, 13)
        Me.LevelLabel.TabIndex = 90
        Me.LevelLabel.Text = "Label1"
        '
        'NameLabel
        '
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Appearance.Options.UseTextOptions = True
        Me.NameLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NameLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.NameLabel.Location = New System.Drawing.Point(9, 13)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(83, 13)
        Me.NameLabel.TabIndex = 88
        Me.NameLabel.Text = "NameLabel"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.DescriptionLabel.Location = New System.Drawing.Point(6, 41)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 86
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(6, 60)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(268, 88)
        Me.DescriptionValue.TabIndex = 85
        '
        'LevelValue
        '
        Me.LevelValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LevelValue.Location = New System.Drawing.Point(209, 154)
        Me.LevelValue.Name = "LevelValue"
        Me.LevelValue.Properties.Mask.BeepOnError = True
        Me.LevelValue.Properties.Mask.EditMask = "d"
        Me.LevelValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LevelValue.Size = New System.Drawing.Size(65, 20)
        Me.LevelValue.TabIndex = 89
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(98, 10)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(176, 20)
        Me.NameValue.TabIndex = 87
        '
        'NumbersTAB
        '
        Me.NumbersTAB.Controls.Add(Me.PhoneList)
        Me.NumbersTAB.Name = "NumbersTAB"
        Me.NumbersTAB.Size = New System.Drawing.Size(279, 181)
        Me.NumbersTAB.Text = "Numbers"
        '
        'PhoneList
        '
        Me.PhoneList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhoneList.Location = New System.Drawing.Point(0, 0)
        Me.PhoneList.Name = "PhoneList"
        Me.PhoneList.Size = New System.Drawing.Size(279, 181)
        Me.PhoneList.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.PhoneList.TabIndex = 4
        '
        'VIPClassForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(288, 241)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.NTabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "VIPClassForm"
        Me.ShowIcon = False
        Me.Text = "VIPClassForm"
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.DataTAB.ResumeLayout(False)
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LevelValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NumbersTAB.ResumeLayout(False)
        CType(Me.PhoneList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents DataTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents NumbersTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PhoneList As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents LevelLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LevelValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
End Class
