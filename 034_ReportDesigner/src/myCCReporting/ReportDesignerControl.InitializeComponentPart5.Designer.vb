Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim SuperToolTip131 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem131 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem262 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip132 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem132 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem263 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip133 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem133 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem264 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip134 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem134 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem265 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip135 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem135 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem266 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip136 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem136 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem267 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip137 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem137 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem268 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip138 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem138 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem269 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip139 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem139 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem270 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip140 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem140 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem271 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip141 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem141 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem272 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip142 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem142 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem273 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip143 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem143 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem274 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip144 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem144 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem275 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip145 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem145 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem276 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip146 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem146 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem277 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip147 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem147 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem278 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip148 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem148 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem279 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip149 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem149 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem280 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip150 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem150 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem281 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip151 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem151 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem282 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip152 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem152 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem283 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip153 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem153 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem284 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip154 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem154 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem285 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip155 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem155 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem286 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip156 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem156 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem287 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip157 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem157 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem288 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip158 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem158 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem289 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip159 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem159 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem290 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip160 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem160 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem291 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip161 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem161 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem292 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip162 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem162 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem293 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip163 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem163 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem294 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip164 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem164 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem295 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip165 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem165 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem296 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip166 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem166 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem297 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        CommandBarItem106.ActAsDropDown = True
        CommandBarItem106.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem106.Caption = "Balken"
        CommandBarItem106.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddBarXYDiagramSeries
        CommandBarItem106.Enabled = False
        CommandBarItem106.Id = 128
        CommandBarItem106.Name = "CommandBarItem106"
        SuperToolTip131.FixedTooltipWidth = True
        ToolTipTitleItem131.Text = "Bar-Serie"
        ToolTipItem262.LeftIndent = 6
        ToolTipItem262.Text = "Hinzufügen eine Bar Serie Werte als senkrechte Spalten anzeigen nach Kategorien gr" &
    "uppiert."
        SuperToolTip131.Items.Add(ToolTipTitleItem131)
        SuperToolTip131.Items.Add(ToolTipItem262)
        SuperToolTip131.MaxWidth = 210
        CommandBarItem106.SuperTip = SuperToolTip131
        ' 
        ' CommandBarItem107
        ' 
        CommandBarItem107.ActAsDropDown = True
        CommandBarItem107.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem107.Caption = "Linie"
        CommandBarItem107.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddLineXYDiagramSeries
        CommandBarItem107.Enabled = False
        CommandBarItem107.Id = 129
        CommandBarItem107.Name = "CommandBarItem107"
        SuperToolTip132.FixedTooltipWidth = True
        ToolTipTitleItem132.Text = "Line Serie"
        ToolTipItem263.LeftIndent = 6
        ToolTipItem263.Text = "Hinzufügen einer Line Serie um Linie Trends über die Zeit oder Kategorien zeigen."
        SuperToolTip132.Items.Add(ToolTipTitleItem132)
        SuperToolTip132.Items.Add(ToolTipItem263)
        SuperToolTip132.MaxWidth = 210
        CommandBarItem107.SuperTip = SuperToolTip132
        ' 
        ' CommandBarItem108
        ' 
        CommandBarItem108.ActAsDropDown = True
        CommandBarItem108.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem108.Caption = "Fläche"
        CommandBarItem108.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddSplineAreaXYDiagramSeries
        CommandBarItem108.Enabled = False
        CommandBarItem108.Id = 130
        CommandBarItem108.Name = "CommandBarItem108"
        SuperToolTip133.FixedTooltipWidth = True
        ToolTipTitleItem133.Text = "Flächenreihe"
        ToolTipItem264.LeftIndent = 6
        ToolTipItem264.Text = "Hinzufügen einer Bereich-Serie, um Werte als eine gefüllte Fläche mit Spitzen und " &
    "Mulden anzeigen."
        SuperToolTip133.Items.Add(ToolTipTitleItem133)
        SuperToolTip133.Items.Add(ToolTipItem264)
        SuperToolTip133.MaxWidth = 210
        CommandBarItem108.SuperTip = SuperToolTip133
        ' 
        ' CommandBarItem109
        ' 
        CommandBarItem109.ActAsDropDown = True
        CommandBarItem109.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem109.Caption = "Bereich"
        CommandBarItem109.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddSplineRangeAreaXYDiagramSeries
        CommandBarItem109.Enabled = False
        CommandBarItem109.Id = 131
        CommandBarItem109.Name = "CommandBarItem109"
        SuperToolTip134.FixedTooltipWidth = True
        ToolTipTitleItem134.Text = "Range-Serie"
        ToolTipItem265.LeftIndent = 6
        ToolTipItem265.Text = "Hinzufügen einer Reihe um einen Bereich von Werten mit der Mindest- und Höchstgren" &
    "zen anzuzeigen."
        SuperToolTip134.Items.Add(ToolTipTitleItem134)
        SuperToolTip134.Items.Add(ToolTipItem265)
        SuperToolTip134.MaxWidth = 210
        CommandBarItem109.SuperTip = SuperToolTip134
        ' 
        ' CommandBarItem110
        ' 
        CommandBarItem110.ActAsDropDown = True
        CommandBarItem110.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem110.Caption = "Pie und Donut"
        CommandBarItem110.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddPieDiagramSeries
        CommandBarItem110.Enabled = False
        CommandBarItem110.Id = 132
        CommandBarItem110.Name = "CommandBarItem110"
        SuperToolTip135.FixedTooltipWidth = True
        ToolTipTitleItem135.Text = "Pie und Donut-Serie"
        ToolTipItem266.LeftIndent = 6
        ToolTipItem266.Text = "Hinzufügen einer Reihe um die Prozentwerte der anderen Punkt Argumente, ihre Bedeu" &
    "tung zu vergleichen anzuzeigen."
        SuperToolTip135.Items.Add(ToolTipTitleItem135)
        SuperToolTip135.Items.Add(ToolTipItem266)
        SuperToolTip135.MaxWidth = 210
        CommandBarItem110.SuperTip = SuperToolTip135
        ' 
        ' CommandBarItem111
        ' 
        CommandBarItem111.ActAsDropDown = True
        CommandBarItem111.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem111.Caption = "Radar und Polar"
        CommandBarItem111.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddSplinePolarSeries
        CommandBarItem111.Enabled = False
        CommandBarItem111.Id = 133
        CommandBarItem111.Name = "CommandBarItem111"
        SuperToolTip136.FixedTooltipWidth = True
        ToolTipTitleItem136.Text = "Radar und Polar-Serie"
        ToolTipItem267.LeftIndent = 6
        ToolTipItem267.Text = "Hinzufügen einer Reihe um Werte wie eine kreisförmige Diagramm anzuzeigen."
        SuperToolTip136.Items.Add(ToolTipTitleItem136)
        SuperToolTip136.Items.Add(ToolTipItem267)
        SuperToolTip136.MaxWidth = 210
        CommandBarItem111.SuperTip = SuperToolTip136
        ' 
        ' CommandBarItem112
        ' 
        CommandBarItem112.ActAsDropDown = True
        CommandBarItem112.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        CommandBarItem112.Caption = "Andere Serien"
        CommandBarItem112.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddOtherSeries
        CommandBarItem112.Enabled = False
        CommandBarItem112.Id = 134
        CommandBarItem112.Name = "CommandBarItem112"
        SuperToolTip137.FixedTooltipWidth = True
        ToolTipTitleItem137.Text = "Andere Serien"
        ToolTipItem268.LeftIndent = 6
        ToolTipItem268.Text = "Wählen Sie einen Diagrammtyp aus Ihren Daten angezeigt werden sollen."
        SuperToolTip137.Items.Add(ToolTipTitleItem137)
        SuperToolTip137.Items.Add(ToolTipItem268)
        SuperToolTip137.MaxWidth = 210
        CommandBarItem112.SuperTip = SuperToolTip137
        ' 
        ' CommandBarItem113
        ' 
        CommandBarItem113.Caption = "Remove Series"
        CommandBarItem113.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.RemoveSeries
        CommandBarItem113.Enabled = False
        CommandBarItem113.Id = 135
        CommandBarItem113.Name = "CommandBarItem113"
        SuperToolTip138.FixedTooltipWidth = True
        ToolTipTitleItem138.Text = "Remove Series"
        ToolTipItem269.LeftIndent = 6
        ToolTipItem269.Text = "Entfernen Sie die ausgewählte Reihe."
        SuperToolTip138.Items.Add(ToolTipTitleItem138)
        SuperToolTip138.Items.Add(ToolTipItem269)
        SuperToolTip138.MaxWidth = 210
        CommandBarItem113.SuperTip = SuperToolTip138
        ' 
        ' CommandBarItem114
        ' 
        CommandBarItem114.Caption = "Fügen Sie Text-Annotation"
        CommandBarItem114.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddTextualDiagramAnnotation
        CommandBarItem114.Enabled = False
        CommandBarItem114.Id = 136
        CommandBarItem114.Name = "CommandBarItem114"
        SuperToolTip139.FixedTooltipWidth = True
        ToolTipTitleItem139.Text = "Add Text Annotation"
        ToolTipItem270.LeftIndent = 6
        ToolTipItem270.Text = "Add a text annotation to a chart."
        SuperToolTip139.Items.Add(ToolTipTitleItem139)
        SuperToolTip139.Items.Add(ToolTipItem270)
        SuperToolTip139.MaxWidth = 210
        CommandBarItem114.SuperTip = SuperToolTip139
        ' 
        ' CommandBarItem115
        ' 
        CommandBarItem115.Caption = "Bild Anmerkung hinzufügen"
        CommandBarItem115.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddPictureDiagramAnnotation
        CommandBarItem115.Enabled = False
        CommandBarItem115.Id = 137
        CommandBarItem115.Name = "CommandBarItem115"
        SuperToolTip140.FixedTooltipWidth = True
        ToolTipTitleItem140.Text = "Bild Anmerkung hinzufügen"
        ToolTipItem271.LeftIndent = 6
        ToolTipItem271.Text = "Eine Bild Anmerkung zu einem Diagramm hinzufügen."
        SuperToolTip140.Items.Add(ToolTipTitleItem140)
        SuperToolTip140.Items.Add(ToolTipItem271)
        SuperToolTip140.MaxWidth = 210
        CommandBarItem115.SuperTip = SuperToolTip140
        ' 
        ' CommandBarItem116
        ' 
        CommandBarItem116.Caption = "Anmerkung entfernen"
        CommandBarItem116.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.RemoveDiagramAnnotation
        CommandBarItem116.Enabled = False
        CommandBarItem116.Id = 138
        CommandBarItem116.Name = "CommandBarItem116"
        SuperToolTip141.FixedTooltipWidth = True
        ToolTipTitleItem141.Text = "Anmerkung entfernen"
        ToolTipItem272.LeftIndent = 6
        ToolTipItem272.Text = "Remove the selected annotation."
        SuperToolTip141.Items.Add(ToolTipTitleItem141)
        SuperToolTip141.Items.Add(ToolTipItem272)
        SuperToolTip141.MaxWidth = 210
        CommandBarItem116.SuperTip = SuperToolTip141
        ' 
        ' CommandBarItem117
        ' 
        CommandBarItem117.Caption = "Auto-Modul"
        CommandBarItem117.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AutoModule
        CommandBarItem117.Enabled = False
        CommandBarItem117.Id = 139
        CommandBarItem117.Name = "CommandBarItem117"
        SuperToolTip142.FixedTooltipWidth = True
        ToolTipTitleItem142.Text = "Auto-Modul"
        ToolTipItem273.LeftIndent = 6
        ToolTipItem273.Text = "Automatisch berechnen die Bar Breite basierend auf Barcode-Dimensionen."
        SuperToolTip142.Items.Add(ToolTipTitleItem142)
        SuperToolTip142.Items.Add(ToolTipItem273)
        SuperToolTip142.MaxWidth = 210
        CommandBarItem117.SuperTip = SuperToolTip142
        ' 
        ' CommandBarItem118
        ' 
        CommandBarItem118.Caption = "Text anzeigen"
        CommandBarItem118.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ShowTextLabels
        CommandBarItem118.Enabled = False
        CommandBarItem118.Id = 140
        CommandBarItem118.Name = "CommandBarItem118"
        SuperToolTip143.FixedTooltipWidth = True
        ToolTipTitleItem143.Text = "Text anzeigen"
        ToolTipItem274.LeftIndent = 6
        ToolTipItem274.Text = "Begleitenden Text in einem Barcode anzeigen."
        SuperToolTip143.Items.Add(ToolTipTitleItem143)
        SuperToolTip143.Items.Add(ToolTipItem274)
        SuperToolTip143.MaxWidth = 210
        CommandBarItem118.SuperTip = SuperToolTip143
        ' 
        ' CommandBarItem119
        ' 
        CommandBarItem119.Caption = "Fit Bounds To Text"
        CommandBarItem119.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FitBoundsToText
        CommandBarItem119.Enabled = False
        CommandBarItem119.Id = 141
        CommandBarItem119.Name = "CommandBarItem119"
        SuperToolTip144.FixedTooltipWidth = True
        ToolTipTitleItem144.Text = "Grenzen zum Text passen"
        ToolTipItem275.LeftIndent = 6
        ToolTipItem275.Text = "Adjust the size of the selected controls to fit their text."
        SuperToolTip144.Items.Add(ToolTipTitleItem144)
        SuperToolTip144.Items.Add(ToolTipItem275)
        SuperToolTip144.MaxWidth = 210
        CommandBarItem119.SuperTip = SuperToolTip144
        ' 
        ' CommandBarItem120
        ' 
        CommandBarItem120.Caption = "Text an Rahmen anpassen"
        CommandBarItem120.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FitTextToBounds
        CommandBarItem120.Enabled = False
        CommandBarItem120.Id = 142
        CommandBarItem120.Name = "CommandBarItem120"
        SuperToolTip145.FixedTooltipWidth = True
        ToolTipTitleItem145.Text = "Text an Rahmen anpassen"
        ToolTipItem276.LeftIndent = 6
        ToolTipItem276.Text = "Adjust the font size of the selected controls to fit their entire area."
        SuperToolTip145.Items.Add(ToolTipTitleItem145)
        SuperToolTip145.Items.Add(ToolTipItem276)
        SuperToolTip145.MaxWidth = 210
        CommandBarItem120.SuperTip = SuperToolTip145
        ' 
        ' CommandBarCheckItem3
        ' 
        CommandBarCheckItem3.Caption = "Automatische Breite"
        CommandBarCheckItem3.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem3.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.DocumentBandAutoWidth
        CommandBarCheckItem3.Enabled = False
        CommandBarCheckItem3.Id = 143
        CommandBarCheckItem3.Name = "CommandBarCheckItem3"
        SuperToolTip146.FixedTooltipWidth = True
        ToolTipTitleItem146.Text = "Automatische Breite"
        ToolTipItem277.LeftIndent = 6
        ToolTipItem277.Text = "Ermöglichen die selektierten Elemente, deren Breite angepasst ihren Inhalt anzupas" &
    "sen."
        SuperToolTip146.Items.Add(ToolTipTitleItem146)
        SuperToolTip146.Items.Add(ToolTipItem277)
        SuperToolTip146.MaxWidth = 210
        CommandBarCheckItem3.SuperTip = SuperToolTip146
        ' 
        ' CommandBarCheckItem4
        ' 
        CommandBarCheckItem4.Caption = "Zeilenumbruch"
        CommandBarCheckItem4.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem4.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.DocumentBandWordWrap
        CommandBarCheckItem4.Enabled = False
        CommandBarCheckItem4.Id = 144
        CommandBarCheckItem4.Name = "CommandBarCheckItem4"
        SuperToolTip147.FixedTooltipWidth = True
        ToolTipTitleItem147.Text = "Zeilenumbruch"
        ToolTipItem278.LeftIndent = 6
        ToolTipItem278.Text = "Ermöglichen die selektierten Elemente ihren Text umbrochen werden soll wenn es kei" &
    "ne Zeile passt."
        SuperToolTip147.Items.Add(ToolTipTitleItem147)
        SuperToolTip147.Items.Add(ToolTipItem278)
        SuperToolTip147.MaxWidth = 210
        CommandBarCheckItem4.SuperTip = SuperToolTip147
        ' 
        ' CommandBarCheckItem5
        ' 
        CommandBarCheckItem5.Caption = "Kann schrumpfen"
        CommandBarCheckItem5.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem5.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.DocumentBandCanShrink
        CommandBarCheckItem5.Enabled = False
        CommandBarCheckItem5.Id = 145
        CommandBarCheckItem5.Name = "CommandBarCheckItem5"
        SuperToolTip148.FixedTooltipWidth = True
        ToolTipTitleItem148.Text = "Kann schrumpfen"
        ToolTipItem279.LeftIndent = 6
        ToolTipItem279.Text = "Ermöglichen die selektierten Elemente, ihre Höhe anpassen ihres Inhalts zu verringe" &
    "rn."
        SuperToolTip148.Items.Add(ToolTipTitleItem148)
        SuperToolTip148.Items.Add(ToolTipItem279)
        SuperToolTip148.MaxWidth = 210
        CommandBarCheckItem5.SuperTip = SuperToolTip148
        ' 
        ' CommandBarCheckItem6
        ' 
        CommandBarCheckItem6.Caption = "Kann wachsen"
        CommandBarCheckItem6.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem6.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.DocumentBandCanGrow
        CommandBarCheckItem6.Enabled = False
        CommandBarCheckItem6.Id = 146
        CommandBarCheckItem6.Name = "CommandBarCheckItem6"
        SuperToolTip149.FixedTooltipWidth = True
        ToolTipTitleItem149.Text = "Kann wachsen"
        ToolTipItem280.LeftIndent = 6
        ToolTipItem280.Text = "Ermöglichen die selektierten Elemente, ihre Höhe anpassen ihrer Inhalte zu erhöhen" &
    "."
        SuperToolTip149.Items.Add(ToolTipTitleItem149)
        SuperToolTip149.Items.Add(ToolTipItem280)
        SuperToolTip149.MaxWidth = 210
        CommandBarCheckItem6.SuperTip = SuperToolTip149
        ' 
        ' CommandBarCheckItem7
        ' 
        CommandBarCheckItem7.Caption = "Automatische Breite"
        CommandBarCheckItem7.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem7.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableCellAutoWidth
        CommandBarCheckItem7.Enabled = False
        CommandBarCheckItem7.Id = 147
        CommandBarCheckItem7.Name = "CommandBarCheckItem7"
        SuperToolTip150.FixedTooltipWidth = True
        ToolTipTitleItem150.Text = "Auto Zellenbreite"
        ToolTipItem281.LeftIndent = 6
        ToolTipItem281.Text = "Automatisch die Zellenbreite abhängig von der aktuellen Schriftgröße."
        SuperToolTip150.Items.Add(ToolTipTitleItem150)
        SuperToolTip150.Items.Add(ToolTipItem281)
        SuperToolTip150.MaxWidth = 210
        CommandBarCheckItem7.SuperTip = SuperToolTip150
        ' 
        ' CommandBarCheckItem8
        ' 
        CommandBarCheckItem8.Caption = "Auto-Höhe"
        CommandBarCheckItem8.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
        CommandBarCheckItem8.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableCellAutoHeight
        CommandBarCheckItem8.Enabled = False
        CommandBarCheckItem8.Id = 148
        CommandBarCheckItem8.Name = "CommandBarCheckItem8"
        SuperToolTip151.FixedTooltipWidth = True
        ToolTipTitleItem151.Text = "Zellenhöhe Auto"
        ToolTipItem282.LeftIndent = 6
        ToolTipItem282.Text = "Automatically adjust the cell height depending on the current font size."
        SuperToolTip151.Items.Add(ToolTipTitleItem151)
        SuperToolTip151.Items.Add(ToolTipItem282)
        SuperToolTip151.MaxWidth = 210
        CommandBarCheckItem8.SuperTip = SuperToolTip151
        ' 
        ' CommandBarItem121
        ' 
        CommandBarItem121.Caption = "Datenquelle hinzufügen"
        CommandBarItem121.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ConfigureSparklineDataSource
        CommandBarItem121.Enabled = False
        CommandBarItem121.Id = 149
        CommandBarItem121.Name = "CommandBarItem121"
        SuperToolTip152.FixedTooltipWidth = True
        ToolTipTitleItem152.Text = "Datenquelle hinzufügen"
        ToolTipItem283.LeftIndent = 6
        ToolTipItem283.Text = "Set up a data source for a sparkline."
        SuperToolTip152.Items.Add(ToolTipTitleItem152)
        SuperToolTip152.Items.Add(ToolTipItem283)
        SuperToolTip152.MaxWidth = 210
        CommandBarItem121.SuperTip = SuperToolTip152
        ' 
        ' CommandBarItem122
        ' 
        CommandBarItem122.Caption = "Flaches Licht"
        CommandBarItem122.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SetFlatLightTheme
        CommandBarItem122.Enabled = False
        CommandBarItem122.Id = 150
        CommandBarItem122.Name = "CommandBarItem122"
        SuperToolTip153.FixedTooltipWidth = True
        ToolTipTitleItem153.Text = "Flache Licht Thema"
        ToolTipItem284.LeftIndent = 6
        ToolTipItem284.Text = "Set the Flat Light color theme for a gauge."
        SuperToolTip153.Items.Add(ToolTipTitleItem153)
        SuperToolTip153.Items.Add(ToolTipItem284)
        SuperToolTip153.MaxWidth = 210
        CommandBarItem122.SuperTip = SuperToolTip153
        ' 
        ' CommandBarItem123
        ' 
        CommandBarItem123.Caption = "Flat Dark"
        CommandBarItem123.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SetFlatDarkTheme
        CommandBarItem123.Enabled = False
        CommandBarItem123.Id = 151
        CommandBarItem123.Name = "CommandBarItem123"
        SuperToolTip154.FixedTooltipWidth = True
        ToolTipTitleItem154.Text = "Flat Dark Theme"
        ToolTipItem285.LeftIndent = 6
        ToolTipItem285.Text = "Set the Flat Dark color theme for a gauge."
        SuperToolTip154.Items.Add(ToolTipTitleItem154)
        SuperToolTip154.Items.Add(ToolTipItem285)
        SuperToolTip154.MaxWidth = 210
        CommandBarItem123.SuperTip = SuperToolTip154
        ' 
        ' CommandBarItem124
        ' 
        CommandBarItem124.Caption = "Strecken"
        CommandBarItem124.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.EnableShapeStretch
        CommandBarItem124.Enabled = False
        CommandBarItem124.Id = 152
        CommandBarItem124.Name = "CommandBarItem124"
        SuperToolTip155.FixedTooltipWidth = True
        ToolTipTitleItem155.Text = "Strecken"
        ToolTipItem286.LeftIndent = 6
        ToolTipItem286.Text = "Dehnen eine Form, um den gesamten Bereich zu füllen, wenn es gedreht wird."
        SuperToolTip155.Items.Add(ToolTipTitleItem155)
        SuperToolTip155.Items.Add(ToolTipItem286)
        SuperToolTip155.MaxWidth = 210
        CommandBarItem124.SuperTip = SuperToolTip155
        ' 
        ' XrDesignBarButtonGroup1
        ' 
        XrDesignBarButtonGroup1.Id = 155
        XrDesignBarButtonGroup1.ItemLinks.Add(BarEditItem1)
        XrDesignBarButtonGroup1.ItemLinks.Add(BarEditItem2)
        XrDesignBarButtonGroup1.Name = "XrDesignBarButtonGroup1"
        ' 
        ' XrDesignBarButtonGroup2
        ' 
        XrDesignBarButtonGroup2.Id = 156
        XrDesignBarButtonGroup2.ItemLinks.Add(CommandBarItem17)
        XrDesignBarButtonGroup2.ItemLinks.Add(CommandBarItem18)
        XrDesignBarButtonGroup2.ItemLinks.Add(CommandBarItem19)
        XrDesignBarButtonGroup2.ItemLinks.Add(CommandBarItem24)
        XrDesignBarButtonGroup2.Name = "XrDesignBarButtonGroup2"
        ' 
        ' XrDesignBarButtonGroup3
        ' 
        XrDesignBarButtonGroup3.Id = 157
        XrDesignBarButtonGroup3.ItemLinks.Add(CommandColorBarItem2)
        XrDesignBarButtonGroup3.ItemLinks.Add(CommandColorBarItem1)
        XrDesignBarButtonGroup3.Name = "XrDesignBarButtonGroup3"
        ' 
        ' XrDesignBarButtonGroup4
        ' 
        XrDesignBarButtonGroup4.Id = 158
        XrDesignBarButtonGroup4.ItemLinks.Add(CommandBarItem25)
        XrDesignBarButtonGroup4.ItemLinks.Add(CommandBarItem26)
        XrDesignBarButtonGroup4.ItemLinks.Add(CommandBarItem27)
        XrDesignBarButtonGroup4.Name = "XrDesignBarButtonGroup4"
        ' 
        ' XrDesignBarButtonGroup5
        ' 
        XrDesignBarButtonGroup5.Id = 159
        XrDesignBarButtonGroup5.ItemLinks.Add(CommandBarItem20)
        XrDesignBarButtonGroup5.ItemLinks.Add(CommandBarItem21)
        XrDesignBarButtonGroup5.ItemLinks.Add(CommandBarItem22)
        XrDesignBarButtonGroup5.ItemLinks.Add(CommandBarItem23)
        XrDesignBarButtonGroup5.Name = "XrDesignBarButtonGroup5"
        ' 
        ' XrDesignBarButtonGroup6
        ' 
        XrDesignBarButtonGroup6.Id = 160
        XrDesignBarButtonGroup6.ItemLinks.Add(CommandBarItem32)
        XrDesignBarButtonGroup6.ItemLinks.Add(CommandBarItem33)
        XrDesignBarButtonGroup6.Name = "XrDesignBarButtonGroup6"
        ' 
        ' XrDesignBarButtonGroup7
        ' 
        XrDesignBarButtonGroup7.Id = 161
        XrDesignBarButtonGroup7.ItemLinks.Add(CommandBarItem34)
        XrDesignBarButtonGroup7.ItemLinks.Add(CommandBarItem35)
        XrDesignBarButtonGroup7.ItemLinks.Add(CommandBarItem36)
        XrDesignBarButtonGroup7.ItemLinks.Add(CommandBarItem37)
        XrDesignBarButtonGroup7.Name = "XrDesignBarButtonGroup7"
        ' 
        ' XrDesignBarButtonGroup8
        ' 
        XrDesignBarButtonGroup8.Id = 162
        XrDesignBarButtonGroup8.ItemLinks.Add(CommandColorBarItem3)
        XrDesignBarButtonGroup8.ItemLinks.Add(CommandBarItem38)
        XrDesignBarButtonGroup8.ItemLinks.Add(CommandBarEditItem5)
        XrDesignBarButtonGroup8.Name = "XrDesignBarButtonGroup8"
        ' 
        ' XrDesignBarButtonGroup9
        ' 
        XrDesignBarButtonGroup9.Id = 163
        XrDesignBarButtonGroup9.ItemLinks.Add(CommandBarItem40)
        XrDesignBarButtonGroup9.ItemLinks.Add(CommandBarItem41)
        XrDesignBarButtonGroup9.ItemLinks.Add(CommandBarItem42)
        XrDesignBarButtonGroup9.Name = "XrDesignBarButtonGroup9"
        ' 
        ' XrDesignBarButtonGroup10
        ' 
        XrDesignBarButtonGroup10.Id = 164
        XrDesignBarButtonGroup10.ItemLinks.Add(CommandBarItem43)
        XrDesignBarButtonGroup10.ItemLinks.Add(CommandBarItem44)
        XrDesignBarButtonGroup10.ItemLinks.Add(CommandBarItem45)
        XrDesignBarButtonGroup10.Name = "XrDesignBarButtonGroup10"
        ' 
        ' XrDesignBarButtonGroup11
        ' 
        XrDesignBarButtonGroup11.Id = 165
        XrDesignBarButtonGroup11.ItemLinks.Add(CommandBarItem50)
        XrDesignBarButtonGroup11.ItemLinks.Add(CommandBarItem51)
        XrDesignBarButtonGroup11.ItemLinks.Add(CommandBarItem52)
        XrDesignBarButtonGroup11.ItemLinks.Add(CommandBarItem53)
        XrDesignBarButtonGroup11.Name = "XrDesignBarButtonGroup11"
        ' 
        ' XrDesignBarButtonGroup12
        ' 
        XrDesignBarButtonGroup12.Id = 166
        XrDesignBarButtonGroup12.ItemLinks.Add(CommandBarItem46)
        XrDesignBarButtonGroup12.ItemLinks.Add(CommandBarItem48)
        XrDesignBarButtonGroup12.ItemLinks.Add(CommandBarItem49)
        XrDesignBarButtonGroup12.Name = "XrDesignBarButtonGroup12"
        ' 
        ' XrDesignBarButtonGroup13
        ' 
        XrDesignBarButtonGroup13.Id = 167
        XrDesignBarButtonGroup13.ItemLinks.Add(CommandBarItem54)
        XrDesignBarButtonGroup13.ItemLinks.Add(CommandBarItem55)
        XrDesignBarButtonGroup13.ItemLinks.Add(CommandBarItem56)
        XrDesignBarButtonGroup13.ItemLinks.Add(CommandBarItem57)
        XrDesignBarButtonGroup13.Name = "XrDesignBarButtonGroup13"
        ' 
        ' XrDesignBarButtonGroup14
        ' 
        XrDesignBarButtonGroup14.Id = 168
        XrDesignBarButtonGroup14.ItemLinks.Add(CommandBarItem58)
        XrDesignBarButtonGroup14.ItemLinks.Add(CommandBarItem59)
        XrDesignBarButtonGroup14.Name = "XrDesignBarButtonGroup14"
        ' 
        ' PrintPreviewBarItem1
        ' 
        PrintPreviewBarItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem1.Caption = "Formularfelder"
        PrintPreviewBarItem1.Command = DevExpress.XtraPrinting.PrintingSystemCommand.HighlightEditingFields
        PrintPreviewBarItem1.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem1.Enabled = False
        PrintPreviewBarItem1.Id = 169
        PrintPreviewBarItem1.Name = "PrintPreviewBarItem1"
        SuperToolTip156.FixedTooltipWidth = True
        ToolTipTitleItem156.Text = "Formularfelder hervorheben"
        ToolTipItem287.LeftIndent = 6
        ToolTipItem287.Text = "Alle Formularfelder hervorheben, um schnell zu ermitteln, welche Elemente im Doku" &
    "ment bearbeitbar sind."
        SuperToolTip156.Items.Add(ToolTipTitleItem156)
        SuperToolTip156.Items.Add(ToolTipItem287)
        SuperToolTip156.MaxWidth = 210
        PrintPreviewBarItem1.SuperTip = SuperToolTip156
        ' 
        ' PrintPreviewBarItem2
        ' 
        PrintPreviewBarItem2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem2.Caption = "Lesezeichen"
        PrintPreviewBarItem2.Command = DevExpress.XtraPrinting.PrintingSystemCommand.DocumentMap
        PrintPreviewBarItem2.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem2.Enabled = False
        PrintPreviewBarItem2.Id = 170
        PrintPreviewBarItem2.Name = "PrintPreviewBarItem2"
        SuperToolTip157.FixedTooltipWidth = True
        ToolTipTitleItem157.Text = "Dokumentenübersicht"
        ToolTipItem288.LeftIndent = 6
        ToolTipItem288.Text = "Öffnet eine Dokumentenübersicht, welche Ihnen eine strukturierte Ansicht der Dokum" &
    "ente ermöglicht."
        SuperToolTip157.Items.Add(ToolTipTitleItem157)
        SuperToolTip157.Items.Add(ToolTipItem288)
        SuperToolTip157.MaxWidth = 210
        PrintPreviewBarItem2.SuperTip = SuperToolTip157
        ' 
        ' PrintPreviewBarItem3
        ' 
        PrintPreviewBarItem3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem3.Caption = "Parameter"
        PrintPreviewBarItem3.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Parameters
        PrintPreviewBarItem3.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem3.Enabled = False
        PrintPreviewBarItem3.Id = 171
        PrintPreviewBarItem3.Name = "PrintPreviewBarItem3"
        SuperToolTip158.FixedTooltipWidth = True
        ToolTipTitleItem158.Text = "Parameter"
        ToolTipItem289.LeftIndent = 6
        ToolTipItem289.Text = "Öffnet die Parameteransicht, um die Parameter für den Bericht einzugeben."
        SuperToolTip158.Items.Add(ToolTipTitleItem158)
        SuperToolTip158.Items.Add(ToolTipItem289)
        SuperToolTip158.MaxWidth = 210
        PrintPreviewBarItem3.SuperTip = SuperToolTip158
        ' 
        ' PrintPreviewBarItem4
        ' 
        PrintPreviewBarItem4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem4.Caption = "Suchen"
        PrintPreviewBarItem4.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Find
        PrintPreviewBarItem4.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem4.Enabled = False
        PrintPreviewBarItem4.Id = 172
        PrintPreviewBarItem4.Name = "PrintPreviewBarItem4"
        SuperToolTip159.FixedTooltipWidth = True
        ToolTipTitleItem159.Text = "Suchen"
        ToolTipItem290.LeftIndent = 6
        ToolTipItem290.Text = "Öffnet den ""Suchen"" Dialog, mit dem Sie nach Text im Dokument suchen können."
        SuperToolTip159.Items.Add(ToolTipTitleItem159)
        SuperToolTip159.Items.Add(ToolTipItem290)
        SuperToolTip159.MaxWidth = 210
        PrintPreviewBarItem4.SuperTip = SuperToolTip159
        ' 
        ' PrintPreviewBarItem5
        ' 
        PrintPreviewBarItem5.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem5.Caption = "Miniaturansicht"
        PrintPreviewBarItem5.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Thumbnails
        PrintPreviewBarItem5.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem5.Enabled = False
        PrintPreviewBarItem5.Id = 173
        PrintPreviewBarItem5.Name = "PrintPreviewBarItem5"
        SuperToolTip160.FixedTooltipWidth = True
        ToolTipTitleItem160.Text = "Miniaturansicht"
        ToolTipItem291.LeftIndent = 6
        ToolTipItem291.Text = "Öffnen Sie bestimmte Seiten über die Miniaturansicht"
        SuperToolTip160.Items.Add(ToolTipTitleItem160)
        SuperToolTip160.Items.Add(ToolTipItem291)
        SuperToolTip160.MaxWidth = 210
        PrintPreviewBarItem5.SuperTip = SuperToolTip160
        ' 
        ' PrintPreviewBarItem7
        ' 
        PrintPreviewBarItem7.Caption = "Drucken"
        PrintPreviewBarItem7.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Print
        PrintPreviewBarItem7.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem7.Enabled = False
        PrintPreviewBarItem7.Id = 175
        PrintPreviewBarItem7.Name = "PrintPreviewBarItem7"
        SuperToolTip161.FixedTooltipWidth = True
        ToolTipTitleItem161.Text = "Drucken (Strg + P)"
        ToolTipItem292.LeftIndent = 6
        ToolTipItem292.Text = "Wählen Sie einen Drucker, die Anzahl der Kopien und andere Druckoptionen."
        SuperToolTip161.Items.Add(ToolTipTitleItem161)
        SuperToolTip161.Items.Add(ToolTipItem292)
        SuperToolTip161.MaxWidth = 210
        PrintPreviewBarItem7.SuperTip = SuperToolTip161
        ' 
        ' PrintPreviewBarItem8
        ' 
        PrintPreviewBarItem8.Caption = "Sofort drucken"
        PrintPreviewBarItem8.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PrintDirect
        PrintPreviewBarItem8.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem8.Enabled = False
        PrintPreviewBarItem8.Id = 176
        PrintPreviewBarItem8.Name = "PrintPreviewBarItem8"
        SuperToolTip162.FixedTooltipWidth = True
        ToolTipTitleItem162.Text = "Schnell drucken"
        ToolTipItem293.LeftIndent = 6
        ToolTipItem293.Text = "Druckt  das Dokument sofort auf dem Standarddrucker aus."
        SuperToolTip162.Items.Add(ToolTipTitleItem162)
        SuperToolTip162.Items.Add(ToolTipItem293)
        SuperToolTip162.MaxWidth = 210
        PrintPreviewBarItem8.SuperTip = SuperToolTip162
        ' 
        ' PrintPreviewBarItem9
        ' 
        PrintPreviewBarItem9.Caption = "Benutzerdefinierte Ränder"
        PrintPreviewBarItem9.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageSetup
        PrintPreviewBarItem9.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem9.Enabled = False
        PrintPreviewBarItem9.Id = 177
        PrintPreviewBarItem9.Name = "PrintPreviewBarItem9"
        SuperToolTip163.FixedTooltipWidth = True
        ToolTipTitleItem163.Text = "Seite einrichten"
        ToolTipItem294.LeftIndent = 6
        ToolTipItem294.Text = "Öffnet den Dialog zum Einrichten der Seite."
        SuperToolTip163.Items.Add(ToolTipTitleItem163)
        SuperToolTip163.Items.Add(ToolTipItem294)
        SuperToolTip163.MaxWidth = 210
        PrintPreviewBarItem9.SuperTip = SuperToolTip163
        ' 
        ' PrintPreviewBarItem11
        ' 
        PrintPreviewBarItem11.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        PrintPreviewBarItem11.Caption = "Skalierung"
        PrintPreviewBarItem11.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Scale
        PrintPreviewBarItem11.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem11.Enabled = False
        PrintPreviewBarItem11.Id = 179
        PrintPreviewBarItem11.Name = "PrintPreviewBarItem11"
        SuperToolTip164.FixedTooltipWidth = True
        ToolTipTitleItem164.Text = "Skalierung"
        ToolTipItem295.LeftIndent = 6
        ToolTipItem295.Text = "Vergrößert oder verkleinert das zu druckende Dokument prozentual zur aktuellen Grö" &
    "ße."
        SuperToolTip164.Items.Add(ToolTipTitleItem164)
        SuperToolTip164.Items.Add(ToolTipItem295)
        SuperToolTip164.MaxWidth = 210
        PrintPreviewBarItem11.SuperTip = SuperToolTip164
        ' 
        ' PrintPreviewBarItem12
        ' 
        PrintPreviewBarItem12.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem12.Caption = "Zeiger"
        PrintPreviewBarItem12.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Pointer
        PrintPreviewBarItem12.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem12.Enabled = False
        PrintPreviewBarItem12.GroupIndex = 1
        PrintPreviewBarItem12.Id = 180
        PrintPreviewBarItem12.Name = "PrintPreviewBarItem12"
        PrintPreviewBarItem12.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip165.FixedTooltipWidth = True
        ToolTipTitleItem165.Text = "Mauszeiger"
        ToolTipItem296.LeftIndent = 6
        ToolTipItem296.Text = "Zeigt den Mauszeiger."
        SuperToolTip165.Items.Add(ToolTipTitleItem165)
        SuperToolTip165.Items.Add(ToolTipItem296)
        SuperToolTip165.MaxWidth = 210
        PrintPreviewBarItem12.SuperTip = SuperToolTip165
        ' 
        ' PrintPreviewBarItem13
        ' 
        PrintPreviewBarItem13.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        PrintPreviewBarItem13.Caption = "Hand"
        PrintPreviewBarItem13.Command = DevExpress.XtraPrinting.PrintingSystemCommand.HandTool
        PrintPreviewBarItem13.ContextSpecifier = XrDesignRibbonController
        PrintPreviewBarItem13.Enabled = False
        PrintPreviewBarItem13.GroupIndex = 1
        PrintPreviewBarItem13.Id = 181
        PrintPreviewBarItem13.Name = "PrintPreviewBarItem13"
        PrintPreviewBarItem13.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip166.FixedTooltipWidth = True
        ToolTipTitleItem166.Text = "Hand"
        ToolTipItem297.LeftIndent = 6
        ToolTipItem297.Text = "Verwendet die Hand, um die Seiten mit der Maus zu verschieben."
        SuperToolTip166.Items.Add(ToolTipTitleItem166)
        SuperToolTip166.Items.Add(ToolTipItem297)
        SuperToolTip166.MaxWidth = 210
        PrintPreviewBarItem13.SuperTip = SuperToolTip166
    End Sub
End Class
End Namespace
