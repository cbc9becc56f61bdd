<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseCalendarControl(Of T As Class)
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
        Me.components = New System.ComponentModel.Container()
        Dim TimeRuler1 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Dim TimeRuler2 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Dim TimeRuler3 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Me.Scheduler = New DevExpress.XtraScheduler.SchedulerControl()
        Me.Storage = New DevExpress.XtraScheduler.SchedulerStorage(Me.components)
        Me.Navigator = New DevExpress.XtraScheduler.DateNavigator()
        CType(Me.Scheduler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Storage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Navigator.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Scheduler
        '
        Me.Scheduler.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Scheduler.DataStorage = Me.Storage
        Me.Scheduler.Location = New System.Drawing.Point(3, 3)
        Me.Scheduler.Name = "Scheduler"
        Me.Scheduler.Size = New System.Drawing.Size(586, 309)
        Me.Scheduler.Start = New Date(2016, 12, 21, 0, 0, 0, 0)
        Me.Scheduler.TabIndex = 0
        Me.Scheduler.Text = "SchedulerControl1"
        Me.Scheduler.Views.DayView.TimeRulers.Add(TimeRuler1)
        Me.Scheduler.Views.FullWeekView.Enabled = True
        Me.Scheduler.Views.FullWeekView.TimeRulers.Add(TimeRuler2)
        Me.Scheduler.Views.GanttView.Enabled = False
        Me.Scheduler.Views.WorkWeekView.TimeRulers.Add(TimeRuler3)
        '
        'Navigator
        '
        Me.Navigator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Navigator.CalendarAppearance.DayCellSpecial.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.Navigator.CalendarAppearance.DayCellSpecial.Options.UseFont = True
        Me.Navigator.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Navigator.CellPadding = New System.Windows.Forms.Padding(2)
        Me.Navigator.Cursor = System.Windows.Forms.Cursors.Default
        Me.Navigator.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.Navigator.Location = New System.Drawing.Point(0, 309)
        Me.Navigator.Name = "Navigator"
        Me.Navigator.SchedulerControl = Me.Scheduler
        Me.Navigator.Size = New System.Drawing.Size(592, 197)
        Me.Navigator.TabIndex = 1
        '
        'BaseCalendarControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Navigator)
        Me.Controls.Add(Me.Scheduler)
        Me.Name = "BaseCalendarControl"
        Me.Size = New System.Drawing.Size(592, 506)
        CType(Me.Scheduler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Storage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Navigator.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Scheduler As DevExpress.XtraScheduler.SchedulerControl
    Friend WithEvents Storage As DevExpress.XtraScheduler.SchedulerStorage
    Friend WithEvents Navigator As DevExpress.XtraScheduler.DateNavigator

End Class
