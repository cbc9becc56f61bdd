<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CrystalReportForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.BTNCreateReport = New DevExpress.XtraEditors.SimpleButton()
        Me.TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.BaseDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ColorschemeCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ColorSchemeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CultureCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CultureLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ImportBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.DescriptionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.NameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ReportTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Reporting = New wellevex.Reporting.Reporting()
        Me.AutoCreateTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OpenHoursCalendar = New myCCControls.Calendar_CrystalReportRenderingControl()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.BaseDataTAB.SuspendLayout()
        CType(Me.ColorschemeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportTAB.SuspendLayout()
        Me.AutoCreateTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'BTNCreateReport
        '
        Me.BTNCreateReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCreateReport.Location = New System.Drawing.Point(340, 345)
        Me.BTNCreateReport.Margin = New System.Windows.Forms.Padding(2)
        Me.BTNCreateReport.Name = "BTNCreateReport"
        Me.BTNCreateReport.Size = New System.Drawing.Size(180, 23)
        Me.BTNCreateReport.TabIndex = 4
        Me.BTNCreateReport.Text = "Create Report"
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Location = New System.Drawing.Point(1, 0)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.TabControl.SelectedTabPage = Me.BaseDataTAB
        Me.TabControl.Size = New System.Drawing.Size(720, 339)
        Me.TabControl.TabIndex = 5
        Me.TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BaseDataTAB, Me.ReportTAB, Me.AutoCreateTAB})
        '
        'BaseDataTAB
        '
        Me.BaseDataTAB.Controls.Add(Me.ColorschemeCB)
        Me.BaseDataTAB.Controls.Add(Me.ColorSchemeLBL)
        Me.BaseDataTAB.Controls.Add(Me.CultureCB)
        Me.BaseDataTAB.Controls.Add(Me.CultureLBL)
        Me.BaseDataTAB.Controls.Add(Me.ImportBTN)
        Me.BaseDataTAB.Controls.Add(Me.DescriptionValue)
        Me.BaseDataTAB.Controls.Add(Me.DescriptionLBL)
        Me.BaseDataTAB.Controls.Add(Me.NameValue)
        Me.BaseDataTAB.Controls.Add(Me.NameLBL)
        Me.BaseDataTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.BaseDataTAB.Name = "BaseDataTAB"
        Me.BaseDataTAB.Size = New System.Drawing.Size(714, 311)
        Me.BaseDataTAB.Text = "Basic Data"
        '
        'ColorschemeCB
        '
        Me.ColorschemeCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorschemeCB.Location = New System.Drawing.Point(111, 57)
        Me.ColorschemeCB.Name = "ColorschemeCB"
        Me.ColorschemeCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorschemeCB.Size = New System.Drawing.Size(598, 20)
        Me.ColorschemeCB.TabIndex = 25
        '
        'ColorSchemeLBL
        '
        Me.ColorSchemeLBL.Location = New System.Drawing.Point(6, 59)
        Me.ColorSchemeLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ColorSchemeLBL.Name = "ColorSchemeLBL"
        Me.ColorSchemeLBL.Size = New System.Drawing.Size(31, 13)
        Me.ColorSchemeLBL.TabIndex = 24
        Me.ColorSchemeLBL.Text = "Label1"
        '
        'CultureCB
        '
        Me.CultureCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureCB.Location = New System.Drawing.Point(111, 31)
        Me.CultureCB.Name = "CultureCB"
        Me.CultureCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CultureCB.Size = New System.Drawing.Size(598, 20)
        Me.CultureCB.TabIndex = 23
        '
        'CultureLBL
        '
        Me.CultureLBL.Location = New System.Drawing.Point(6, 33)
        Me.CultureLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.CultureLBL.Name = "CultureLBL"
        Me.CultureLBL.Size = New System.Drawing.Size(31, 13)
        Me.CultureLBL.TabIndex = 21
        Me.CultureLBL.Text = "Label1"
        '
        'ImportBTN
        '
        Me.ImportBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportBTN.Location = New System.Drawing.Point(618, 283)
        Me.ImportBTN.Name = "ImportBTN"
        Me.ImportBTN.Size = New System.Drawing.Size(90, 23)
        Me.ImportBTN.TabIndex = 20
        Me.ImportBTN.Text = "Save"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.CausesValidation = False
        Me.DescriptionValue.Location = New System.Drawing.Point(111, 82)
        Me.DescriptionValue.Margin = New System.Windows.Forms.Padding(2)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(598, 196)
        Me.DescriptionValue.TabIndex = 3
        '
        'DescriptionLBL
        '
        Me.DescriptionLBL.Location = New System.Drawing.Point(6, 85)
        Me.DescriptionLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.DescriptionLBL.Name = "DescriptionLBL"
        Me.DescriptionLBL.Size = New System.Drawing.Size(31, 13)
        Me.DescriptionLBL.TabIndex = 2
        Me.DescriptionLBL.Text = "Label2"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(111, 6)
        Me.NameValue.Margin = New System.Windows.Forms.Padding(2)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(598, 20)
        Me.NameValue.TabIndex = 1
        '
        'NameLBL
        '
        Me.NameLBL.Location = New System.Drawing.Point(4, 6)
        Me.NameLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.NameLBL.Name = "NameLBL"
        Me.NameLBL.Size = New System.Drawing.Size(31, 13)
        Me.NameLBL.TabIndex = 0
        Me.NameLBL.Text = "Label1"
        '
        'ReportTAB
        '
        Me.ReportTAB.Controls.Add(Me.Reporting)
        Me.ReportTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.ReportTAB.Name = "ReportTAB"
        Me.ReportTAB.Size = New System.Drawing.Size(714, 311)
        Me.ReportTAB.Text = "Report"
        '
        'Reporting
        '
        Me.Reporting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Reporting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Reporting.Location = New System.Drawing.Point(0, 0)
        Me.Reporting.MustCreateForSave = False
        Me.Reporting.Name = "Reporting"
        Me.Reporting.Report = Nothing
        Me.Reporting.ReportCulture = New System.Globalization.CultureInfo("en-US")
        Me.Reporting.ShowReportOnly = False
        Me.Reporting.Size = New System.Drawing.Size(714, 311)
        Me.Reporting.SkinSearchPath = ""
        Me.Reporting.TabIndex = 0
        '
        'AutoCreateTAB
        '
        Me.AutoCreateTAB.Controls.Add(Me.OpenHoursCalendar)
        Me.AutoCreateTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.AutoCreateTAB.Name = "AutoCreateTAB"
        Me.AutoCreateTAB.Size = New System.Drawing.Size(714, 311)
        Me.AutoCreateTAB.Text = "Automatic Creation"
        '
        'OpenHoursCalendar
        '
        Me.OpenHoursCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenHoursCalendar.Location = New System.Drawing.Point(0, 0)
        Me.OpenHoursCalendar.Name = "OpenHoursCalendar"
        Me.OpenHoursCalendar.Permissions = Nothing
        Me.OpenHoursCalendar.ShowNavigator = False
        Me.OpenHoursCalendar.Size = New System.Drawing.Size(714, 311)
        Me.OpenHoursCalendar.TabIndex = 0
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(621, 344)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 19
        Me.BTNSave.Text = "Save"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(525, 345)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 20
        Me.BTNCancel.Text = "Cancel"
        '
        'CrystalReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 378)
        Me.Controls.Add(Me.BTNCreateReport)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CrystalReportForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ReportForm"
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.BaseDataTAB.ResumeLayout(False)
        Me.BaseDataTAB.PerformLayout()
        CType(Me.ColorschemeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportTAB.ResumeLayout(False)
        Me.AutoCreateTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BTNCreateReport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents ReportTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AutoCreateTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BaseDataTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents DescriptionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ImportBTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CultureLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CultureCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents OpenHoursCalendar As myCCControls.Calendar_CrystalReportRenderingControl
    Friend WithEvents ColorschemeCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ColorSchemeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Reporting As wellevex.Reporting.Reporting
End Class
