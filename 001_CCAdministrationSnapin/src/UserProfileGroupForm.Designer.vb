<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserProfileGroupForm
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
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.NTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.BasicDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.ActiveCB = New DevExpress.XtraEditors.CheckEdit()
        Me.CalendarTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Calendar = New myCCControls.CalendarControl_AgentProfile()
        Me.MembersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DragDrop_AgentList = New myCCControls.DragDrop_AgentListControl()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NTabControl1.SuspendLayout()
        Me.BasicDataTAB.SuspendLayout()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CalendarTAB.SuspendLayout()
        Me.MembersTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(4, 2)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(27, 13)
        Me.NameLabel.TabIndex = 74
        Me.NameLabel.Text = "Name"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(486, 428)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 76
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(582, 428)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 75
        Me.BTNSave.Text = "Save"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(4, 26)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(666, 20)
        Me.NameValue.TabIndex = 78
        '
        'NTabControl1
        '
        Me.NTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NTabControl1.Location = New System.Drawing.Point(1, 2)
        Me.NTabControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.NTabControl1.Name = "NTabControl1"
        Me.NTabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.NTabControl1.SelectedTabPage = Me.BasicDataTAB
        Me.NTabControl1.Size = New System.Drawing.Size(680, 417)
        Me.NTabControl1.TabIndex = 79
        Me.NTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BasicDataTAB, Me.CalendarTAB, Me.MembersTAB})
        '
        'BasicDataTAB
        '
        Me.BasicDataTAB.Controls.Add(Me.DescriptionLabel)
        Me.BasicDataTAB.Controls.Add(Me.DescriptionValue)
        Me.BasicDataTAB.Controls.Add(Me.ActiveCB)
        Me.BasicDataTAB.Controls.Add(Me.NameLabel)
        Me.BasicDataTAB.Controls.Add(Me.NameValue)
        Me.BasicDataTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.BasicDataTAB.Name = "BasicDataTAB"
        Me.BasicDataTAB.Size = New System.Drawing.Size(674, 389)
        Me.BasicDataTAB.Text = "Basic Data"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(4, 50)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 80
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(4, 77)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(666, 286)
        Me.DescriptionValue.TabIndex = 81
        '
        'ActiveCB
        '
        Me.ActiveCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActiveCB.Location = New System.Drawing.Point(2, 368)
        Me.ActiveCB.Margin = New System.Windows.Forms.Padding(2)
        Me.ActiveCB.Name = "ActiveCB"
        Me.ActiveCB.Properties.Caption = "ActiveCB"
        Me.ActiveCB.Size = New System.Drawing.Size(70, 19)
        Me.ActiveCB.TabIndex = 79
        '
        'CalendarTAB
        '
        Me.CalendarTAB.Controls.Add(Me.Calendar)
        Me.CalendarTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.CalendarTAB.Name = "CalendarTAB"
        Me.CalendarTAB.Size = New System.Drawing.Size(674, 389)
        Me.CalendarTAB.Text = "Calendar"
        '
        'Calendar
        '
        Me.Calendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Calendar.Location = New System.Drawing.Point(0, 0)
        Me.Calendar.Name = "Calendar"
        Me.Calendar.ShowNavigator = False
        Me.Calendar.Size = New System.Drawing.Size(674, 389)
        Me.Calendar.TabIndex = 4
        '
        'MembersTAB
        '
        Me.MembersTAB.Controls.Add(Me.DragDrop_AgentList)
        Me.MembersTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.MembersTAB.Name = "MembersTAB"
        Me.MembersTAB.Size = New System.Drawing.Size(674, 389)
        Me.MembersTAB.Text = "Members"
        '
        'DragDrop_AgentList
        '
        Me.DragDrop_AgentList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DragDrop_AgentList.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_AgentList.Name = "DragDrop_AgentList"
        Me.DragDrop_AgentList.Size = New System.Drawing.Size(674, 389)
        Me.DragDrop_AgentList.TabIndex = 0
        '
        'UserProfileGroupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.NTabControl1)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "UserProfileGroupForm"
        Me.Text = "AgentProfileForm"
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NTabControl1.ResumeLayout(False)
        Me.BasicDataTAB.ResumeLayout(False)
        Me.BasicDataTAB.PerformLayout()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActiveCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CalendarTAB.ResumeLayout(False)
        Me.MembersTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents BasicDataTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents CalendarTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents MembersTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ActiveCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents Calendar As myCCControls.CalendarControl_AgentProfile
    Friend WithEvents DragDrop_AgentList As myCCControls.DragDrop_AgentListControl
End Class
