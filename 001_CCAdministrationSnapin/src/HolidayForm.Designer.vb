<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HolidayForm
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
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.DescriptionValue = New DevExpress.XtraEditors.TextEdit()
        Me.OpenHoursCalendar = New myCCControls.CalendarControl_Holidays()
        Me.ImportBTN = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(6, 15)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 72
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(573, 412)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 13
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(669, 412)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 12
        Me.BTNSave.Text = "Save"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(109, 12)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(650, 20)
        Me.DescriptionValue.TabIndex = 71
        '
        'OpenHoursCalendar
        '
        Me.OpenHoursCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OpenHoursCalendar.Location = New System.Drawing.Point(6, 37)
        Me.OpenHoursCalendar.Name = "OpenHoursCalendar"
        Me.OpenHoursCalendar.ShowNavigator = True
        Me.OpenHoursCalendar.Size = New System.Drawing.Size(753, 369)
        Me.OpenHoursCalendar.TabIndex = 73
        '
        'ImportBTN
        '
        Me.ImportBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportBTN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ImportBTN.Location = New System.Drawing.Point(362, 412)
        Me.ImportBTN.Name = "ImportBTN"
        Me.ImportBTN.Size = New System.Drawing.Size(206, 23)
        Me.ImportBTN.TabIndex = 74
        Me.ImportBTN.Text = "Import"
        '
        'HolidayForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(771, 440)
        Me.Controls.Add(Me.ImportBTN)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.DescriptionValue)
        Me.Controls.Add(Me.OpenHoursCalendar)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.IconOptions.ShowIcon = False
        Me.Name = "HolidayForm"
        Me.Text = "HolidayForm"
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OpenHoursCalendar As myCCControls.CalendarControl_Holidays
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ImportBTN As DevExpress.XtraEditors.SimpleButton
End Class
