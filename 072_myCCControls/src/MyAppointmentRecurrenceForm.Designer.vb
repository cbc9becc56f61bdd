Partial Class MyAppointmentRecurrenceForm
    Inherits DevExpress.XtraScheduler.UI.AppointmentRecurrenceForm

    Private Sub InitializeComponent()
        CType(Me.grpAptTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRecurrencePattern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRecurrenceRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtRangeStart.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtRangeStart.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtRangeEnd.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtRangeEnd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtStartTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edtEndTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinRangeOccurrencesCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNoEndDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEndByDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDaily.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWeekly.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMonthly.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkYearly.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEndAfterNumberOfOccurrences.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(432, 352)
        Me.btnOk.Size = New System.Drawing.Size(90, 23)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(334, 352)
        Me.btnCancel.Size = New System.Drawing.Size(90, 23)
        '
        'btnRemoveRecurrence
        '
        Me.btnRemoveRecurrence.Location = New System.Drawing.Point(16, 352)
        '
        'edtRangeStart
        '
        Me.edtRangeStart.EditValue = New Date(0L)
        '
        'edtRangeEnd
        '
        Me.edtRangeEnd.EditValue = New Date(0L)
        '
        'edtStartTime
        '
        Me.edtStartTime.EditValue = New Date(0L)
        '
        'edtEndTime
        '
        Me.edtEndTime.EditValue = New Date(1, 1, 1, 0, 30, 0, 0)
        '
        'spinRangeOccurrencesCount
        '
        Me.spinRangeOccurrencesCount.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spinRangeOccurrencesCount.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spinRangeOccurrencesCount.Properties.Mask.EditMask = "N00"
        '
        'weeklyRecurrenceControl1
        '
        Me.weeklyRecurrenceControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.weeklyRecurrenceControl1.Appearance.Options.UseBackColor = True
        '
        'monthlyRecurrenceControl1
        '
        Me.monthlyRecurrenceControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.monthlyRecurrenceControl1.Appearance.Options.UseBackColor = True
        '
        'yearlyRecurrenceControl1
        '
        Me.yearlyRecurrenceControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.yearlyRecurrenceControl1.Appearance.Options.UseBackColor = True
        '
        'MyAppointmentRecurrenceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(538, 390)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "MyAppointmentRecurrenceForm"
        CType(Me.grpAptTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRecurrencePattern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRecurrenceRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtRangeStart.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtRangeStart.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtRangeEnd.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtRangeEnd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtStartTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edtEndTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinRangeOccurrencesCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNoEndDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEndByDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDaily.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWeekly.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMonthly.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkYearly.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEndAfterNumberOfOccurrences.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
