<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SoftPhoneControl
    Inherits myCCLayoutControl
    Implements IUITranslation

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <Diagnostics.DebuggerNonUserCode()>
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
    <Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PhoneLinesPanelControl = New DevExpress.XtraLayout.LayoutControl()
        Me.PhoneLinesGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.DialStringEdit = New DevExpress.XtraEditors.TextEdit()
        Me.SkillComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LanguageComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SkillLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DisplayLine2 = New DevExpress.XtraEditors.LabelControl()
        Me.DisplayLine1 = New DevExpress.XtraEditors.LabelControl()
        Me.SplitContainerControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.TicketView = New TicketView()
        Me.LastConnectedAgentsListBoxControl = New LastConnectedAgentsListBoxControl()
        CType(Me.PhoneLinesPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhoneLinesGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DialStringEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl.SuspendLayout()
        CType(Me.LastConnectedAgentsListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PhoneLinesPanelControl
        '
        Me.PhoneLinesPanelControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PhoneLinesPanelControl.BackColor = System.Drawing.Color.Transparent
        Me.PhoneLinesPanelControl.Location = New System.Drawing.Point(1, 118)
        Me.PhoneLinesPanelControl.Name = "PhoneLinesPanelControl"
        Me.PhoneLinesPanelControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(47, 353, 250, 350)
        Me.PhoneLinesPanelControl.Root = Me.PhoneLinesGroup
        Me.PhoneLinesPanelControl.Size = New System.Drawing.Size(95, 106)
        Me.PhoneLinesPanelControl.TabIndex = 1
        Me.PhoneLinesPanelControl.Text = "LayoutControl1"
        '
        'PhoneLinesGroup
        '
        Me.PhoneLinesGroup.CustomizationFormText = "PhoneLinesGroup"
        Me.PhoneLinesGroup.DefaultLayoutType = DevExpress.XtraLayout.Utils.LayoutType.Horizontal
        Me.PhoneLinesGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.PhoneLinesGroup.GroupBordersVisible = False
        Me.PhoneLinesGroup.Location = New System.Drawing.Point(0, 0)
        Me.PhoneLinesGroup.Name = "Root"
        Me.PhoneLinesGroup.Size = New System.Drawing.Size(95, 106)
        Me.PhoneLinesGroup.TextVisible = False
        '
        'DialStringEdit
        '
        Me.DialStringEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DialStringEdit.Location = New System.Drawing.Point(1, 48)
        Me.DialStringEdit.Name = "DialStringEdit"
        Me.DialStringEdit.Size = New System.Drawing.Size(95, 20)
        Me.DialStringEdit.TabIndex = 2
        '
        'SkillComboBox
        '
        Me.SkillComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillComboBox.Location = New System.Drawing.Point(95, 74)
        Me.SkillComboBox.Name = "SkillComboBox"
        Me.SkillComboBox.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.SkillComboBox.Properties.Appearance.Options.UseBackColor = True
        Me.SkillComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillComboBox.Properties.Sorted = True
        Me.SkillComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.SkillComboBox.Size = New System.Drawing.Size(1, 20)
        Me.SkillComboBox.TabIndex = 4
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageComboBox.Location = New System.Drawing.Point(95, 94)
        Me.LanguageComboBox.Name = "LanguageComboBox"
        Me.LanguageComboBox.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.LanguageComboBox.Properties.Appearance.Options.UseBackColor = True
        Me.LanguageComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageComboBox.Properties.Sorted = True
        Me.LanguageComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.LanguageComboBox.Size = New System.Drawing.Size(1, 20)
        Me.LanguageComboBox.TabIndex = 5
        '
        'SkillLabel
        '
        Me.SkillLabel.Location = New System.Drawing.Point(1, 81)
        Me.SkillLabel.Name = "SkillLabel"
        Me.SkillLabel.Size = New System.Drawing.Size(17, 13)
        Me.SkillLabel.TabIndex = 6
        Me.SkillLabel.Text = "Skill"
        '
        'LanguageLabel
        '
        Me.LanguageLabel.Location = New System.Drawing.Point(1, 99)
        Me.LanguageLabel.Name = "LanguageLabel"
        Me.LanguageLabel.Size = New System.Drawing.Size(47, 13)
        Me.LanguageLabel.TabIndex = 7
        Me.LanguageLabel.Text = "Language"
        '
        'DisplayLine2
        '
        Me.DisplayLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisplayLine2.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.DisplayLine2.Appearance.Options.UseFont = True
        Me.DisplayLine2.Appearance.Options.UseTextOptions = True
        Me.DisplayLine2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DisplayLine2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.DisplayLine2.Location = New System.Drawing.Point(1, 27)
        Me.DisplayLine2.Name = "DisplayLine2"
        Me.DisplayLine2.Size = New System.Drawing.Size(95, 20)
        Me.DisplayLine2.TabIndex = 8
        Me.DisplayLine2.Text = "Language"
        '
        'DisplayLine1
        '
        Me.DisplayLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisplayLine1.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.DisplayLine1.Appearance.Options.UseFont = True
        Me.DisplayLine1.Appearance.Options.UseTextOptions = True
        Me.DisplayLine1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DisplayLine1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.DisplayLine1.Location = New System.Drawing.Point(1, 2)
        Me.DisplayLine1.Name = "DisplayLine1"
        Me.DisplayLine1.Size = New System.Drawing.Size(95, 20)
        Me.DisplayLine1.TabIndex = 9
        Me.DisplayLine1.Text = "Language"
        '
        'SplitContainerControl
        '
        Me.SplitContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl.Name = "SplitContainerControl"
        '
        'SplitContainerControl.Panel1
        '
        Me.SplitContainerControl.Panel1.Controls.Add(Me.TicketView)
        Me.SplitContainerControl.Panel1.Controls.Add(Me.LastConnectedAgentsListBoxControl)
        Me.SplitContainerControl.Panel1.Text = "Panel1"
        '
        'SplitContainerControl.Panel2
        '
        Me.SplitContainerControl.Panel2.Controls.Add(Me.LanguageComboBox)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.PhoneLinesPanelControl)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.DisplayLine1)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.DialStringEdit)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.DisplayLine2)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.SkillComboBox)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.SkillLabel)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.LanguageLabel)
        Me.SplitContainerControl.Panel2.Text = "Panel2"
        Me.SplitContainerControl.Size = New System.Drawing.Size(435, 228)
        Me.SplitContainerControl.SplitterPosition = 331
        Me.SplitContainerControl.TabIndex = 11
        Me.SplitContainerControl.Text = "SplitContainerControl1"
        '
        'TicketView
        '
        Me.TicketView.API = Nothing
        Me.TicketView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TicketView.Location = New System.Drawing.Point(0, 0)
        Me.TicketView.Margin = New System.Windows.Forms.Padding(5)
        Me.TicketView.Name = "TicketView"
        Me.TicketView.Size = New System.Drawing.Size(331, 228)
        Me.TicketView.TabIndex = 10
        Me.TicketView.Tickets = Nothing
        '
        'LastConnectedAgentsListBoxControl
        '
        Me.LastConnectedAgentsListBoxControl.API = Nothing
        Me.LastConnectedAgentsListBoxControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LastConnectedAgentsListBoxControl.Location = New System.Drawing.Point(0, 0)
        Me.LastConnectedAgentsListBoxControl.Name = "LastConnectedAgentsListBoxControl"
        Me.LastConnectedAgentsListBoxControl.Size = New System.Drawing.Size(331, 228)
        Me.LastConnectedAgentsListBoxControl.TabIndex = 11
        Me.LastConnectedAgentsListBoxControl.Visible = False
        '
        'SoftPhoneControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl)
        Me.Name = "SoftPhoneControl"
        Me.Size = New System.Drawing.Size(435, 228)
        CType(Me.PhoneLinesPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhoneLinesGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DialStringEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl.ResumeLayout(False)
        CType(Me.LastConnectedAgentsListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PhoneLinesPanelControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents PhoneLinesGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DialStringEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SkillComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LanguageComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SkillLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LanguageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DisplayLine2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DisplayLine1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SplitContainerControl As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents LastConnectedAgentsListBoxControl As LastConnectedAgentsListBoxControl
    Friend WithEvents TicketView As TicketView

End Class
