<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChatForm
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
        Me.ChatMessagesTB = New DevExpress.XtraEditors.MemoEdit()
        Me.ChatMessageTB = New DevExpress.XtraEditors.TextEdit()
        CType(Me.ChatMessagesTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChatMessageTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChatMessagesTB
        '
        Me.ChatMessagesTB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatMessagesTB.Location = New System.Drawing.Point(1, 1)
        Me.ChatMessagesTB.Name = "ChatMessagesTB"
        Me.ChatMessagesTB.Size = New System.Drawing.Size(315, 236)
        Me.ChatMessagesTB.TabIndex = 70
        '
        'ChatMessageTB
        '
        Me.ChatMessageTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatMessageTB.Location = New System.Drawing.Point(1, 243)
        Me.ChatMessageTB.Name = "ChatMessageTB"
        Me.ChatMessageTB.Size = New System.Drawing.Size(315, 20)
        Me.ChatMessageTB.TabIndex = 71
        '
        'ChatForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 265)
        Me.Controls.Add(Me.ChatMessageTB)
        Me.Controls.Add(Me.ChatMessagesTB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ChatForm"
        Me.Text = "ChatForm"
        CType(Me.ChatMessagesTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChatMessageTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ChatMessagesTB As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ChatMessageTB As DevExpress.XtraEditors.TextEdit
End Class
