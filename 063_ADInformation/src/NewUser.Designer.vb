<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NewUser
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PasswordTXT = New DevExpress.XtraEditors.TextEdit()
        Me.Password2TXT = New DevExpress.XtraEditors.TextEdit()
        Me.UserTXT = New DevExpress.XtraEditors.TextEdit()
        Me.LBLPassword1 = New DevExpress.XtraEditors.LabelControl()
        Me.LBLPassword = New DevExpress.XtraEditors.LabelControl()
        Me.LBLUserName = New DevExpress.XtraEditors.LabelControl()
        Me.LBLNewUser = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCreate = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PasswordTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Password2TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PasswordTXT
        '
        Me.PasswordTXT.Location = New System.Drawing.Point(153, 61)
        Me.PasswordTXT.Name = "PasswordTXT"
        Me.PasswordTXT.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTXT.Size = New System.Drawing.Size(114, 20)
        Me.PasswordTXT.TabIndex = 2
        '
        'Password2TXT
        '
        Me.Password2TXT.Location = New System.Drawing.Point(153, 85)
        Me.Password2TXT.Name = "Password2TXT"
        Me.Password2TXT.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password2TXT.Size = New System.Drawing.Size(114, 20)
        Me.Password2TXT.TabIndex = 3
        '
        'UserTXT
        '
        Me.UserTXT.Location = New System.Drawing.Point(153, 35)
        Me.UserTXT.Name = "UserTXT"
        Me.UserTXT.Size = New System.Drawing.Size(114, 20)
        Me.UserTXT.TabIndex = 1
        '
        'LBLPassword1
        '
        Me.LBLPassword1.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.LBLPassword1.Location = New System.Drawing.Point(12, 88)
        Me.LBLPassword1.Name = "LBLPassword1"
        Me.LBLPassword1.Size = New System.Drawing.Size(68, 13)
        Me.LBLPassword1.TabIndex = 24
        Me.LBLPassword1.Text = "LBLPassword1"
        '
        'LBLPassword
        '
        Me.LBLPassword.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.LBLPassword.Location = New System.Drawing.Point(12, 64)
        Me.LBLPassword.Name = "LBLPassword"
        Me.LBLPassword.Size = New System.Drawing.Size(62, 13)
        Me.LBLPassword.TabIndex = 25
        Me.LBLPassword.Text = "LBLPassword"
        '
        'LBLUserName
        '
        Me.LBLUserName.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.LBLUserName.Location = New System.Drawing.Point(13, 38)
        Me.LBLUserName.Name = "LBLUserName"
        Me.LBLUserName.Size = New System.Drawing.Size(65, 13)
        Me.LBLUserName.TabIndex = 26
        Me.LBLUserName.Text = "LBLUserName"
        '
        'LBLNewUser
        '
        Me.LBLNewUser.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.LBLNewUser.Location = New System.Drawing.Point(12, 13)
        Me.LBLNewUser.Name = "LBLNewUser"
        Me.LBLNewUser.Size = New System.Drawing.Size(59, 13)
        Me.LBLNewUser.TabIndex = 27
        Me.LBLNewUser.Text = "LBLNewUser"
        '
        'BTNCancel
        '
        Me.BTNCancel.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNCancel.Appearance.Options.UseForeColor = True
        Me.BTNCancel.Location = New System.Drawing.Point(96, 111)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 28
        Me.BTNCancel.Text = "BTNCancel"
        '
        'BTNCreate
        '
        Me.BTNCreate.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNCreate.Appearance.Options.UseForeColor = True
        Me.BTNCreate.Location = New System.Drawing.Point(192, 111)
        Me.BTNCreate.Name = "BTNCreate"
        Me.BTNCreate.Size = New System.Drawing.Size(75, 23)
        Me.BTNCreate.TabIndex = 29
        Me.BTNCreate.Text = "BTNCreate"
        '
        'NewUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 147)
        Me.ControlBox = False
        Me.Controls.Add(Me.BTNCreate)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.LBLNewUser)
        Me.Controls.Add(Me.LBLUserName)
        Me.Controls.Add(Me.LBLPassword)
        Me.Controls.Add(Me.LBLPassword1)
        Me.Controls.Add(Me.UserTXT)
        Me.Controls.Add(Me.Password2TXT)
        Me.Controls.Add(Me.PasswordTXT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "NewUser"
        Me.Text = "Form1"
        CType(Me.PasswordTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Password2TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PasswordTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Password2TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LBLPassword1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LBLPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LBLUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LBLNewUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCreate As DevExpress.XtraEditors.SimpleButton
End Class
