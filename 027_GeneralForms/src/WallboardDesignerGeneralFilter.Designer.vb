<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WallboardDesignerGeneralFilter
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.AgentsValue = New DevExpress.XtraEditors.ListBoxControl()
        Me.LanguagesValue = New DevExpress.XtraEditors.ListBoxControl()
        Me.SkillsValue = New DevExpress.XtraEditors.ListBoxControl()
        Me.SkillsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.LanguagesLBL = New DevExpress.XtraEditors.LabelControl()
        Me.AgentsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UseAllSkillsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseAllLanguagesCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseAllAgentsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowEMailsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowFaxesCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowWebChatsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowPhoneCallsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowQualifiedConversationsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowManuallyClosedAlarmsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowUnconfiguredUsersCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowPrivateConversationsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowManualConversationsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.AgentsValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguagesValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillsValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAllSkillsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAllLanguagesCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowEMailsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowFaxesCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowWebChatsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowPhoneCallsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowQualifiedConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowManuallyClosedAlarmsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowUnconfiguredUsersCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowPrivateConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowManualConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AgentsValue
        '
        Me.AgentsValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AgentsValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.AgentsValue.Location = New System.Drawing.Point(8, 283)
        Me.AgentsValue.Name = "AgentsValue"
        Me.AgentsValue.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.AgentsValue.Size = New System.Drawing.Size(702, 235)
        Me.AgentsValue.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.AgentsValue.TabIndex = 33
        '
        'LanguagesValue
        '
        Me.LanguagesValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguagesValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LanguagesValue.Location = New System.Drawing.Point(8, 190)
        Me.LanguagesValue.Name = "LanguagesValue"
        Me.LanguagesValue.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LanguagesValue.Size = New System.Drawing.Size(703, 70)
        Me.LanguagesValue.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.LanguagesValue.TabIndex = 32
        '
        'SkillsValue
        '
        Me.SkillsValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillsValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.SkillsValue.Location = New System.Drawing.Point(8, 26)
        Me.SkillsValue.Name = "SkillsValue"
        Me.SkillsValue.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SkillsValue.Size = New System.Drawing.Size(703, 135)
        Me.SkillsValue.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.SkillsValue.TabIndex = 30
        '
        'SkillsLBL
        '
        Me.SkillsLBL.Location = New System.Drawing.Point(8, 7)
        Me.SkillsLBL.Name = "SkillsLBL"
        Me.SkillsLBL.Size = New System.Drawing.Size(26, 13)
        Me.SkillsLBL.TabIndex = 26
        Me.SkillsLBL.Text = "ACDs"
        '
        'LanguagesLBL
        '
        Me.LanguagesLBL.Location = New System.Drawing.Point(8, 167)
        Me.LanguagesLBL.Name = "LanguagesLBL"
        Me.LanguagesLBL.Size = New System.Drawing.Size(52, 13)
        Me.LanguagesLBL.TabIndex = 29
        Me.LanguagesLBL.Text = "Languages"
        '
        'AgentsLBL
        '
        Me.AgentsLBL.Location = New System.Drawing.Point(8, 264)
        Me.AgentsLBL.Name = "AgentsLBL"
        Me.AgentsLBL.Size = New System.Drawing.Size(34, 13)
        Me.AgentsLBL.TabIndex = 28
        Me.AgentsLBL.Text = "Agents"
        '
        'UseAllSkillsCB
        '
        Me.UseAllSkillsCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseAllSkillsCB.Location = New System.Drawing.Point(668, 4)
        Me.UseAllSkillsCB.Name = "UseAllSkillsCB"
        Me.UseAllSkillsCB.Properties.Caption = "All"
        Me.UseAllSkillsCB.Size = New System.Drawing.Size(42, 19)
        Me.UseAllSkillsCB.TabIndex = 34
        '
        'UseAllLanguagesCB
        '
        Me.UseAllLanguagesCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseAllLanguagesCB.Location = New System.Drawing.Point(666, 167)
        Me.UseAllLanguagesCB.Name = "UseAllLanguagesCB"
        Me.UseAllLanguagesCB.Properties.Caption = "All"
        Me.UseAllLanguagesCB.Size = New System.Drawing.Size(42, 19)
        Me.UseAllLanguagesCB.TabIndex = 36
        '
        'UseAllAgentsCB
        '
        Me.UseAllAgentsCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseAllAgentsCB.Location = New System.Drawing.Point(668, 261)
        Me.UseAllAgentsCB.Name = "UseAllAgentsCB"
        Me.UseAllAgentsCB.Properties.Caption = "All"
        Me.UseAllAgentsCB.Size = New System.Drawing.Size(42, 19)
        Me.UseAllAgentsCB.TabIndex = 37
        '
        'ShowEMailsCheckEdit
        '
        Me.ShowEMailsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowEMailsCheckEdit.Location = New System.Drawing.Point(301, 549)
        Me.ShowEMailsCheckEdit.Name = "ShowEMailsCheckEdit"
        Me.ShowEMailsCheckEdit.Properties.Caption = "!Show Emails"
        Me.ShowEMailsCheckEdit.Size = New System.Drawing.Size(145, 19)
        Me.ShowEMailsCheckEdit.TabIndex = 38
        '
        'ShowFaxesCheckEdit
        '
        Me.ShowFaxesCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowFaxesCheckEdit.Location = New System.Drawing.Point(301, 574)
        Me.ShowFaxesCheckEdit.Name = "ShowFaxesCheckEdit"
        Me.ShowFaxesCheckEdit.Properties.Caption = "!Show Faxes"
        Me.ShowFaxesCheckEdit.Size = New System.Drawing.Size(145, 19)
        Me.ShowFaxesCheckEdit.TabIndex = 39
        '
        'ShowWebChatsCheckEdit
        '
        Me.ShowWebChatsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowWebChatsCheckEdit.Location = New System.Drawing.Point(301, 599)
        Me.ShowWebChatsCheckEdit.Name = "ShowWebChatsCheckEdit"
        Me.ShowWebChatsCheckEdit.Properties.Caption = "!Show Web Chats"
        Me.ShowWebChatsCheckEdit.Size = New System.Drawing.Size(145, 19)
        Me.ShowWebChatsCheckEdit.TabIndex = 40
        '
        'ShowPhoneCallsCheckEdit
        '
        Me.ShowPhoneCallsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowPhoneCallsCheckEdit.Location = New System.Drawing.Point(301, 524)
        Me.ShowPhoneCallsCheckEdit.Name = "ShowPhoneCallsCheckEdit"
        Me.ShowPhoneCallsCheckEdit.Properties.Caption = "!Show Phone Calls"
        Me.ShowPhoneCallsCheckEdit.Size = New System.Drawing.Size(145, 19)
        Me.ShowPhoneCallsCheckEdit.TabIndex = 41
        '
        'ShowQualifiedConversationsCheckEdit
        '
        Me.ShowQualifiedConversationsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowQualifiedConversationsCheckEdit.Location = New System.Drawing.Point(8, 524)
        Me.ShowQualifiedConversationsCheckEdit.Name = "ShowQualifiedConversationsCheckEdit"
        Me.ShowQualifiedConversationsCheckEdit.Properties.Caption = "!Show Qualified Conversations"
        Me.ShowQualifiedConversationsCheckEdit.Size = New System.Drawing.Size(287, 19)
        Me.ShowQualifiedConversationsCheckEdit.TabIndex = 42
        '
        'ShowManuallyClosedAlarmsCheckEdit
        '
        Me.ShowManuallyClosedAlarmsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowManuallyClosedAlarmsCheckEdit.Location = New System.Drawing.Point(451, 549)
        Me.ShowManuallyClosedAlarmsCheckEdit.Name = "ShowManuallyClosedAlarmsCheckEdit"
        Me.ShowManuallyClosedAlarmsCheckEdit.Properties.Caption = "!Show Manually Closed Alarms"
        Me.ShowManuallyClosedAlarmsCheckEdit.Size = New System.Drawing.Size(245, 19)
        Me.ShowManuallyClosedAlarmsCheckEdit.TabIndex = 45
        '
        'ShowUnconfiguredUsersCheckEdit
        '
        Me.ShowUnconfiguredUsersCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowUnconfiguredUsersCheckEdit.Location = New System.Drawing.Point(451, 524)
        Me.ShowUnconfiguredUsersCheckEdit.Name = "ShowUnconfiguredUsersCheckEdit"
        Me.ShowUnconfiguredUsersCheckEdit.Properties.Caption = "!Show Unconfigured Users"
        Me.ShowUnconfiguredUsersCheckEdit.Size = New System.Drawing.Size(245, 19)
        Me.ShowUnconfiguredUsersCheckEdit.TabIndex = 46
        '
        'ShowPrivateConversationsCheckEdit
        '
        Me.ShowPrivateConversationsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowPrivateConversationsCheckEdit.Location = New System.Drawing.Point(8, 549)
        Me.ShowPrivateConversationsCheckEdit.Name = "ShowPrivateConversationsCheckEdit"
        Me.ShowPrivateConversationsCheckEdit.Properties.Caption = "!Show Private Conversations"
        Me.ShowPrivateConversationsCheckEdit.Size = New System.Drawing.Size(287, 19)
        Me.ShowPrivateConversationsCheckEdit.TabIndex = 47
        '
        'ShowManualConversationsCheckEdit
        '
        Me.ShowManualConversationsCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowManualConversationsCheckEdit.Location = New System.Drawing.Point(8, 574)
        Me.ShowManualConversationsCheckEdit.Name = "ShowManualConversationsCheckEdit"
        Me.ShowManualConversationsCheckEdit.Properties.Caption = "!Show Manual Conversations"
        Me.ShowManualConversationsCheckEdit.Size = New System.Drawing.Size(287, 19)
        Me.ShowManualConversationsCheckEdit.TabIndex = 48
        '
        'WallboardDesignerGeneralFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.ShowManualConversationsCheckEdit)
        Me.Controls.Add(Me.ShowPrivateConversationsCheckEdit)
        Me.Controls.Add(Me.ShowUnconfiguredUsersCheckEdit)
        Me.Controls.Add(Me.ShowManuallyClosedAlarmsCheckEdit)
        Me.Controls.Add(Me.ShowQualifiedConversationsCheckEdit)
        Me.Controls.Add(Me.ShowPhoneCallsCheckEdit)
        Me.Controls.Add(Me.ShowWebChatsCheckEdit)
        Me.Controls.Add(Me.ShowFaxesCheckEdit)
        Me.Controls.Add(Me.ShowEMailsCheckEdit)
        Me.Controls.Add(Me.UseAllAgentsCB)
        Me.Controls.Add(Me.UseAllLanguagesCB)
        Me.Controls.Add(Me.UseAllSkillsCB)
        Me.Controls.Add(Me.AgentsValue)
        Me.Controls.Add(Me.LanguagesValue)
        Me.Controls.Add(Me.SkillsValue)
        Me.Controls.Add(Me.SkillsLBL)
        Me.Controls.Add(Me.LanguagesLBL)
        Me.Controls.Add(Me.AgentsLBL)
        Me.Name = "WallboardDesignerGeneralFilter"
        Me.Size = New System.Drawing.Size(719, 645)
        CType(Me.AgentsValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguagesValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillsValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAllSkillsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAllLanguagesCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowEMailsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowFaxesCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowWebChatsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowPhoneCallsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowQualifiedConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowManuallyClosedAlarmsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowUnconfiguredUsersCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowPrivateConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowManualConversationsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents AgentsValue As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents LanguagesValue As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents SkillsValue As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents SkillsLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents LanguagesLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents AgentsLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents UseAllSkillsCB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents UseAllLanguagesCB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents UseAllAgentsCB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowUnconfiguredUsersCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowPhoneCallsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowEMailsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowFaxesCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowWebChatsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowManuallyClosedAlarmsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowPrivateConversationsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowQualifiedConversationsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents ShowManualConversationsCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
