<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveForm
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
        Me.InfoText = New DevExpress.XtraEditors.LabelControl()
        Me.BTN_No = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'InfoText
        '
        Me.InfoText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoText.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.InfoText.Appearance.Options.UseBackColor = True
        Me.InfoText.Appearance.Options.UseTextOptions = True
        Me.InfoText.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.InfoText.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.InfoText.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.InfoText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InfoText.Location = New System.Drawing.Point(12, 12)
        Me.InfoText.Name = "InfoText"
        Me.InfoText.Size = New System.Drawing.Size(238, 80)
        Me.InfoText.TabIndex = 3
        Me.InfoText.Text = "Label1"
        '
        'BTN_No
        '
        Me.BTN_No.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.BTN_No.Location = New System.Drawing.Point(57, 98)
        Me.BTN_No.Name = "BTN_No"
        Me.BTN_No.Size = New System.Drawing.Size(90, 23)
        Me.BTN_No.TabIndex = 2
        Me.BTN_No.Text = "Nein"
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(153, 98)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "Ja"
        '
        'SaveForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(255, 128)
        Me.Controls.Add(Me.BTN_No)
        Me.Controls.Add(Me.InfoText)
        Me.Controls.Add(Me.BTN_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "SaveForm"
        Me.ShowIcon = False
        Me.Text = "SaveForm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents InfoText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_No As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_OK As DevExpress.XtraEditors.SimpleButton
End Class
