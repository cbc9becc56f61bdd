<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdministratorForm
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

    'Hinweis: Für das Windows Form-Designer ist die folgende Prozedur erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(AdministratorForm))
        Me.BasicData = New DevExpress.XtraTab.XtraTabPage
        Me.ADUserSelectBTN = New DevExpress.XtraEditors.SimpleButton
        Me.CultureCB = New DevExpress.XtraEditors.ComboBoxEdit
        Me.CultureLBL = New DevExpress.XtraEditors.LabelControl
        Me.Password2Label = New DevExpress.XtraEditors.LabelControl
        Me.Password2Value = New DevExpress.XtraEditors.TextEdit
        Me.Password1Label = New DevExpress.XtraEditors.LabelControl
        Me.Password1Value = New DevExpress.XtraEditors.TextEdit
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl
        Me.NameValue = New DevExpress.XtraEditors.TextEdit
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl
        Me.IsLoginAllowed = New DevExpress.XtraEditors.CheckEdit
        Me.IsRootAdministrator = New DevExpress.XtraEditors.CheckEdit
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit
        Me.Rights = New DevExpress.XtraTab.XtraTabPage
        Me.GeneralPermissions1 = New PermissionUI.GeneralPermissions
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl
        Me.SkillTab = New DevExpress.XtraTab.XtraTabPage
        Me.DragDrop_ManagerSkills = New myCCControls.DragDrop_ManagerSkillsControls
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton
        Me.BasicData.SuspendLayout()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Password2Value.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Password1Value.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsLoginAllowed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsRootAdministrator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Rights.SuspendLayout()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.SkillTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'BasicData
        '
        Me.BasicData.Controls.Add(Me.ADUserSelectBTN)
        Me.BasicData.Controls.Add(Me.CultureCB)
        Me.BasicData.Controls.Add(Me.CultureLBL)
        Me.BasicData.Controls.Add(Me.Password2Label)
        Me.BasicData.Controls.Add(Me.Password2Value)
        Me.BasicData.Controls.Add(Me.Password1Label)
        Me.BasicData.Controls.Add(Me.Password1Value)
        Me.BasicData.Controls.Add(Me.NameLabel)
        Me.BasicData.Controls.Add(Me.NameValue)
        Me.BasicData.Controls.Add(Me.DescriptionLabel)
        Me.BasicData.Controls.Add(Me.IsLoginAllowed)
        Me.BasicData.Controls.Add(Me.IsRootAdministrator)
        Me.BasicData.Controls.Add(Me.DescriptionValue)
        Me.BasicData.Name = "BasicData"
        Me.BasicData.Size = New System.Drawing.Size(458, 330)
        Me.BasicData.Text = "Basic Data"
        '
        'ADUserSelectBTN
        '
        Me.ADUserSelectBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ADUserSelectBTN.Appearance.ForeColor = System.Drawing.Color.Transparent
        Me.ADUserSelectBTN.Appearance.Options.UseForeColor = True
        Me.ADUserSelectBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ADUserSelectBTN.Image = CType(resources.GetObject("ADUserSelectBTN.Image"), System.Drawing.Image)
        Me.ADUserSelectBTN.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.ADUserSelectBTN.Location = New System.Drawing.Point(439, 30)
        Me.ADUserSelectBTN.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ADUserSelectBTN.Name = "ADUserSelectBTN"
        Me.ADUserSelectBTN.Size = New System.Drawing.Size(17, 18)
        Me.ADUserSelectBTN.TabIndex = 84
        '
        'CultureCB
        '
        Me.CultureCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureCB.Location = New System.Drawing.Point(223, 226)
        Me.CultureCB.Name = "CultureCB"
        Me.CultureCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CultureCB.Properties.Sorted = True
        Me.CultureCB.Size = New System.Drawing.Size(232, 20)
        Me.CultureCB.TabIndex = 83
        '
        'CultureLBL
        '
        Me.CultureLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CultureLBL.Appearance.Options.UseBackColor = True
        Me.CultureLBL.Appearance.Options.UseTextOptions = True
        Me.CultureLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CultureLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.CultureLBL.Location = New System.Drawing.Point(102, 229)
        Me.CultureLBL.Name = "CultureLBL"
        Me.CultureLBL.Size = New System.Drawing.Size(115, 13)
        Me.CultureLBL.TabIndex = 82
        Me.CultureLBL.Text = "Label1"
        '
        'Password2Label
        '
        Me.Password2Label.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password2Label.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Password2Label.Appearance.Options.UseBackColor = True
        Me.Password2Label.Appearance.Options.UseTextOptions = True
        Me.Password2Label.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Password2Label.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.Password2Label.Location = New System.Drawing.Point(102, 179)
        Me.Password2Label.Name = "Password2Label"
        Me.Password2Label.Size = New System.Drawing.Size(115, 13)
        Me.Password2Label.TabIndex = 80
        Me.Password2Label.Text = "Label2"
        '
        'Password2Value
        '
        Me.Password2Value.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password2Value.Location = New System.Drawing.Point(302, 176)
        Me.Password2Value.Name = "Password2Value"
        Me.Password2Value.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password2Value.Size = New System.Drawing.Size(153, 20)
        Me.Password2Value.TabIndex = 79
        '
        'Password1Label
        '
        Me.Password1Label.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password1Label.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Password1Label.Appearance.Options.UseBackColor = True
        Me.Password1Label.Appearance.Options.UseTextOptions = True
        Me.Password1Label.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Password1Label.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.Password1Label.Location = New System.Drawing.Point(102, 203)
        Me.Password1Label.Name = "Password1Label"
        Me.Password1Label.Size = New System.Drawing.Size(115, 13)
        Me.Password1Label.TabIndex = 78
        Me.Password1Label.Text = "Label1"
        '
        'Password1Value
        '
        Me.Password1Value.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password1Value.Location = New System.Drawing.Point(302, 200)
        Me.Password1Value.Name = "Password1Value"
        Me.Password1Value.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password1Value.Size = New System.Drawing.Size(153, 20)
        Me.Password1Value.TabIndex = 77
        '
        'NameLabel
        '
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(3, 11)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 76
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(3, 30)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(432, 20)
        Me.NameValue.TabIndex = 75
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 65)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 74
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'IsLoginAllowed
        '
        Me.IsLoginAllowed.Location = New System.Drawing.Point(7, 305)
        Me.IsLoginAllowed.Name = "IsLoginAllowed"
        Me.IsLoginAllowed.Properties.Caption = "Login erlaubt"
        Me.IsLoginAllowed.Size = New System.Drawing.Size(238, 19)
        Me.IsLoginAllowed.TabIndex = 6
        '
        'IsRootAdministrator
        '
        Me.IsRootAdministrator.Location = New System.Drawing.Point(7, 282)
        Me.IsRootAdministrator.Name = "IsRootAdministrator"
        Me.IsRootAdministrator.Properties.Caption = "Ist Hauptadministrator"
        Me.IsRootAdministrator.Size = New System.Drawing.Size(258, 19)
        Me.IsRootAdministrator.TabIndex = 5
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(3, 84)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(452, 82)
        Me.DescriptionValue.TabIndex = 73
        '
        'Rights
        '
        Me.Rights.Controls.Add(Me.GeneralPermissions1)
        Me.Rights.Name = "Rights"
        Me.Rights.Size = New System.Drawing.Size(458, 330)
        Me.Rights.Text = "Rights"
        '
        'GeneralPermissions1
        '
        Me.GeneralPermissions1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GeneralPermissions1.Location = New System.Drawing.Point(0, 0)
        Me.GeneralPermissions1.Name = "GeneralPermissions1"
        Me.GeneralPermissions1.Size = New System.Drawing.Size(458, 330)
        Me.GeneralPermissions1.TabIndex = 0
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(4, 4)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.NTabControl1.SelectedTabPage = Me.BasicData
        Me.NTabControl1.Size = New System.Drawing.Size(464, 358)
        Me.NTabControl1.TabIndex = 16
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BasicData, Me.Rights, Me.SkillTab})
        '
        'SkillTab
        '
        Me.SkillTab.Controls.Add(Me.DragDrop_ManagerSkills)
        Me.SkillTab.Name = "SkillTab"
        Me.SkillTab.Size = New System.Drawing.Size(458, 330)
        Me.SkillTab.Text = "Skills"
        '
        'DragDrop_ManagerSkills
        '
        Me.DragDrop_ManagerSkills.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DragDrop_ManagerSkills.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_ManagerSkills.Name = "DragDrop_ManagerSkills"
        Me.DragDrop_ManagerSkills.Size = New System.Drawing.Size(458, 330)
        Me.DragDrop_ManagerSkills.TabIndex = 0
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(370, 368)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 17
        Me.BTNSave.Text = "Save"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(274, 368)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 18
        Me.BTNCancel.Text = "Cancel"
        '
        'AdministratorForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(473, 400)
        Me.Controls.Add(Me.NTabControl1)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "AdministratorForm"
        Me.ShowIcon = False
        Me.Text = "ManagerForm"
        Me.BasicData.ResumeLayout(False)
        Me.BasicData.PerformLayout()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Password2Value.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Password1Value.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsLoginAllowed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsRootAdministrator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Rights.ResumeLayout(False)
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.SkillTab.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BasicData As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents IsLoginAllowed As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents IsRootAdministrator As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Rights As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents SkillTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Password1Label As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Password1Value As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Password2Label As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Password2Value As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CultureLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DragDrop_ManagerSkills As myCCControls.DragDrop_ManagerSkillsControls
    Friend WithEvents CultureCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ADUserSelectBTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GeneralPermissions1 As PermissionUI.GeneralPermissions
End Class
