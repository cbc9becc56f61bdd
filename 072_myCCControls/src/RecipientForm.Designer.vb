<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecipientForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim InternetAddressList1 As MimeKit.InternetAddressList = New MimeKit.InternetAddressList()
        Me.RecipientLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RecipientEB = New myCCControls.MailAddressListEditControl()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.RecipientEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RecipientLBL
        '
        Me.RecipientLBL.Location = New System.Drawing.Point(12, 12)
        Me.RecipientLBL.Name = "RecipientLBL"
        Me.RecipientLBL.Size = New System.Drawing.Size(96, 13)
        Me.RecipientLBL.TabIndex = 0
        Me.RecipientLBL.Text = "Give a test recipient"
        '
        'RecipientEB
        '
        Me.RecipientEB.EditValue = ""
        Me.RecipientEB.Location = New System.Drawing.Point(12, 36)
        Me.RecipientEB.MailAddressList = InternetAddressList1
        Me.RecipientEB.MaxNumberOfAddresses = 1
        Me.RecipientEB.MinNumberOfAddresses = 1
        Me.RecipientEB.Name = "RecipientEB"
        Me.RecipientEB.Properties.Appearance.BackColor = System.Drawing.Color.Coral
        Me.RecipientEB.Properties.Appearance.Options.UseBackColor = True
        Me.RecipientEB.Size = New System.Drawing.Size(368, 20)
        Me.RecipientEB.TabIndex = 1
        '
        'BTNOK
        '
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.Location = New System.Drawing.Point(290, 62)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(90, 23)
        Me.BTNOK.TabIndex = 2
        Me.BTNOK.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(194, 62)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 3
        Me.BTNCancel.Text = "Cancel"
        '
        'RecipientForm
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(392, 97)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOK)
        Me.Controls.Add(Me.RecipientEB)
        Me.Controls.Add(Me.RecipientLBL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "RecipientForm"
        Me.Text = "Recipient"
        CType(Me.RecipientEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RecipientLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RecipientEB As myCCControls.MailAddressListEditControl
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
End Class
