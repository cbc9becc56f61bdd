<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogoffRequestForm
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
        Me.UserNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCANCEL = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.Header = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'UserNameLBL
        '
        Me.UserNameLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.UserNameLBL.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserNameLBL.Appearance.Options.UseBackColor = True
        Me.UserNameLBL.Appearance.Options.UseFont = True
        Me.UserNameLBL.Location = New System.Drawing.Point(12, 52)
        Me.UserNameLBL.Name = "UserNameLBL"
        Me.UserNameLBL.Size = New System.Drawing.Size(74, 13)
        Me.UserNameLBL.TabIndex = 72
        Me.UserNameLBL.Text = "UserNameLabel"
        '
        'BTNCANCEL
        '
        Me.BTNCANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCANCEL.Appearance.Options.UseFont = True
        Me.BTNCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCANCEL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNCANCEL.Location = New System.Drawing.Point(79, 77)
        Me.BTNCANCEL.Name = "BTNCANCEL"
        Me.BTNCANCEL.Size = New System.Drawing.Size(90, 23)
        Me.BTNCANCEL.TabIndex = 76
        Me.BTNCANCEL.Text = "Abbruch"
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.Appearance.Options.UseFont = True
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNOK.Location = New System.Drawing.Point(175, 77)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(90, 23)
        Me.BTNOK.TabIndex = 75
        Me.BTNOK.Text = "OK"
        '
        'Header
        '
        Me.Header.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Header.Appearance.Options.UseBackColor = True
        Me.Header.Appearance.Options.UseFont = True
        Me.Header.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Header.Location = New System.Drawing.Point(12, 12)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(250, 21)
        Me.Header.TabIndex = 77
        Me.Header.Text = "UserNameLabel"
        '
        'LogoffRequestForm
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCANCEL
        Me.ClientSize = New System.Drawing.Size(277, 112)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.BTNCANCEL)
        Me.Controls.Add(Me.BTNOK)
        Me.Controls.Add(Me.UserNameLBL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "LogoffRequestForm"
        Me.Text = "ActivityRequest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UserNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCANCEL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Header As DevExpress.XtraEditors.LabelControl
End Class
