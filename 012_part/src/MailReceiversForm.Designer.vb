<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MailReceiversForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim InternetAddressList1 As MimeKit.InternetAddressList = New MimeKit.InternetAddressList()
        Me.TextBox_To = New myCCControls.MailAddressListEditControl()
        Me.Label_Info = New DevExpress.XtraEditors.LabelControl()
        Me.Label_To = New DevExpress.XtraEditors.LabelControl()
        Me.Label_CC = New DevExpress.XtraEditors.LabelControl()
        Me.Label_BCC = New DevExpress.XtraEditors.LabelControl()
        Me.Button_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.Button_OK = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TextBox_To.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_To
        '
        Me.TextBox_To.EditValue = ""
        Me.TextBox_To.Location = New System.Drawing.Point(50, 55)
        Me.TextBox_To.MailAddressList = InternetAddressList1
        Me.TextBox_To.MaxNumberOfAddresses = 2147483647
        Me.TextBox_To.MinNumberOfAddresses = 1
        Me.TextBox_To.Name = "TextBox_To"
        Me.TextBox_To.Properties.Appearance.BackColor = System.Drawing.Color.Coral
        Me.TextBox_To.Properties.Appearance.Options.UseBackColor = True
        Me.TextBox_To.Size = New System.Drawing.Size(287, 20)
        Me.TextBox_To.TabIndex = 0
        '
        'TextBox_CC, TextBox_BCC
        '
        Me.TextBox_CC = New myCCControls.MailAddressListEditControl() With {.Name = "TextBox_CC", .MinNumberOfAddresses = 0, .Location = New System.Drawing.Point(50, 89), .Size = New System.Drawing.Size(287, 20), .TabIndex = 1}
        Me.TextBox_BCC = New myCCControls.MailAddressListEditControl() With {.Name = "TextBox_BCC", .MinNumberOfAddresses = 0, .Location = New System.Drawing.Point(50, 123), .Size = New System.Drawing.Size(287, 20), .TabIndex = 2}
        Me.Controls.Add(Me.TextBox_CC)
        Me.Controls.Add(Me.TextBox_BCC)
        '
        'Label_Info
        '
        Me.Label_Info.AutoSize = True
        Me.Label_Info.Location = New System.Drawing.Point(17, 22)
        Me.Label_Info.Name = "Label_Info"
        Me.Label_Info.Size = New System.Drawing.Size(176, 13)
        Me.Label_Info.TabIndex = 5
        Me.Label_Info.Text = "Please correct the mail recipient(s)."
        '
        'Label_To
        '
        Me.Label_To.AutoSize = True
        Me.Label_To.Location = New System.Drawing.Point(17, 58)
        Me.Label_To.Name = "Label_To"
        Me.Label_To.Size = New System.Drawing.Size(23, 13)
        Me.Label_To.TabIndex = 6
        Me.Label_To.Text = "To:"
        '
        'Label_CC
        '
        Me.Label_CC.AutoSize = True
        Me.Label_CC.Location = New System.Drawing.Point(17, 92)
        Me.Label_CC.Name = "Label_CC"
        Me.Label_CC.Size = New System.Drawing.Size(25, 13)
        Me.Label_CC.TabIndex = 7
        Me.Label_CC.Text = "CC:"
        '
        'Label_BCC
        '
        Me.Label_BCC.AutoSize = True
        Me.Label_BCC.Location = New System.Drawing.Point(17, 126)
        Me.Label_BCC.Name = "Label_BCC"
        Me.Label_BCC.Size = New System.Drawing.Size(31, 13)
        Me.Label_BCC.TabIndex = 8
        Me.Label_BCC.Text = "BCC:"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Location = New System.Drawing.Point(151, 162)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.Button_Cancel.TabIndex = 9
        Me.Button_Cancel.Text = "Cancel"
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(247, 162)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(90, 23)
        Me.Button_OK.TabIndex = 10
        Me.Button_OK.Text = "OK"
        '
        'MailReceiversForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 197)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Label_BCC)
        Me.Controls.Add(Me.Label_CC)
        Me.Controls.Add(Me.Label_To)
        Me.Controls.Add(Me.Label_Info)
        Me.Controls.Add(Me.TextBox_To)
        Me.Name = "MailReceiversForm"
        Me.Text = "Mail/Fax Receiver(s) Correction."
        CType(Me.TextBox_To.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_To As myCCControls.MailAddressListEditControl
    Friend WithEvents TextBox_CC As myCCControls.MailAddressListEditControl
    Friend WithEvents TextBox_BCC As myCCControls.MailAddressListEditControl
    Friend WithEvents Label_Info As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label_To As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label_CC As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label_BCC As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Button_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Button_OK As DevExpress.XtraEditors.SimpleButton
End Class
