<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindControl
    Inherits myCCLayoutControl


    'Control overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindControl))
        Me.ConversationTypePopup = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.StartDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.EndDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.SkillPopup = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.LanguagePopup = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.SenderTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ConversationTypeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.StartLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.EndLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.LanguageLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.BTN_Find = New DevExpress.XtraEditors.SimpleButton()
        Me.SenderLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.TicketIDTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.TicketIDLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SkillLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.TicketView = New myCCControls.TicketView()
        CType(Me.ConversationTypePopup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillPopup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguagePopup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SenderTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TicketIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConversationTypePopup
        '
        Me.ConversationTypePopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConversationTypePopup.Location = New System.Drawing.Point(363, 53)
        Me.ConversationTypePopup.Name = "ConversationTypePopup"
        Me.ConversationTypePopup.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ConversationTypePopup.Size = New System.Drawing.Size(159, 20)
        Me.ConversationTypePopup.TabIndex = 0
        '
        'StartDateEdit
        '
        Me.StartDateEdit.EditValue = Nothing
        Me.StartDateEdit.Location = New System.Drawing.Point(121, 3)
        Me.StartDateEdit.Name = "StartDateEdit"
        Me.StartDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.StartDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.StartDateEdit.Properties.Mask.EditMask = "g"
        Me.StartDateEdit.Size = New System.Drawing.Size(107, 20)
        Me.StartDateEdit.TabIndex = 1
        '
        'EndDateEdit
        '
        Me.EndDateEdit.EditValue = Nothing
        Me.EndDateEdit.Location = New System.Drawing.Point(121, 27)
        Me.EndDateEdit.Name = "EndDateEdit"
        Me.EndDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.EndDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.EndDateEdit.Properties.Mask.EditMask = "g"
        Me.EndDateEdit.Size = New System.Drawing.Size(107, 20)
        Me.EndDateEdit.TabIndex = 2
        '
        'SkillPopup
        '
        Me.SkillPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillPopup.Location = New System.Drawing.Point(363, 3)
        Me.SkillPopup.Name = "SkillPopup"
        Me.SkillPopup.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillPopup.Size = New System.Drawing.Size(159, 20)
        Me.SkillPopup.TabIndex = 3
        '
        'LanguagePopup
        '
        Me.LanguagePopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguagePopup.Location = New System.Drawing.Point(363, 27)
        Me.LanguagePopup.Name = "LanguagePopup"
        Me.LanguagePopup.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguagePopup.Size = New System.Drawing.Size(159, 20)
        Me.LanguagePopup.TabIndex = 4
        '
        'SenderTextEdit
        '
        Me.SenderTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SenderTextEdit.EditValue = ""
        Me.SenderTextEdit.Location = New System.Drawing.Point(363, 80)
        Me.SenderTextEdit.Name = "SenderTextEdit"
        Me.SenderTextEdit.Size = New System.Drawing.Size(159, 20)
        Me.SenderTextEdit.TabIndex = 5
        '
        'ConversationTypeLabelControl
        '
        Me.ConversationTypeLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConversationTypeLabelControl.Appearance.Options.UseTextOptions = True
        Me.ConversationTypeLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ConversationTypeLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ConversationTypeLabelControl.Location = New System.Drawing.Point(255, 56)
        Me.ConversationTypeLabelControl.Name = "ConversationTypeLabelControl"
        Me.ConversationTypeLabelControl.Size = New System.Drawing.Size(102, 13)
        Me.ConversationTypeLabelControl.TabIndex = 6
        Me.ConversationTypeLabelControl.Text = "ConversationType"
        '
        'StartLabelControl
        '
        Me.StartLabelControl.Appearance.Options.UseTextOptions = True
        Me.StartLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.StartLabelControl.Location = New System.Drawing.Point(77, 6)
        Me.StartLabelControl.Name = "StartLabelControl"
        Me.StartLabelControl.Size = New System.Drawing.Size(24, 13)
        Me.StartLabelControl.TabIndex = 7
        Me.StartLabelControl.Text = "Start"
        '
        'EndLabelControl
        '
        Me.EndLabelControl.Appearance.Options.UseTextOptions = True
        Me.EndLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EndLabelControl.Location = New System.Drawing.Point(83, 30)
        Me.EndLabelControl.Name = "EndLabelControl"
        Me.EndLabelControl.Size = New System.Drawing.Size(18, 13)
        Me.EndLabelControl.TabIndex = 8
        Me.EndLabelControl.Text = "End"
        '
        'LanguageLabelControl
        '
        Me.LanguageLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageLabelControl.Appearance.Options.UseTextOptions = True
        Me.LanguageLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LanguageLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LanguageLabelControl.Location = New System.Drawing.Point(255, 31)
        Me.LanguageLabelControl.Name = "LanguageLabelControl"
        Me.LanguageLabelControl.Size = New System.Drawing.Size(102, 13)
        Me.LanguageLabelControl.TabIndex = 10
        Me.LanguageLabelControl.Text = "Language"
        '
        'BTN_Find
        '
        Me.BTN_Find.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Find.ImageOptions.Image = CType(resources.GetObject("BTN_Find.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_Find.Location = New System.Drawing.Point(528, 3)
        Me.BTN_Find.Name = "BTN_Find"
        Me.BTN_Find.Size = New System.Drawing.Size(114, 97)
        Me.BTN_Find.TabIndex = 12
        Me.BTN_Find.Text = "Find"
        '
        'SenderLabelControl
        '
        Me.SenderLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SenderLabelControl.Appearance.Options.UseTextOptions = True
        Me.SenderLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.SenderLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SenderLabelControl.Location = New System.Drawing.Point(255, 83)
        Me.SenderLabelControl.Name = "SenderLabelControl"
        Me.SenderLabelControl.Size = New System.Drawing.Size(102, 13)
        Me.SenderLabelControl.TabIndex = 14
        Me.SenderLabelControl.Text = "Sender"
        '
        'TicketIDTextEdit
        '
        Me.TicketIDTextEdit.EditValue = ""
        Me.TicketIDTextEdit.Location = New System.Drawing.Point(121, 54)
        Me.TicketIDTextEdit.Name = "TicketIDTextEdit"
        Me.TicketIDTextEdit.Properties.Mask.EditMask = "[0-9,]+"
        Me.TicketIDTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TicketIDTextEdit.Size = New System.Drawing.Size(107, 20)
        Me.TicketIDTextEdit.TabIndex = 12
        '
        'TicketIDLabel
        '
        Me.TicketIDLabel.Appearance.Options.UseTextOptions = True
        Me.TicketIDLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TicketIDLabel.Location = New System.Drawing.Point(62, 56)
        Me.TicketIDLabel.Name = "TicketIDLabel"
        Me.TicketIDLabel.Size = New System.Drawing.Size(39, 13)
        Me.TicketIDLabel.TabIndex = 13
        Me.TicketIDLabel.Text = "TicketID"
        '
        'SkillLabelControl
        '
        Me.SkillLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillLabelControl.Appearance.Options.UseTextOptions = True
        Me.SkillLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.SkillLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SkillLabelControl.Location = New System.Drawing.Point(255, 8)
        Me.SkillLabelControl.Name = "SkillLabelControl"
        Me.SkillLabelControl.Size = New System.Drawing.Size(102, 13)
        Me.SkillLabelControl.TabIndex = 13
        Me.SkillLabelControl.Text = "Language"
        '
        'TicketView
        '
        Me.TicketView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TicketView.API = Nothing
        Me.TicketView.Location = New System.Drawing.Point(3, 101)
        Me.TicketView.Name = "TicketView"
        Me.TicketView.Size = New System.Drawing.Size(645, 113)
        Me.TicketView.TabIndex = 16
        Me.TicketView.Tickets = Nothing
        '
        'FindControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TicketView)
        Me.Controls.Add(Me.BTN_Find)
        Me.Controls.Add(Me.SenderLabelControl)
        Me.Controls.Add(Me.SkillLabelControl)
        Me.Controls.Add(Me.SkillPopup)
        Me.Controls.Add(Me.LanguagePopup)
        Me.Controls.Add(Me.TicketIDTextEdit)
        Me.Controls.Add(Me.ConversationTypeLabelControl)
        Me.Controls.Add(Me.ConversationTypePopup)
        Me.Controls.Add(Me.TicketIDLabel)
        Me.Controls.Add(Me.LanguageLabelControl)
        Me.Controls.Add(Me.StartDateEdit)
        Me.Controls.Add(Me.EndLabelControl)
        Me.Controls.Add(Me.EndDateEdit)
        Me.Controls.Add(Me.SenderTextEdit)
        Me.Controls.Add(Me.StartLabelControl)
        Me.Name = "FindControl"
        Me.Size = New System.Drawing.Size(651, 214)
        CType(Me.ConversationTypePopup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillPopup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguagePopup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SenderTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TicketIDTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ConversationTypePopup As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents StartDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents EndDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents SkillPopup As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LanguagePopup As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents SenderTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ConversationTypeLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StartLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EndLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LanguageLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_Find As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TicketIDTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TicketIDLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SenderLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TicketView As TicketView

End Class
