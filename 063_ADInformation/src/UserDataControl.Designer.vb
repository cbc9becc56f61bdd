<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDataControl
    Inherits DevExpress.XtraEditors.XtraUserControl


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
        Me.PasswordLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UserNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PasswordTXT = New DevExpress.XtraEditors.TextEdit()
        Me.UserTXT = New DevExpress.XtraEditors.TextEdit()
        Me.UserSelectLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNNew = New DevExpress.XtraEditors.LabelControl()
        Me.BTNSearch = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PasswordTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PasswordLBL
        '
        Me.PasswordLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.PasswordLBL.Appearance.Options.UseForeColor = True
        Me.PasswordLBL.Location = New System.Drawing.Point(4, 115)
        Me.PasswordLBL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PasswordLBL.Name = "PasswordLBL"
        Me.PasswordLBL.Size = New System.Drawing.Size(46, 19)
        Me.PasswordLBL.TabIndex = 16
        Me.PasswordLBL.Text = "Label5"
        '
        'UserNameLBL
        '
        Me.UserNameLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.UserNameLBL.Appearance.Options.UseForeColor = True
        Me.UserNameLBL.Location = New System.Drawing.Point(4, 77)
        Me.UserNameLBL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UserNameLBL.Name = "UserNameLBL"
        Me.UserNameLBL.Size = New System.Drawing.Size(46, 19)
        Me.UserNameLBL.TabIndex = 15
        Me.UserNameLBL.Text = "Label4"
        '
        'PasswordTXT
        '
        Me.PasswordTXT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordTXT.Location = New System.Drawing.Point(202, 110)
        Me.PasswordTXT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PasswordTXT.Name = "PasswordTXT"
        Me.PasswordTXT.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTXT.Size = New System.Drawing.Size(84, 28)
        Me.PasswordTXT.TabIndex = 12
        '
        'UserTXT
        '
        Me.UserTXT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserTXT.Location = New System.Drawing.Point(202, 72)
        Me.UserTXT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UserTXT.Name = "UserTXT"
        Me.UserTXT.Size = New System.Drawing.Size(84, 28)
        Me.UserTXT.TabIndex = 11
        '
        'UserSelectLBL
        '
        Me.UserSelectLBL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserSelectLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.UserSelectLBL.Appearance.Options.UseForeColor = True
        Me.UserSelectLBL.Appearance.Options.UseTextOptions = True
        Me.UserSelectLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.UserSelectLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.UserSelectLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.UserSelectLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.UserSelectLBL.Location = New System.Drawing.Point(0, 4)
        Me.UserSelectLBL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UserSelectLBL.Name = "UserSelectLBL"
        Me.UserSelectLBL.Size = New System.Drawing.Size(446, 69)
        Me.UserSelectLBL.TabIndex = 10
        Me.UserSelectLBL.Text = "Label1"
        '
        'BTNNew
        '
        Me.BTNNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNNew.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNNew.Appearance.Options.UseForeColor = True
        Me.BTNNew.Location = New System.Drawing.Point(354, 76)
        Me.BTNNew.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(66, 19)
        Me.BTNNew.TabIndex = 17
        Me.BTNNew.Text = "NButton1"
        '
        'BTNSearch
        '
        Me.BTNSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSearch.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNSearch.Appearance.Options.UseForeColor = True
        Me.BTNSearch.Location = New System.Drawing.Point(296, 76)
        Me.BTNSearch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BTNSearch.Name = "BTNSearch"
        Me.BTNSearch.Size = New System.Drawing.Size(66, 19)
        Me.BTNSearch.TabIndex = 18
        Me.BTNSearch.Text = "NButton1"
        '
        'UserDataControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BTNSearch)
        Me.Controls.Add(Me.BTNNew)
        Me.Controls.Add(Me.PasswordLBL)
        Me.Controls.Add(Me.UserNameLBL)
        Me.Controls.Add(Me.PasswordTXT)
        Me.Controls.Add(Me.UserTXT)
        Me.Controls.Add(Me.UserSelectLBL)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "UserDataControl"
        Me.Size = New System.Drawing.Size(452, 153)
        CType(Me.PasswordTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PasswordLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PasswordTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserSelectLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNNew As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNSearch As DevExpress.XtraEditors.LabelControl
End Class
