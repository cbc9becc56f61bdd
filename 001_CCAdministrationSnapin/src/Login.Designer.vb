<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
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
        Me.ServerNameEdit = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.NameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UserNameValue = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PasswordValue = New DevExpress.XtraEditors.TextEdit()
        Me.WindowsLoginCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.UserNameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WindowsLoginCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ServerNameEdit
        '
        Me.ServerNameEdit.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ServerNameEdit.Appearance.Options.UseBackColor = True
        Me.ServerNameEdit.Appearance.Options.UseFont = True
        Me.ServerNameEdit.Appearance.Options.UseTextOptions = True
        Me.ServerNameEdit.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.ServerNameEdit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.ServerNameEdit.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.ServerNameEdit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ServerNameEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ServerNameEdit.Location = New System.Drawing.Point(12, 9)
        Me.ServerNameEdit.Name = "ServerNameEdit"
        Me.ServerNameEdit.Size = New System.Drawing.Size(465, 24)
        Me.ServerNameEdit.TabIndex = 10
        Me.ServerNameEdit.Text = "Label1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Appearance.Options.UseFont = True
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNCancel.Location = New System.Drawing.Point(389, 82)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 9
        Me.BTNCancel.Text = "Abbruch"
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.Appearance.Options.UseFont = True
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNOK.Location = New System.Drawing.Point(293, 82)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(90, 23)
        Me.BTNOK.TabIndex = 8
        Me.BTNOK.Text = "OK"
        '
        'NameLBL
        '
        Me.NameLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLBL.Appearance.Options.UseBackColor = True
        Me.NameLBL.Location = New System.Drawing.Point(16, 39)
        Me.NameLBL.Name = "NameLBL"
        Me.NameLBL.Size = New System.Drawing.Size(74, 13)
        Me.NameLBL.TabIndex = 70
        Me.NameLBL.Text = "UserNameLabel"
        '
        'UserNameValue
        '
        Me.UserNameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserNameValue.Location = New System.Drawing.Point(128, 36)
        Me.UserNameValue.Name = "UserNameValue"
        Me.UserNameValue.Size = New System.Drawing.Size(351, 20)
        Me.UserNameValue.TabIndex = 69
        '
        'PasswordLBL
        '
        Me.PasswordLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PasswordLBL.Appearance.Options.UseBackColor = True
        Me.PasswordLBL.Location = New System.Drawing.Point(16, 60)
        Me.PasswordLBL.Name = "PasswordLBL"
        Me.PasswordLBL.Size = New System.Drawing.Size(71, 13)
        Me.PasswordLBL.TabIndex = 72
        Me.PasswordLBL.Text = "PasswordLabel"
        '
        'PasswordValue
        '
        Me.PasswordValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordValue.Location = New System.Drawing.Point(128, 57)
        Me.PasswordValue.Name = "PasswordValue"
        Me.PasswordValue.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordValue.Size = New System.Drawing.Size(351, 20)
        Me.PasswordValue.TabIndex = 71
        '
        'WindowsLoginCheckEdit
        '
        Me.WindowsLoginCheckEdit.Location = New System.Drawing.Point(16, 83)
        Me.WindowsLoginCheckEdit.Margin = New System.Windows.Forms.Padding(1, 2, 1, 2)
        Me.WindowsLoginCheckEdit.Name = "WindowsLoginCheckEdit"
        Me.WindowsLoginCheckEdit.Properties.AutoWidth = True
        Me.WindowsLoginCheckEdit.Properties.Caption = "Use Windows login"
        Me.WindowsLoginCheckEdit.Size = New System.Drawing.Size(111, 19)
        Me.WindowsLoginCheckEdit.TabIndex = 73
        '
        'Login
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(489, 113)
        Me.Controls.Add(Me.WindowsLoginCheckEdit)
        Me.Controls.Add(Me.PasswordLBL)
        Me.Controls.Add(Me.PasswordValue)
        Me.Controls.Add(Me.NameLBL)
        Me.Controls.Add(Me.UserNameValue)
        Me.Controls.Add(Me.ServerNameEdit)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "Login"
        Me.ShowIcon = False
        Me.Text = "Login"
        CType(Me.UserNameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WindowsLoginCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents ServerNameEdit As DevExpress.XtraEditors.LabelControl
    Private WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Private WithEvents NameLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents UserNameValue As DevExpress.XtraEditors.TextEdit
    Private WithEvents PasswordLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents PasswordValue As DevExpress.XtraEditors.TextEdit
    Private WithEvents WindowsLoginCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
