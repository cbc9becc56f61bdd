<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEntryForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextElement = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TextElement.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextElement
        '
        Me.TextElement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextElement.Location = New System.Drawing.Point(12, 12)
        Me.TextElement.Name = "TextElement"
        Me.TextElement.Size = New System.Drawing.Size(469, 20)
        Me.TextElement.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(325, 38)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 1
        Me.BTNCancel.Text = "CANCEL"
        '
        'BTNSave
        '
        Me.BTNSave.Location = New System.Drawing.Point(406, 38)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(75, 23)
        Me.BTNSave.TabIndex = 2
        Me.BTNSave.Text = "SAVE"
        '
        'TextEntryForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(493, 71)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.TextElement)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "TextEntryForm"
        Me.Text = "TextEntryForm"
        CType(Me.TextElement.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextElement As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
End Class
