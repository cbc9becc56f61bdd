<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternalChatControl
    Inherits myCCLayoutControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ChatConversationMemoEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.ChatMessageTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ChatPartnerComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ChatPartnerLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CloseButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.ChatConversationMemoEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChatMessageTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChatPartnerComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChatConversationMemoEdit
        '
        Me.ChatConversationMemoEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatConversationMemoEdit.Location = New System.Drawing.Point(0, 30)
        Me.ChatConversationMemoEdit.Name = "ChatConversationMemoEdit"
        Me.ChatConversationMemoEdit.Size = New System.Drawing.Size(475, 288)
        Me.ChatConversationMemoEdit.TabIndex = 0
        '
        'ChatMessageTextEdit
        '
        Me.ChatMessageTextEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatMessageTextEdit.Location = New System.Drawing.Point(0, 324)
        Me.ChatMessageTextEdit.Name = "ChatMessageTextEdit"
        Me.ChatMessageTextEdit.Size = New System.Drawing.Size(475, 20)
        Me.ChatMessageTextEdit.TabIndex = 1
        '
        'ChatPartnerComboBox
        '
        Me.ChatPartnerComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatPartnerComboBox.Location = New System.Drawing.Point(96, 6)
        Me.ChatPartnerComboBox.Name = "ChatPartnerComboBox"
        Me.ChatPartnerComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChatPartnerComboBox.Size = New System.Drawing.Size(283, 20)
        Me.ChatPartnerComboBox.TabIndex = 2
        '
        'ChatPartnerLabel
        '
        Me.ChatPartnerLabel.Location = New System.Drawing.Point(4, 10)
        Me.ChatPartnerLabel.Name = "ChatPartnerLabel"
        Me.ChatPartnerLabel.Size = New System.Drawing.Size(51, 13)
        Me.ChatPartnerLabel.TabIndex = 3
        Me.ChatPartnerLabel.Text = "Supervisor"
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(385, 3)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(90, 23)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        '
        'InternalChatControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ChatPartnerLabel)
        Me.Controls.Add(Me.ChatPartnerComboBox)
        Me.Controls.Add(Me.ChatConversationMemoEdit)
        Me.Controls.Add(Me.ChatMessageTextEdit)
        Me.Name = "InternalChatControl"
        Me.Size = New System.Drawing.Size(478, 347)
        CType(Me.ChatConversationMemoEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChatMessageTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChatPartnerComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChatConversationMemoEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ChatMessageTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChatPartnerComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ChatPartnerLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CloseButton As DevExpress.XtraEditors.SimpleButton

End Class
