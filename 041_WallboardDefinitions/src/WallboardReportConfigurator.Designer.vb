<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WallboardReportConfigurator
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Reporting = New wellevex.Reporting.Reporting()
        Me.BTNCreateReport = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.ReportTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.ParameterTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.RenderReportTimeSpanTimeEdit = New DevExpress.XtraEditors.TimeEdit()
        Me.RenderReportTimeSpanLabel = New DevExpress.XtraEditors.LabelControl()
        Me.GROUP_TIME_COUNTLabel = New DevExpress.XtraEditors.LabelControl()
        Me.GROUP_TIME_TYPELable = New DevExpress.XtraEditors.LabelControl()
        Me.GROUP_TIME_COUNTTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.GROUP_TIME_TYPECheckBox = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.ReportTabPage.SuspendLayout()
        Me.ParameterTabPage.SuspendLayout()
        CType(Me.RenderReportTimeSpanTimeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GROUP_TIME_COUNTTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GROUP_TIME_TYPECheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Reporting
        '
        Me.Reporting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Reporting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Reporting.Location = New System.Drawing.Point(0, 0)
        Me.Reporting.MustCreateForSave = False
        Me.Reporting.Name = "Reporting"
        Me.Reporting.Report = Nothing
        Me.Reporting.ShowReportOnly = False
        Me.Reporting.Size = New System.Drawing.Size(441, 259)
        Me.Reporting.SkinSearchPath = ""
        Me.Reporting.TabIndex = 0
        '
        'BTNCreateReport
        '
        Me.BTNCreateReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCreateReport.Location = New System.Drawing.Point(98, 293)
        Me.BTNCreateReport.Name = "BTNCreateReport"
        Me.BTNCreateReport.Size = New System.Drawing.Size(142, 23)
        Me.BTNCreateReport.TabIndex = 1
        Me.BTNCreateReport.Text = "SimpleButton1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Location = New System.Drawing.Point(261, 293)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 2
        Me.BTNCancel.Text = "SimpleButton1"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(361, 293)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(75, 23)
        Me.BTNSave.TabIndex = 3
        Me.BTNSave.Text = "SimpleButton1"
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedTabPage = Me.ReportTabPage
        Me.TabControl.Size = New System.Drawing.Size(447, 287)
        Me.TabControl.TabIndex = 4
        Me.TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.ReportTabPage, Me.ParameterTabPage})
        '
        'ReportTabPage
        '
        Me.ReportTabPage.Controls.Add(Me.Reporting)
        Me.ReportTabPage.Name = "ReportTabPage"
        Me.ReportTabPage.Size = New System.Drawing.Size(441, 259)
        Me.ReportTabPage.Text = "ReportTabPage"
        '
        'ParameterTabPage
        '
        Me.ParameterTabPage.Controls.Add(Me.RenderReportTimeSpanTimeEdit)
        Me.ParameterTabPage.Controls.Add(Me.RenderReportTimeSpanLabel)
        Me.ParameterTabPage.Controls.Add(Me.GROUP_TIME_COUNTLabel)
        Me.ParameterTabPage.Controls.Add(Me.GROUP_TIME_TYPELable)
        Me.ParameterTabPage.Controls.Add(Me.GROUP_TIME_COUNTTextEdit)
        Me.ParameterTabPage.Controls.Add(Me.GROUP_TIME_TYPECheckBox)
        Me.ParameterTabPage.Name = "ParameterTabPage"
        Me.ParameterTabPage.Size = New System.Drawing.Size(441, 259)
        Me.ParameterTabPage.Text = "ParameterTabPage"
        '
        'RenderReportTimeSpanTimeEdit
        '
        Me.RenderReportTimeSpanTimeEdit.EditValue = New Date(2012, 10, 15, 1, 0, 0, 0)
        Me.RenderReportTimeSpanTimeEdit.Location = New System.Drawing.Point(232, 15)
        Me.RenderReportTimeSpanTimeEdit.Name = "RenderReportTimeSpanTimeEdit"
        Me.RenderReportTimeSpanTimeEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RenderReportTimeSpanTimeEdit.Size = New System.Drawing.Size(85, 20)
        Me.RenderReportTimeSpanTimeEdit.TabIndex = 5
        '
        'RenderReportTimeSpanLabel
        '
        Me.RenderReportTimeSpanLabel.Location = New System.Drawing.Point(11, 18)
        Me.RenderReportTimeSpanLabel.Name = "RenderReportTimeSpanLabel"
        Me.RenderReportTimeSpanLabel.Size = New System.Drawing.Size(66, 13)
        Me.RenderReportTimeSpanLabel.TabIndex = 4
        Me.RenderReportTimeSpanLabel.Text = "LabelControl1"
        '
        'GROUP_TIME_COUNTLabel
        '
        Me.GROUP_TIME_COUNTLabel.Location = New System.Drawing.Point(11, 58)
        Me.GROUP_TIME_COUNTLabel.Name = "GROUP_TIME_COUNTLabel"
        Me.GROUP_TIME_COUNTLabel.Size = New System.Drawing.Size(66, 13)
        Me.GROUP_TIME_COUNTLabel.TabIndex = 3
        Me.GROUP_TIME_COUNTLabel.Text = "LabelControl2"
        '
        'GROUP_TIME_TYPELable
        '
        Me.GROUP_TIME_TYPELable.Location = New System.Drawing.Point(11, 38)
        Me.GROUP_TIME_TYPELable.Name = "GROUP_TIME_TYPELable"
        Me.GROUP_TIME_TYPELable.Size = New System.Drawing.Size(66, 13)
        Me.GROUP_TIME_TYPELable.TabIndex = 2
        Me.GROUP_TIME_TYPELable.Text = "LabelControl1"
        '
        'GROUP_TIME_COUNTTextEdit
        '
        Me.GROUP_TIME_COUNTTextEdit.Location = New System.Drawing.Point(232, 55)
        Me.GROUP_TIME_COUNTTextEdit.Name = "GROUP_TIME_COUNTTextEdit"
        Me.GROUP_TIME_COUNTTextEdit.Properties.Mask.EditMask = "d"
        Me.GROUP_TIME_COUNTTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.GROUP_TIME_COUNTTextEdit.Size = New System.Drawing.Size(85, 20)
        Me.GROUP_TIME_COUNTTextEdit.TabIndex = 1
        '
        'GROUP_TIME_TYPECheckBox
        '
        Me.GROUP_TIME_TYPECheckBox.Location = New System.Drawing.Point(232, 35)
        Me.GROUP_TIME_TYPECheckBox.Name = "GROUP_TIME_TYPECheckBox"
        Me.GROUP_TIME_TYPECheckBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GROUP_TIME_TYPECheckBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.GROUP_TIME_TYPECheckBox.Size = New System.Drawing.Size(85, 20)
        Me.GROUP_TIME_TYPECheckBox.TabIndex = 0
        '
        'WallboardReportConfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 328)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNCreateReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "WallboardReportConfigurator"
        Me.Text = "WallboardReportConfigurator"
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.ReportTabPage.ResumeLayout(False)
        Me.ParameterTabPage.ResumeLayout(False)
        Me.ParameterTabPage.PerformLayout()
        CType(Me.RenderReportTimeSpanTimeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GROUP_TIME_COUNTTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GROUP_TIME_TYPECheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Reporting As wellevex.Reporting.Reporting
    Friend WithEvents BTNCreateReport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents ReportTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ParameterTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GROUP_TIME_COUNTLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GROUP_TIME_TYPELable As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GROUP_TIME_COUNTTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GROUP_TIME_TYPECheckBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents RenderReportTimeSpanLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RenderReportTimeSpanTimeEdit As DevExpress.XtraEditors.TimeEdit
End Class
