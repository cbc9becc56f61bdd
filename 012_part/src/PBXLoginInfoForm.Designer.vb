<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PBXLoginInfoForm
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
        Me.BTN_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.Label_User = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit_User = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit_Password = New DevExpress.XtraEditors.TextEdit()
        Me.Label_Password = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit_Master = New DevExpress.XtraEditors.TextEdit()
        Me.Label_Master = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit_Standby = New DevExpress.XtraEditors.TextEdit()
        Me.Label_Standby = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEdit_LoginWindowsMode = New DevExpress.XtraEditors.CheckEdit()
        Me.PBXLoginConfigurationTAB = New DevExpress.XtraTab.XtraTabControl()
        Me.PBXLoginTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PBXAlternativeRegistrationTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AlternativeRegistrationPoint_2 = New DevExpress.XtraEditors.TextEdit()
        Me.AlternativeRegistrationPoint_2_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.AlternativeRegistrationPoint_1 = New DevExpress.XtraEditors.TextEdit()
        Me.AlternativeRegistrationPoint_1_LBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.TextEdit_User.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Password.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Master.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Standby.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit_LoginWindowsMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBXLoginConfigurationTAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PBXLoginConfigurationTAB.SuspendLayout()
        Me.PBXLoginTAB.SuspendLayout()
        Me.PBXAlternativeRegistrationTAB.SuspendLayout()
        CType(Me.AlternativeRegistrationPoint_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlternativeRegistrationPoint_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(292, 166)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(196, 166)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'Label_User
        '
        Me.Label_User.Location = New System.Drawing.Point(3, 78)
        Me.Label_User.Name = "Label_User"
        Me.Label_User.Size = New System.Drawing.Size(22, 13)
        Me.Label_User.TabIndex = 2
        Me.Label_User.Text = "User"
        '
        'TextEdit_User
        '
        Me.TextEdit_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEdit_User.Location = New System.Drawing.Point(55, 78)
        Me.TextEdit_User.Name = "TextEdit_User"
        Me.TextEdit_User.Size = New System.Drawing.Size(320, 20)
        Me.TextEdit_User.TabIndex = 3
        '
        'TextEdit_Password
        '
        Me.TextEdit_Password.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEdit_Password.Location = New System.Drawing.Point(55, 104)
        Me.TextEdit_Password.Name = "TextEdit_Password"
        Me.TextEdit_Password.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEdit_Password.Size = New System.Drawing.Size(320, 20)
        Me.TextEdit_Password.TabIndex = 5
        '
        'Label_Password
        '
        Me.Label_Password.Location = New System.Drawing.Point(3, 104)
        Me.Label_Password.Name = "Label_Password"
        Me.Label_Password.Size = New System.Drawing.Size(46, 13)
        Me.Label_Password.TabIndex = 4
        Me.Label_Password.Text = "Password"
        '
        'TextEdit_Master
        '
        Me.TextEdit_Master.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEdit_Master.Location = New System.Drawing.Point(55, 3)
        Me.TextEdit_Master.Name = "TextEdit_Master"
        Me.TextEdit_Master.Size = New System.Drawing.Size(320, 20)
        Me.TextEdit_Master.TabIndex = 7
        '
        'Label_Master
        '
        Me.Label_Master.Location = New System.Drawing.Point(3, 3)
        Me.Label_Master.Name = "Label_Master"
        Me.Label_Master.Size = New System.Drawing.Size(33, 13)
        Me.Label_Master.TabIndex = 6
        Me.Label_Master.Text = "Master"
        '
        'TextEdit_Standby
        '
        Me.TextEdit_Standby.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEdit_Standby.Location = New System.Drawing.Point(55, 29)
        Me.TextEdit_Standby.Name = "TextEdit_Standby"
        Me.TextEdit_Standby.Size = New System.Drawing.Size(320, 20)
        Me.TextEdit_Standby.TabIndex = 9
        '
        'Label_Standby
        '
        Me.Label_Standby.Location = New System.Drawing.Point(3, 29)
        Me.Label_Standby.Name = "Label_Standby"
        Me.Label_Standby.Size = New System.Drawing.Size(40, 13)
        Me.Label_Standby.TabIndex = 8
        Me.Label_Standby.Text = "Standby"
        '
        'CheckEdit_LoginWindowsMode
        '
        Me.CheckEdit_LoginWindowsMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckEdit_LoginWindowsMode.Location = New System.Drawing.Point(3, 55)
        Me.CheckEdit_LoginWindowsMode.Name = "CheckEdit_LoginWindowsMode"
        Me.CheckEdit_LoginWindowsMode.Properties.Caption = "Use windows login"
        Me.CheckEdit_LoginWindowsMode.Size = New System.Drawing.Size(372, 19)
        Me.CheckEdit_LoginWindowsMode.TabIndex = 10
        '
        'PBXLoginConfigurationTAB
        '
        Me.PBXLoginConfigurationTAB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBXLoginConfigurationTAB.Location = New System.Drawing.Point(2, 2)
        Me.PBXLoginConfigurationTAB.Name = "PBXLoginConfigurationTAB"
        Me.PBXLoginConfigurationTAB.SelectedTabPage = Me.PBXLoginTAB
        Me.PBXLoginConfigurationTAB.Size = New System.Drawing.Size(385, 158)
        Me.PBXLoginConfigurationTAB.TabIndex = 12
        Me.PBXLoginConfigurationTAB.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.PBXLoginTAB, Me.PBXAlternativeRegistrationTAB})
        '
        'PBXLoginTAB
        '
        Me.PBXLoginTAB.Controls.Add(Me.Label_Master)
        Me.PBXLoginTAB.Controls.Add(Me.CheckEdit_LoginWindowsMode)
        Me.PBXLoginTAB.Controls.Add(Me.TextEdit_Password)
        Me.PBXLoginTAB.Controls.Add(Me.Label_Password)
        Me.PBXLoginTAB.Controls.Add(Me.TextEdit_Standby)
        Me.PBXLoginTAB.Controls.Add(Me.TextEdit_User)
        Me.PBXLoginTAB.Controls.Add(Me.TextEdit_Master)
        Me.PBXLoginTAB.Controls.Add(Me.Label_Standby)
        Me.PBXLoginTAB.Controls.Add(Me.Label_User)
        Me.PBXLoginTAB.Name = "PBXLoginTAB"
        Me.PBXLoginTAB.Size = New System.Drawing.Size(379, 130)
        Me.PBXLoginTAB.Text = "PBXLoginTAB"
        '
        'PBXAlternativeRegistrationTAB
        '
        Me.PBXAlternativeRegistrationTAB.Controls.Add(Me.AlternativeRegistrationPoint_2)
        Me.PBXAlternativeRegistrationTAB.Controls.Add(Me.AlternativeRegistrationPoint_2_LBL)
        Me.PBXAlternativeRegistrationTAB.Controls.Add(Me.AlternativeRegistrationPoint_1)
        Me.PBXAlternativeRegistrationTAB.Controls.Add(Me.AlternativeRegistrationPoint_1_LBL)
        Me.PBXAlternativeRegistrationTAB.Name = "PBXAlternativeRegistrationTAB"
        Me.PBXAlternativeRegistrationTAB.Size = New System.Drawing.Size(379, 130)
        Me.PBXAlternativeRegistrationTAB.Text = "PBXAlternativeRegistrationTAB"
        '
        'AlternativeRegistrationPoint_2
        '
        Me.AlternativeRegistrationPoint_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlternativeRegistrationPoint_2.Location = New System.Drawing.Point(9, 86)
        Me.AlternativeRegistrationPoint_2.Name = "AlternativeRegistrationPoint_2"
        Me.AlternativeRegistrationPoint_2.Size = New System.Drawing.Size(249, 20)
        Me.AlternativeRegistrationPoint_2.TabIndex = 24
        '
        'AlternativeRegistrationPoint_2_LBL
        '
        Me.AlternativeRegistrationPoint_2_LBL.Location = New System.Drawing.Point(9, 66)
        Me.AlternativeRegistrationPoint_2_LBL.Name = "AlternativeRegistrationPoint_2_LBL"
        Me.AlternativeRegistrationPoint_2_LBL.Size = New System.Drawing.Size(66, 13)
        Me.AlternativeRegistrationPoint_2_LBL.TabIndex = 23
        Me.AlternativeRegistrationPoint_2_LBL.Text = "LabelControl1"
        '
        'AlternativeRegistrationPoint_1
        '
        Me.AlternativeRegistrationPoint_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlternativeRegistrationPoint_1.Location = New System.Drawing.Point(9, 36)
        Me.AlternativeRegistrationPoint_1.Name = "AlternativeRegistrationPoint_1"
        Me.AlternativeRegistrationPoint_1.Size = New System.Drawing.Size(249, 20)
        Me.AlternativeRegistrationPoint_1.TabIndex = 22
        '
        'AlternativeRegistrationPoint_1_LBL
        '
        Me.AlternativeRegistrationPoint_1_LBL.Location = New System.Drawing.Point(9, 16)
        Me.AlternativeRegistrationPoint_1_LBL.Name = "AlternativeRegistrationPoint_1_LBL"
        Me.AlternativeRegistrationPoint_1_LBL.Size = New System.Drawing.Size(151, 13)
        Me.AlternativeRegistrationPoint_1_LBL.TabIndex = 21
        Me.AlternativeRegistrationPoint_1_LBL.Text = "AlternativeRegistrationPointLBL"
        '
        'PBXLoginInfoForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(390, 194)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.PBXLoginConfigurationTAB)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "PBXLoginInfoForm"
        Me.Text = "PBXLoginInfoForm"
        CType(Me.TextEdit_User.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Password.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Master.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Standby.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit_LoginWindowsMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBXLoginConfigurationTAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PBXLoginConfigurationTAB.ResumeLayout(False)
        Me.PBXLoginTAB.ResumeLayout(False)
        Me.PBXLoginTAB.PerformLayout()
        Me.PBXAlternativeRegistrationTAB.ResumeLayout(False)
        Me.PBXAlternativeRegistrationTAB.PerformLayout()
        CType(Me.AlternativeRegistrationPoint_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlternativeRegistrationPoint_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label_User As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit_User As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit_Password As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label_Password As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit_Master As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label_Master As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit_Standby As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label_Standby As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEdit_LoginWindowsMode As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PBXLoginConfigurationTAB As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents PBXLoginTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PBXAlternativeRegistrationTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AlternativeRegistrationPoint_2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AlternativeRegistrationPoint_2_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AlternativeRegistrationPoint_1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AlternativeRegistrationPoint_1_LBL As DevExpress.XtraEditors.LabelControl
End Class
