<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SkillGroupForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SkillGroupForm))
        Me.AgentImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ScheduleTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OpenHourCalendar = New myCCControls.CalendarControl_SkillSettings()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.ActiveCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DragDrop_AgentList = New myCCControls.DragDrop_AgentListControl()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.ScheduleTAB.SuspendLayout()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentsTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'AgentImages
        '
        Me.AgentImages.ImageStream = CType(resources.GetObject("AgentImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.AgentImages.TransparentColor = System.Drawing.Color.Transparent
        Me.AgentImages.Images.SetKeyName(0, "_16x16_user_blue.png")
        '
        'ScheduleTAB
        '
        Me.ScheduleTAB.Controls.Add(Me.OpenHourCalendar)
        Me.ScheduleTAB.Name = "ScheduleTAB"
        Me.ScheduleTAB.Size = New System.Drawing.Size(654, 325)
        Me.ScheduleTAB.Text = "Schedule"
        '
        'OpenHourCalendar
        '
        Me.OpenHourCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenHourCalendar.Location = New System.Drawing.Point(0, 0)
        Me.OpenHourCalendar.Name = "OpenHourCalendar"
        Me.OpenHourCalendar.ShowNavigator = False
        Me.OpenHourCalendar.Size = New System.Drawing.Size(654, 325)
        Me.OpenHourCalendar.TabIndex = 4
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(466, 353)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 33
        Me.BTNCancel.Text = "Cancel"
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(1, 2)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.NTabControl1.SelectedTabPage = Me.GeneralTAB
        Me.NTabControl1.Size = New System.Drawing.Size(656, 350)
        Me.NTabControl1.TabIndex = 31
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB, Me.ScheduleTAB, Me.AgentsTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.Controls.Add(Me.NameLabel)
        Me.GeneralTAB.Controls.Add(Me.NameValue)
        Me.GeneralTAB.Controls.Add(Me.DescriptionLabel)
        Me.GeneralTAB.Controls.Add(Me.DescriptionValue)
        Me.GeneralTAB.Controls.Add(Me.ActiveCB)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(654, 325)
        Me.GeneralTAB.Text = "General"
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(7, 5)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 76
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(7, 24)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(636, 20)
        Me.NameValue.TabIndex = 75
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(7, 47)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 74
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(7, 67)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(636, 214)
        Me.DescriptionValue.TabIndex = 73
        '
        'ActiveCB
        '
        Me.ActiveCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActiveCB.Location = New System.Drawing.Point(7, 288)
        Me.ActiveCB.Name = "ActiveCB"
        Me.ActiveCB.Properties.Caption = "Active"
        Me.ActiveCB.Size = New System.Drawing.Size(56, 20)
        Me.ActiveCB.TabIndex = 2
        '
        'AgentsTAB
        '
        Me.AgentsTAB.Controls.Add(Me.DragDrop_AgentList)
        Me.AgentsTAB.Name = "AgentsTAB"
        Me.AgentsTAB.Size = New System.Drawing.Size(654, 325)
        Me.AgentsTAB.Text = "Agents"
        '
        'DragDrop_AgentList
        '
        Me.DragDrop_AgentList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DragDrop_AgentList.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_AgentList.Name = "DragDrop_AgentList"
        Me.DragDrop_AgentList.Size = New System.Drawing.Size(654, 325)
        Me.DragDrop_AgentList.TabIndex = 0
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(562, 353)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 32
        Me.BTNSave.Text = "Save"
        '
        'SkillGroupForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(660, 384)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.NTabControl1)
        Me.Controls.Add(Me.BTNSave)
        Me.IconOptions.ShowIcon = False
        Me.Name = "SkillGroupForm"
        Me.Text = "SkillGroupForm"
        Me.ScheduleTAB.ResumeLayout(False)
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentsTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ScheduleTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ActiveCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AgentsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents AgentImages As ImageList
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents OpenHourCalendar As myCCControls.CalendarControl_SkillSettings
    Friend WithEvents DragDrop_AgentList As myCCControls.DragDrop_AgentListControl
End Class
