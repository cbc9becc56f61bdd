Partial Public Class ReportPrintPreviewControl

    ''' <summary>
    ''' The preview's controls: the print preview ribbon on top (its page with the save, navigation,
    ''' zoom and background groups and the scheduler switch), the status bar at the bottom, and the
    ''' document viewer and the render calendar sharing the space between them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.PrintPreviewRibbonPage = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPage()
        Me.SaveReportRibbonPageGroup = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.NavigationRibbonPageGroup = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.ZoomRibbonPageGroup = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.BackgroundRibbonPageGroup = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup2 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup3 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup4 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup7 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup8 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.SaveReportBarButtonItem = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.SaveReportAsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ParametersPreviewBarItem = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.SchedulerBarCheckItem = New DevExpress.XtraBars.BarCheckItem()
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.DocumentViewer = New DevExpress.XtraPrinting.Preview.DocumentViewer()
        Me.RenderScheduler = New myCCControls.CalendarControl_ReportRendering()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.SaveReportBarButtonItem, Me.SaveReportAsBarButtonItem, Me.ParametersPreviewBarItem, Me.SchedulerBarCheckItem})
        Me.RibbonControl1.Pages.Add(Me.PrintPreviewRibbonPage)
        Me.RibbonControl1.StatusBar = Me.RibbonStatusBar1
        Me.PrintPreviewRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.SaveReportRibbonPageGroup, Me.PrintPreviewRibbonPageGroup2, Me.PrintPreviewRibbonPageGroup3, Me.PrintPreviewRibbonPageGroup4, Me.NavigationRibbonPageGroup, Me.ZoomRibbonPageGroup, Me.BackgroundRibbonPageGroup, Me.PrintPreviewRibbonPageGroup7, Me.PrintPreviewRibbonPageGroup8})
        Me.SaveReportRibbonPageGroup.ItemLinks.AddRange(New DevExpress.XtraBars.BarItem() {Me.SaveReportBarButtonItem, Me.SaveReportAsBarButtonItem})
        Me.PrintPreviewRibbonPageGroup2.ItemLinks.AddRange(New DevExpress.XtraBars.BarItem() {Me.ParametersPreviewBarItem, Me.SchedulerBarCheckItem})
        Me.RibbonStatusBar1.Ribbon = Me.RibbonControl1
        '
        'DocumentViewer and RenderScheduler
        '
        Me.DocumentViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RenderScheduler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RenderScheduler.Visible = False
        '
        'ReportPrintPreviewControl
        '
        Me.Controls.Add(Me.DocumentViewer)
        Me.Controls.Add(Me.RenderScheduler)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "ReportPrintPreviewControl"
        Me.Size = New System.Drawing.Size(900, 600)
        Me.ResumeLayout(False)
    End Sub

End Class
