Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarCheckItem7)
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarCheckItem8)
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarEditItem1, True)
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarEditItem2)
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarEditItem3, True)
        Me.XrDesignRibbonPageGroup18.ItemLinks.Add(Me.CommandBarEditItem4)
        Me.XrDesignRibbonPageGroup18.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.TableSizeAndCellSize
        Me.XrDesignRibbonPageGroup18.Name = "XrDesignRibbonPageGroup18"
        Me.XrDesignRibbonPageGroup18.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup18.Text = "Zellengröße"
        '
        'RibbonPageCategory2
        '
        Me.RibbonPageCategory2.AutoStretchPageHeaders = True
        Me.RibbonPageCategory2.Color = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.RibbonPageCategory2.Name = "RibbonPageCategory2"
        Me.RibbonPageCategory2.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage8})
        Me.RibbonPageCategory2.Text = "Tabellentools"
        Me.RibbonPageCategory2.Visible = False
        '
        'RibbonPage8
        '
        Me.RibbonPage8.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup19, Me.XrDesignRibbonPageGroup20, Me.XrDesignRibbonPageGroup21, Me.XrDesignRibbonPageGroup22, Me.XrDesignRibbonPageGroup23})
        Me.RibbonPage8.Name = "RibbonPage8"
        Me.RibbonPage8.Text = "Design"
        Me.RibbonPage8.Visible = False
        '
        'XrDesignRibbonPageGroup19
        '
        Me.XrDesignRibbonPageGroup19.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup19.ItemLinks.Add(Me.CommandBarItem76)
        Me.XrDesignRibbonPageGroup19.ItemLinks.Add(Me.CommandBarItem77)
        Me.XrDesignRibbonPageGroup19.ItemLinks.Add(Me.CommandBarItem75)
        Me.XrDesignRibbonPageGroup19.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.SelectionTool
        Me.XrDesignRibbonPageGroup19.Name = "XrDesignRibbonPageGroup19"
        Me.XrDesignRibbonPageGroup19.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup19.Text = "Auswählen"
        '
        'XrDesignRibbonPageGroup20
        '
        Me.XrDesignRibbonPageGroup20.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup20.ItemLinks.Add(Me.CommandBarItem82)
        Me.XrDesignRibbonPageGroup20.ItemLinks.Add(Me.CommandBarItem83)
        Me.XrDesignRibbonPageGroup20.ItemLinks.Add(Me.CommandBarItem84)
        Me.XrDesignRibbonPageGroup20.ItemLinks.Add(Me.CommandBarItem85)
        Me.XrDesignRibbonPageGroup20.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.InsertTool
        Me.XrDesignRibbonPageGroup20.Name = "XrDesignRibbonPageGroup20"
        Me.XrDesignRibbonPageGroup20.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup20.Text = "Einfügen"
        '
        'XrDesignRibbonPageGroup21
        '
        Me.XrDesignRibbonPageGroup21.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup21.ItemLinks.Add(Me.CommandBarItem78)
        Me.XrDesignRibbonPageGroup21.ItemLinks.Add(Me.CommandBarItem79)
        Me.XrDesignRibbonPageGroup21.ItemLinks.Add(Me.CommandBarItem80)
        Me.XrDesignRibbonPageGroup21.ItemLinks.Add(Me.CommandBarItem81)
        Me.XrDesignRibbonPageGroup21.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.DeleteTool
        Me.XrDesignRibbonPageGroup21.Name = "XrDesignRibbonPageGroup21"
        Me.XrDesignRibbonPageGroup21.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup21.Text = "Löschen"
        '
        'XrDesignRibbonPageGroup22
        '
        Me.XrDesignRibbonPageGroup22.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup22.ItemLinks.Add(Me.CommandBarItem88)
        Me.XrDesignRibbonPageGroup22.ItemLinks.Add(Me.CommandBarItem89)
        Me.XrDesignRibbonPageGroup22.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.MergeTool
        Me.XrDesignRibbonPageGroup22.Name = "XrDesignRibbonPageGroup22"
        Me.XrDesignRibbonPageGroup22.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup22.Text = "Zusammenführen"
        '
        'XrDesignRibbonPageGroup23
        '
        Me.XrDesignRibbonPageGroup23.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup23.ItemLinks.Add(Me.CommandBarItem86)
        Me.XrDesignRibbonPageGroup23.ItemLinks.Add(Me.CommandBarItem87)
        Me.XrDesignRibbonPageGroup23.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.UnmergeTool
        Me.XrDesignRibbonPageGroup23.Name = "XrDesignRibbonPageGroup23"
        Me.XrDesignRibbonPageGroup23.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup23.Text = "Verteilen"
        '
        'RibbonPageCategory3
        '
        Me.RibbonPageCategory3.AutoStretchPageHeaders = True
        Me.RibbonPageCategory3.Color = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.RibbonPageCategory3.Name = "RibbonPageCategory3"
        Me.RibbonPageCategory3.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage9})
        Me.RibbonPageCategory3.Text = "Diagrammtools"
        Me.RibbonPageCategory3.Visible = False
        '
        'RibbonPage9
        '
        Me.RibbonPage9.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup24, Me.XrDesignRibbonPageGroup25, Me.XrDesignRibbonPageGroup26, Me.XrDesignRibbonPageGroup27, Me.XrDesignRibbonPageGroup28})
        Me.RibbonPage9.Name = "RibbonPage9"
        Me.RibbonPage9.Text = "Design"
        Me.RibbonPage9.Visible = False
        '
        'XrDesignRibbonPageGroup24
        '
        Me.XrDesignRibbonPageGroup24.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup24.ItemLinks.Add(Me.CommandBarItem103)
        Me.XrDesignRibbonPageGroup24.ItemLinks.Add(Me.CommandBarItem102)
        Me.XrDesignRibbonPageGroup24.ItemLinks.Add(Me.CommandBarItem101)
        Me.XrDesignRibbonPageGroup24.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ChartLayout
        Me.XrDesignRibbonPageGroup24.Name = "XrDesignRibbonPageGroup24"
        Me.XrDesignRibbonPageGroup24.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup24.Text = "Layout"
        '
        'XrDesignRibbonPageGroup25
        '
        Me.XrDesignRibbonPageGroup25.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup25.ItemLinks.Add(Me.CommandBarItem104)
        Me.XrDesignRibbonPageGroup25.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Data
        Me.XrDesignRibbonPageGroup25.Name = "XrDesignRibbonPageGroup25"
        Me.XrDesignRibbonPageGroup25.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup25.Text = "Daten"
        '
        'XrDesignRibbonPageGroup26
        '
        Me.XrDesignRibbonPageGroup26.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem106)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem107)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem108)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem109)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem110)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem111)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem112)
        Me.XrDesignRibbonPageGroup26.ItemLinks.Add(Me.CommandBarItem113)
        Me.XrDesignRibbonPageGroup26.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ChartSeries
        Me.XrDesignRibbonPageGroup26.Name = "XrDesignRibbonPageGroup26"
        Me.XrDesignRibbonPageGroup26.Text = "Serie"
        '
        'XrDesignRibbonPageGroup27
        '
        Me.XrDesignRibbonPageGroup27.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup27.ItemLinks.Add(Me.CommandBarItem114)
        Me.XrDesignRibbonPageGroup27.ItemLinks.Add(Me.CommandBarItem115)
        Me.XrDesignRibbonPageGroup27.ItemLinks.Add(Me.CommandBarItem116)
        Me.XrDesignRibbonPageGroup27.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ChartCaptions
        Me.XrDesignRibbonPageGroup27.Name = "XrDesignRibbonPageGroup27"
        Me.XrDesignRibbonPageGroup27.Text = "Anmerkungen"
        '
        'XrDesignRibbonPageGroup28
        '
        Me.XrDesignRibbonPageGroup28.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup28.ItemLinks.Add(Me.CommandBarItem105)
        Me.XrDesignRibbonPageGroup28.ItemLinks.Add(Me.CommandGalleryBarItem3)
        Me.XrDesignRibbonPageGroup28.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Appearance
        Me.XrDesignRibbonPageGroup28.Name = "XrDesignRibbonPageGroup28"
        Me.XrDesignRibbonPageGroup28.Text = "Aussehen"
        '
        'RibbonPageCategory4
        '
        Me.RibbonPageCategory4.AutoStretchPageHeaders = True
        Me.RibbonPageCategory4.Color = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.RibbonPageCategory4.Name = "RibbonPageCategory4"
        Me.RibbonPageCategory4.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage10})
        Me.RibbonPageCategory4.Text = "Pivot-Grid-Tools"
        Me.RibbonPageCategory4.Visible = False
        '
        'RibbonPage10
        '
        Me.RibbonPage10.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup29, Me.XrDesignRibbonPageGroup30, Me.XrDesignRibbonPageGroup31, Me.XrDesignRibbonPageGroup32})
        Me.RibbonPage10.Name = "RibbonPage10"
        Me.RibbonPage10.Text = "Design"
        Me.RibbonPage10.Visible = False
        '
        'XrDesignRibbonPageGroup29
        '
        Me.XrDesignRibbonPageGroup29.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup29.ItemLinks.Add(Me.CommandBarItem90)
        Me.XrDesignRibbonPageGroup29.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ChartLayout
        Me.XrDesignRibbonPageGroup29.Name = "XrDesignRibbonPageGroup29"
        Me.XrDesignRibbonPageGroup29.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup29.Text = "Layout"
        '
        'XrDesignRibbonPageGroup30
        '
        Me.XrDesignRibbonPageGroup30.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup30.ItemLinks.Add(Me.CommandBarItem91)
        Me.XrDesignRibbonPageGroup30.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Data
        Me.XrDesignRibbonPageGroup30.Name = "XrDesignRibbonPageGroup30"
        Me.XrDesignRibbonPageGroup30.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup30.Text = "Daten"
        '
        'XrDesignRibbonPageGroup31
        '
        Me.XrDesignRibbonPageGroup31.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup31.ItemLinks.Add(Me.CommandBarItem93)
        Me.XrDesignRibbonPageGroup31.ItemLinks.Add(Me.CommandBarItem92)
        Me.XrDesignRibbonPageGroup31.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.PivotGridFields
        Me.XrDesignRibbonPageGroup31.Name = "XrDesignRibbonPageGroup31"
        Me.XrDesignRibbonPageGroup31.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup31.Text = "Felder"
        '
        'XrDesignRibbonPageGroup32
        '
        Me.XrDesignRibbonPageGroup32.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem94)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem95)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem98, True)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem97)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem96)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem99, True)
        Me.XrDesignRibbonPageGroup32.ItemLinks.Add(Me.CommandBarItem100)
        Me.XrDesignRibbonPageGroup32.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.PivotGridPrintOptions
        Me.XrDesignRibbonPageGroup32.Name = "XrDesignRibbonPageGroup32"
        Me.XrDesignRibbonPageGroup32.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup32.Text = "Druckoptionen"
        '
        'RibbonPageCategory5
        '
        Me.RibbonPageCategory5.AutoStretchPageHeaders = True
        Me.RibbonPageCategory5.Color = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.RibbonPageCategory5.Name = "RibbonPageCategory5"
        Me.RibbonPageCategory5.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage11})
        Me.RibbonPageCategory5.Text = "Bar Code-Tools"
        Me.RibbonPageCategory5.Visible = False
        '
        'RibbonPage11
        '
        Me.RibbonPage11.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup33, Me.XrDesignRibbonPageGroup34})
        Me.RibbonPage11.Name = "RibbonPage11"
        Me.RibbonPage11.Text = "Design"
        Me.RibbonPage11.Visible = False
        '
        'XrDesignRibbonPageGroup33
        '
        Me.XrDesignRibbonPageGroup33.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup33.ItemLinks.Add(Me.CommandBarItem117)
        Me.XrDesignRibbonPageGroup33.ItemLinks.Add(Me.CommandBarItem118)
        Me.XrDesignRibbonPageGroup33.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        Me.XrDesignRibbonPageGroup33.Name = "XrDesignRibbonPageGroup33"
        Me.XrDesignRibbonPageGroup33.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup33.Text = "Ansicht"
        '
        'XrDesignRibbonPageGroup34
        '
        Me.XrDesignRibbonPageGroup34.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup34.ItemLinks.Add(Me.CommandGalleryBarItem2)
        Me.XrDesignRibbonPageGroup34.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.BarCodeSymbologies
        Me.XrDesignRibbonPageGroup34.Name = "XrDesignRibbonPageGroup34"
        Me.XrDesignRibbonPageGroup34.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup34.Text = "Symbologie"
        '
        'RibbonPageCategory6
        '
        Me.RibbonPageCategory6.AutoStretchPageHeaders = True
        Me.RibbonPageCategory6.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RibbonPageCategory6.Name = "RibbonPageCategory6"
        Me.RibbonPageCategory6.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage12})
        Me.RibbonPageCategory6.Text = "Gauge-Tools"
        Me.RibbonPageCategory6.Visible = False
        '
        'RibbonPage12
        '
        Me.RibbonPage12.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup35, Me.XrDesignRibbonPageGroup36})
        Me.RibbonPage12.Name = "RibbonPage12"
        Me.RibbonPage12.Text = "Design"
        Me.RibbonPage12.Visible = False
        '
        'XrDesignRibbonPageGroup35
        '
        Me.XrDesignRibbonPageGroup35.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup35.ItemLinks.Add(Me.CommandGalleryBarItem5)
        Me.XrDesignRibbonPageGroup35.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        Me.XrDesignRibbonPageGroup35.Name = "XrDesignRibbonPageGroup35"
        Me.XrDesignRibbonPageGroup35.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup35.Text = "Ansicht"
        '
        'XrDesignRibbonPageGroup36
        '
        Me.XrDesignRibbonPageGroup36.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup36.ItemLinks.Add(Me.CommandBarItem122)
        Me.XrDesignRibbonPageGroup36.ItemLinks.Add(Me.CommandBarItem123)
        Me.XrDesignRibbonPageGroup36.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.GaugeAppearance
        Me.XrDesignRibbonPageGroup36.Name = "XrDesignRibbonPageGroup36"
        Me.XrDesignRibbonPageGroup36.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup36.Text = "Thema"
        '
        'RibbonPageCategory7
        '
        Me.RibbonPageCategory7.AutoStretchPageHeaders = True
        Me.RibbonPageCategory7.Color = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.RibbonPageCategory7.Name = "RibbonPageCategory7"
        Me.RibbonPageCategory7.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage13})
        Me.RibbonPageCategory7.Text = "Sparkline-Tools"
        Me.RibbonPageCategory7.Visible = False
        '
        'RibbonPage13
        '
        Me.RibbonPage13.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup37, Me.XrDesignRibbonPageGroup38})
        Me.RibbonPage13.Name = "RibbonPage13"
        Me.RibbonPage13.Text = "Design"
        Me.RibbonPage13.Visible = False
        '
        'XrDesignRibbonPageGroup37
        '
        Me.XrDesignRibbonPageGroup37.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup37.ItemLinks.Add(Me.CommandBarItem121)
        Me.XrDesignRibbonPageGroup37.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Data
        Me.XrDesignRibbonPageGroup37.Name = "XrDesignRibbonPageGroup37"
        Me.XrDesignRibbonPageGroup37.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup37.Text = "Daten"
        '
        'XrDesignRibbonPageGroup38
        '
        Me.XrDesignRibbonPageGroup38.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup38.ItemLinks.Add(Me.CommandGalleryBarItem4)
        Me.XrDesignRibbonPageGroup38.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        Me.XrDesignRibbonPageGroup38.Name = "XrDesignRibbonPageGroup38"
        Me.XrDesignRibbonPageGroup38.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup38.Text = "Ansicht"
        '
        'RibbonPageCategory8
        '
        Me.RibbonPageCategory8.AutoStretchPageHeaders = True
        Me.RibbonPageCategory8.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RibbonPageCategory8.Name = "RibbonPageCategory8"
        Me.RibbonPageCategory8.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage14})
        Me.RibbonPageCategory8.Text = "Form-Werkzeuge"
        Me.RibbonPageCategory8.Visible = False
        '
        'RibbonPage14
        '
        Me.RibbonPage14.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup39})
        Me.RibbonPage14.Name = "RibbonPage14"
        Me.RibbonPage14.Text = "Design"
        Me.RibbonPage14.Visible = False
        '
        'XrDesignRibbonPageGroup39
        '
        Me.XrDesignRibbonPageGroup39.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup39.ItemLinks.Add(Me.CommandBarItem124)
        Me.XrDesignRibbonPageGroup39.ItemLinks.Add(Me.CommandGalleryBarItem6)
        Me.XrDesignRibbonPageGroup39.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        Me.XrDesignRibbonPageGroup39.Name = "XrDesignRibbonPageGroup39"
        Me.XrDesignRibbonPageGroup39.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup39.Text = "Ansicht"
        '
        'RibbonPageCategory9
        '
        Me.RibbonPageCategory9.AutoStretchPageHeaders = True
        Me.RibbonPageCategory9.Color = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(126, Byte), Integer))
        Me.RibbonPageCategory9.Name = "RibbonPageCategory9"
        Me.RibbonPageCategory9.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage15})
        Me.RibbonPageCategory9.Text = "Text-Tools"
        Me.RibbonPageCategory9.Visible = False
        '
        'RibbonPage15
        '
        Me.RibbonPage15.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup40, Me.XrDesignRibbonPageGroup41})
        Me.RibbonPage15.Name = "RibbonPage15"
        Me.RibbonPage15.Text = "Text"
        Me.RibbonPage15.Visible = False
        '
        'XrDesignRibbonPageGroup40
        '
        Me.XrDesignRibbonPageGroup40.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup40.ItemLinks.Add(Me.CommandBarItem119)
        Me.XrDesignRibbonPageGroup40.ItemLinks.Add(Me.CommandBarItem120)
        Me.XrDesignRibbonPageGroup40.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.RichTextDesign
        Me.XrDesignRibbonPageGroup40.Name = "XrDesignRibbonPageGroup40"
        Me.XrDesignRibbonPageGroup40.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup40.Text = "Design"
        '
        'XrDesignRibbonPageGroup41
        '
        Me.XrDesignRibbonPageGroup41.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup41.ItemLinks.Add(Me.CommandBarCheckItem3)
        Me.XrDesignRibbonPageGroup41.ItemLinks.Add(Me.CommandBarCheckItem4)
        Me.XrDesignRibbonPageGroup41.ItemLinks.Add(Me.CommandBarCheckItem5, True)
        Me.XrDesignRibbonPageGroup41.ItemLinks.Add(Me.CommandBarCheckItem6)
        Me.XrDesignRibbonPageGroup41.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Behavior
        Me.XrDesignRibbonPageGroup41.Name = "XrDesignRibbonPageGroup41"
        Me.XrDesignRibbonPageGroup41.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup41.Text = "Verhalten"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup1, Me.XrDesignRibbonPageGroup2, Me.XrDesignRibbonPageGroup3, Me.XrDesignRibbonPageGroup4, Me.XrDesignRibbonPageGroup5, Me.XrDesignRibbonPageGroup6, Me.XrDesignRibbonPageGroup7})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Startseite"
        '
        'XrDesignRibbonPageGroup1
        '
        Me.XrDesignRibbonPageGroup1.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem6)
        Me.XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem9)
        Me.XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem7)
        Me.XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem8)
        Me.XrDesignRibbonPageGroup1.ItemLinks.Add(Me.ExportCommandBarItem)
        Me.XrDesignRibbonPageGroup1.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ReportActions
        Me.XrDesignRibbonPageGroup1.Name = "XrDesignRibbonPageGroup1"
        Me.XrDesignRibbonPageGroup1.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup1.Text = "Bericht"
        '
        'XrDesignRibbonPageGroup2
        '
        Me.XrDesignRibbonPageGroup2.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem30)
        Me.XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem28)
        Me.XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem29)
        Me.XrDesignRibbonPageGroup2.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Data
        Me.XrDesignRibbonPageGroup2.Name = "XrDesignRibbonPageGroup2"
        Me.XrDesignRibbonPageGroup2.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup2.Text = "Daten"
        '
        'XrDesignRibbonPageGroup3
        '
        Me.XrDesignRibbonPageGroup3.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup3.ItemLinks.Add(Me.CommandBarItem14)
        Me.XrDesignRibbonPageGroup3.ItemLinks.Add(Me.CommandBarItem15)
        Me.XrDesignRibbonPageGroup3.ItemLinks.Add(Me.CommandBarItem16)
        Me.XrDesignRibbonPageGroup3.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Clipboard
        Me.XrDesignRibbonPageGroup3.Name = "XrDesignRibbonPageGroup3"
        Me.XrDesignRibbonPageGroup3.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup3.Text = "Zwischenablage"
        '
        'XrDesignRibbonPageGroup4
        '
        Me.XrDesignRibbonPageGroup4.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup4.ItemLinks.Add(Me.XrDesignBarButtonGroup1)
        Me.XrDesignRibbonPageGroup4.ItemLinks.Add(Me.XrDesignBarButtonGroup2)
        Me.XrDesignRibbonPageGroup4.ItemLinks.Add(Me.XrDesignBarButtonGroup3)
        Me.XrDesignRibbonPageGroup4.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.FontFormatting
        Me.XrDesignRibbonPageGroup4.Name = "XrDesignRibbonPageGroup4"
        Me.XrDesignRibbonPageGroup4.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup4.Text = "Schriftart"
        '
        'XrDesignRibbonPageGroup5
        '
        Me.XrDesignRibbonPageGroup5.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup4)
        Me.XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup5)
        Me.XrDesignRibbonPageGroup5.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.ParagraphFormatting
        Me.XrDesignRibbonPageGroup5.Name = "XrDesignRibbonPageGroup5"
        Me.XrDesignRibbonPageGroup5.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup5.Text = "Ausrichtung"
        '
        'XrDesignRibbonPageGroup6
        '
        Me.XrDesignRibbonPageGroup6.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup6.ItemLinks.Add(Me.XrDesignBarButtonGroup6)
        Me.XrDesignRibbonPageGroup6.ItemLinks.Add(Me.XrDesignBarButtonGroup7)
        Me.XrDesignRibbonPageGroup6.ItemLinks.Add(Me.XrDesignBarButtonGroup8)
        Me.XrDesignRibbonPageGroup6.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Borders
        Me.XrDesignRibbonPageGroup6.Name = "XrDesignRibbonPageGroup6"
        Me.XrDesignRibbonPageGroup6.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup6.Text = "Rahmen"
        '
        'XrDesignRibbonPageGroup7
        '
        Me.XrDesignRibbonPageGroup7.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup7.ItemLinks.Add(Me.CommandBarItem31)
        Me.XrDesignRibbonPageGroup7.ItemLinks.Add(Me.CommandGalleryBarItem1)
        Me.XrDesignRibbonPageGroup7.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Styles
        Me.XrDesignRibbonPageGroup7.Name = "XrDesignRibbonPageGroup7"
        Me.XrDesignRibbonPageGroup7.Text = "Stile"
        '
        'RibbonPage3
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup8, Me.XrDesignRibbonPageGroup9, Me.XrDesignRibbonPageGroup10, Me.XrDesignRibbonPageGroup11})
        Me.RibbonPage3.Name = "RibbonPage3"
        Me.RibbonPage3.Text = "Layout"
        '
        'XrDesignRibbonPageGroup8
        '
        Me.XrDesignRibbonPageGroup8.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup8.ItemLinks.Add(Me.XrDesignBarButtonGroup9)
        Me.XrDesignRibbonPageGroup8.ItemLinks.Add(Me.XrDesignBarButtonGroup10)
        Me.XrDesignRibbonPageGroup8.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Align
        Me.XrDesignRibbonPageGroup8.Name = "XrDesignRibbonPageGroup8"
        Me.XrDesignRibbonPageGroup8.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup8.Text = "Ausrichten"
        '
        'XrDesignRibbonPageGroup9
        '
        Me.XrDesignRibbonPageGroup9.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.CommandBarItem39)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.CommandBarItem47)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.CommandBarItem62)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.XrDesignBarButtonGroup11)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.XrDesignBarButtonGroup12)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.XrDesignBarButtonGroup13)
        Me.XrDesignRibbonPageGroup9.ItemLinks.Add(Me.XrDesignBarButtonGroup14)
        Me.XrDesignRibbonPageGroup9.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Layout
        Me.XrDesignRibbonPageGroup9.Name = "XrDesignRibbonPageGroup9"
        Me.XrDesignRibbonPageGroup9.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup9.Text = "Layout"
        '
        'XrDesignRibbonPageGroup10
        '
        Me.XrDesignRibbonPageGroup10.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup10.ItemLinks.Add(Me.CommandBarItem60)
        Me.XrDesignRibbonPageGroup10.ItemLinks.Add(Me.CommandBarItem61)
        Me.XrDesignRibbonPageGroup10.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.FormatPainter
        Me.XrDesignRibbonPageGroup10.Name = "XrDesignRibbonPageGroup10"
        Me.XrDesignRibbonPageGroup10.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup10.Text = "Vermittlung von"
        '
        'XrDesignRibbonPageGroup11
        '
        Me.XrDesignRibbonPageGroup11.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup11.ItemLinks.Add(Me.CommandBarCheckItem1)
        Me.XrDesignRibbonPageGroup11.ItemLinks.Add(Me.CommandBarCheckItem2)
        Me.XrDesignRibbonPageGroup11.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Snaplines
        Me.XrDesignRibbonPageGroup11.Name = "XrDesignRibbonPageGroup11"
        Me.XrDesignRibbonPageGroup11.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup11.Text = "Einrasten"
        '
        'RibbonPage4
        '
        Me.RibbonPage4.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup12, Me.XrDesignRibbonPageGroup13})
        Me.RibbonPage4.Name = "RibbonPage4"
        Me.RibbonPage4.Text = "Seite"
        '
        'XrDesignRibbonPageGroup12
        '
        Me.XrDesignRibbonPageGroup12.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup12.ItemLinks.Add(Me.CommandBarItem65)
        Me.XrDesignRibbonPageGroup12.ItemLinks.Add(Me.CommandBarItem64)
        Me.XrDesignRibbonPageGroup12.ItemLinks.Add(Me.CommandBarItem63)
        Me.XrDesignRibbonPageGroup12.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.PageSetup
        Me.XrDesignRibbonPageGroup12.Name = "XrDesignRibbonPageGroup12"
        Me.XrDesignRibbonPageGroup12.Text = "Seite einrichten"
        '
        'XrDesignRibbonPageGroup13
        '
        Me.XrDesignRibbonPageGroup13.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup13.ItemLinks.Add(Me.CommandColorBarItem4)
        Me.XrDesignRibbonPageGroup13.ItemLinks.Add(Me.CommandBarItem66)
        Me.XrDesignRibbonPageGroup13.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Appearance
        Me.XrDesignRibbonPageGroup13.Name = "XrDesignRibbonPageGroup13"
        Me.XrDesignRibbonPageGroup13.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup13.Text = "Aussehen"
        '
        'RibbonPage5
        '
        Me.RibbonPage5.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup14, Me.XrDesignRibbonPageGroup15, Me.XrDesignRibbonPageGroup16})
        Me.RibbonPage5.Name = "RibbonPage5"
        Me.RibbonPage5.Text = "Ansicht"
        '
        'XrDesignRibbonPageGroup14
        '
        Me.XrDesignRibbonPageGroup14.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup14.ItemLinks.Add(Me.CommandBarItem67)
        Me.XrDesignRibbonPageGroup14.ItemLinks.Add(Me.CommandBarItem68)
        Me.XrDesignRibbonPageGroup14.ItemLinks.Add(Me.CommandBarItem69, True)
        Me.XrDesignRibbonPageGroup14.ItemLinks.Add(Me.CommandBarItem70)
        Me.XrDesignRibbonPageGroup14.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.FieldList
        Me.XrDesignRibbonPageGroup14.Name = "XrDesignRibbonPageGroup14"
        Me.XrDesignRibbonPageGroup14.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup14.Text = "Anzeigen"
        '
        'XrDesignRibbonPageGroup15
        '
        Me.XrDesignRibbonPageGroup15.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup15.ItemLinks.Add(Me.CommandBarItem73)
        Me.XrDesignRibbonPageGroup15.ItemLinks.Add(Me.CommandBarItem71)
        Me.XrDesignRibbonPageGroup15.ItemLinks.Add(Me.CommandBarItem72)
        Me.XrDesignRibbonPageGroup15.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Zoom
        Me.XrDesignRibbonPageGroup15.Name = "XrDesignRibbonPageGroup15"
        Me.XrDesignRibbonPageGroup15.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup15.Text = "Zoom"
        '
        'XrDesignRibbonPageGroup16
        '
        Me.XrDesignRibbonPageGroup16.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup16.ItemLinks.Add(Me.BarDockPanelsListItem1)
        Me.XrDesignRibbonPageGroup16.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        Me.XrDesignRibbonPageGroup16.Name = "XrDesignRibbonPageGroup16"
        Me.XrDesignRibbonPageGroup16.ShowCaptionButton = False
        Me.XrDesignRibbonPageGroup16.Text = "Ansicht"
        '
        'RibbonPage6
        '
        Me.RibbonPage6.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup17})
        Me.RibbonPage6.Name = "RibbonPage6"
        Me.RibbonPage6.Text = "Skripte"
        Me.RibbonPage6.Visible = False
        '
        'XrDesignRibbonPageGroup17
        '
        Me.XrDesignRibbonPageGroup17.AllowTextClipping = False
        Me.XrDesignRibbonPageGroup17.ItemLinks.Add(Me.CommandBarEditItem6)
        Me.XrDesignRibbonPageGroup17.ItemLinks.Add(Me.CommandBarEditItem7)
    End Sub

End Class
End Namespace
