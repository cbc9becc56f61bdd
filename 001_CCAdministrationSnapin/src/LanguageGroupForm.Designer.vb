#Region " Imports "

Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Imports myCCControls

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageGroupForm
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
        Me.AgentsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DragDrop_AgentList = New myCCControls.DragDrop_AgentListControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ActiveCB = New DevExpress.XtraEditors.CheckEdit()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.ScheduleTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OpenHourCalendar = New myCCControls.CalendarControl_LanguageSettings()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.AgentsTAB.SuspendLayout()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ScheduleTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'AgentsTAB
        '
        Me.AgentsTAB.Controls.Add(Me.DragDrop_AgentList)
        Me.AgentsTAB.Name = "AgentsTAB"
        Me.AgentsTAB.Size = New System.Drawing.Size(673, 399)
        Me.AgentsTAB.Text = "Agents"
        '
        'DragDrop_AgentList
        '
        Me.DragDrop_AgentList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DragDrop_AgentList.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_AgentList.Name = "DragDrop_AgentList"
        Me.DragDrop_AgentList.Size = New System.Drawing.Size(673, 399)
        Me.DragDrop_AgentList.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(490, 430)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 37
        Me.BTNCancel.Text = "Cancel"
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(2, 2)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.NTabControl1.SelectedTabPage = Me.GeneralTAB
        Me.NTabControl1.Size = New System.Drawing.Size(679, 427)
        Me.NTabControl1.TabIndex = 35
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB, Me.ScheduleTAB, Me.AgentsTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.Controls.Add(Me.ActiveCB)
        Me.GeneralTAB.Controls.Add(Me.NameLabel)
        Me.GeneralTAB.Controls.Add(Me.NameValue)
        Me.GeneralTAB.Controls.Add(Me.DescriptionLabel)
        Me.GeneralTAB.Controls.Add(Me.DescriptionValue)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(673, 399)
        Me.GeneralTAB.Text = "General"
        '
        'ActiveCB
        '
        Me.ActiveCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActiveCB.Location = New System.Drawing.Point(5, 357)
        Me.ActiveCB.Name = "ActiveCB"
        Me.ActiveCB.Properties.Caption = "CheckEdit1"
        Me.ActiveCB.Size = New System.Drawing.Size(75, 19)
        Me.ActiveCB.TabIndex = 85
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(5, 13)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 84
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(5, 31)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(660, 20)
        Me.NameValue.TabIndex = 83
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(5, 55)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 82
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(5, 75)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Properties.Appearance.Options.UseTextOptions = True
        Me.DescriptionValue.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.DescriptionValue.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DescriptionValue.Size = New System.Drawing.Size(660, 265)
        Me.DescriptionValue.TabIndex = 81
        '
        'ScheduleTAB
        '
        Me.ScheduleTAB.Controls.Add(Me.OpenHourCalendar)
        Me.ScheduleTAB.Name = "ScheduleTAB"
        Me.ScheduleTAB.Size = New System.Drawing.Size(673, 399)
        Me.ScheduleTAB.Text = "Schedule"
        '
        'OpenHourCalendar
        '
        Me.OpenHourCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenHourCalendar.Location = New System.Drawing.Point(0, 0)
        Me.OpenHourCalendar.Name = "OpenHourCalendar"
        Me.OpenHourCalendar.ShowNavigator = False
        Me.OpenHourCalendar.Size = New System.Drawing.Size(673, 399)
        Me.OpenHourCalendar.TabIndex = 0
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(586, 430)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 36
        Me.BTNSave.Text = "Save"
        '
        'LanguageGroupForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.NTabControl1)
        Me.Controls.Add(Me.BTNSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "LanguageGroupForm"
        Me.ShowIcon = False
        Me.Text = "LanguageGroupForm"
        Me.AgentsTAB.ResumeLayout(False)
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ScheduleTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AgentsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ScheduleTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NameLabel As LabelControl
    Friend WithEvents NameValue As TextEdit
    Friend WithEvents DescriptionLabel As LabelControl
    Friend WithEvents DescriptionValue As MemoEdit
    Friend WithEvents ActiveCB As CheckEdit
    Friend WithEvents DragDrop_AgentList As DragDrop_AgentListControl

    Friend WithEvents OpenHourCalendar As myCCControls.CalendarControl_LanguageSettings
End Class
