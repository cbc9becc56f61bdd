<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WrapupRequest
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
        Me.BTN_CANCEL = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_OK = New DevExpress.XtraEditors.SimpleButton()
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
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_CANCEL.Appearance.Options.UseFont = True
        Me.BTN_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_CANCEL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTN_CANCEL.Location = New System.Drawing.Point(79, 78)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(90, 23)
        Me.BTN_CANCEL.TabIndex = 76
        Me.BTN_CANCEL.Text = "Abbruch"
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.Appearance.Options.UseFont = True
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTN_OK.Location = New System.Drawing.Point(175, 78)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 75
        Me.BTN_OK.Text = "OK"
        '
        'Header
        '
        Me.Header.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Header.Appearance.Options.UseBackColor = True
        Me.Header.Appearance.Options.UseFont = True
        Me.Header.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.Header.Location = New System.Drawing.Point(12, 12)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(250, 21)
        Me.Header.TabIndex = 77
        Me.Header.Text = "UserNameLabel"
        '
        'WrapupRequest
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTN_CANCEL
        Me.ClientSize = New System.Drawing.Size(277, 113)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.UserNameLBL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "WrapupRequest"
        Me.Text = "ActivityRequest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UserNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_CANCEL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Header As DevExpress.XtraEditors.LabelControl
End Class
