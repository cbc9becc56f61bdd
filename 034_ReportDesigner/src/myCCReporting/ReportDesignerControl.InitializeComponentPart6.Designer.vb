Namespace myCCReporting
Partial Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportDesignerControl))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem9 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem10 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip16 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem16 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip17 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem17 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip18 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem18 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip19 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem19 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip20 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem20 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip21 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem21 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem21 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip22 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem22 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem22 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip23 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem23 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem23 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip24 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem24 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem24 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip25 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem25 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem25 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip26 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem26 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem26 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip27 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem27 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem27 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip28 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem28 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem28 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip29 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem29 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem29 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip30 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem30 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem30 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip31 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem31 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem31 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip32 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem32 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem32 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip33 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem33 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip34 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem34 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip35 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem35 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem35 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip36 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem36 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip37 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem37 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip38 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem38 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        '
        'PrintPreviewBarItem14
        '
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarButtonItem).Caption = "Lupe"
        Me.PrintPreviewBarItem14.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Magnifier
        Me.PrintPreviewBarItem14.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarBaseButtonItem).GroupIndex = 1
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarItem).Id = 182
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem14"
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarItem).RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip1.FixedTooltipWidth = True
        ToolTipTitleItem1.Text = "Lupe"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Klicken Sie in das Dokument und es wird an der Stelle vergrößert. Beim erneuten K" &
        "licken wird es wieder verkleinert."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem14, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip1
        '
        'PrintPreviewBarItem15
        '
        DirectCast(Me.PrintPreviewBarItem15, DevExpress.XtraBars.BarButtonItem).Caption = "Verkleinern"
        Me.PrintPreviewBarItem15.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ZoomOut
        Me.PrintPreviewBarItem15.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem15, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem15, DevExpress.XtraBars.BarItem).Id = 183
        DirectCast(Me.PrintPreviewBarItem15, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem15"
        SuperToolTip2.FixedTooltipWidth = True
        ToolTipTitleItem2.Text = "Verkleinern"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Verkleinern des Dokumentes, um einen besseren Überblick über das Dokument zu erha" &
        "lten"
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem15, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip2
        '
        'PrintPreviewBarItem16
        '
        DirectCast(Me.PrintPreviewBarItem16, DevExpress.XtraBars.BarButtonItem).Caption = "Vergrößern"
        Me.PrintPreviewBarItem16.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ZoomIn
        Me.PrintPreviewBarItem16.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem16, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem16, DevExpress.XtraBars.BarItem).Id = 184
        DirectCast(Me.PrintPreviewBarItem16, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem16"
        SuperToolTip3.FixedTooltipWidth = True
        ToolTipTitleItem3.Text = "Vergrößern"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Vergrößern des Dokumentes, um Details besser zu erkennen"
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        SuperToolTip3.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem16, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip3
        '
        'PrintPreviewBarItem17
        '
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarButtonItem).Caption = "Zoom"
        Me.PrintPreviewBarItem17.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Zoom
        Me.PrintPreviewBarItem17.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarItem).Id = 185
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem17"
        SuperToolTip4.FixedTooltipWidth = True
        ToolTipTitleItem4.Text = "Zoom"
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Ändern der Vergrößerungsstufe für dieses Dokument."
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        SuperToolTip4.Items.Add(ToolTipItem4)
        SuperToolTip4.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem17, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip4
        '
        'PrintPreviewBarItem18
        '
        DirectCast(Me.PrintPreviewBarItem18, DevExpress.XtraBars.BarButtonItem).Caption = "Erste Seite"
        Me.PrintPreviewBarItem18.Command = DevExpress.XtraPrinting.PrintingSystemCommand.FirstPage
        Me.PrintPreviewBarItem18.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem18, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem18, DevExpress.XtraBars.BarItem).Id = 186
        DirectCast(Me.PrintPreviewBarItem18, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem18"
        SuperToolTip5.FixedTooltipWidth = True
        ToolTipTitleItem5.Text = "Erste Seite  (Pos1)"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Navigiere zur ersten Seite des Dokumentes."
        SuperToolTip5.Items.Add(ToolTipTitleItem5)
        SuperToolTip5.Items.Add(ToolTipItem5)
        SuperToolTip5.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem18, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip5
        '
        'PrintPreviewBarItem19
        '
        DirectCast(Me.PrintPreviewBarItem19, DevExpress.XtraBars.BarButtonItem).Caption = "Vorherige Seite"
        Me.PrintPreviewBarItem19.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PreviousPage
        Me.PrintPreviewBarItem19.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem19, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem19, DevExpress.XtraBars.BarItem).Id = 187
        DirectCast(Me.PrintPreviewBarItem19, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem19"
        SuperToolTip6.FixedTooltipWidth = True
        ToolTipTitleItem6.Text = "Vorherige Seite (Left Arrow)"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Navigiere zur vorherigen Seite des Dokumentes."
        SuperToolTip6.Items.Add(ToolTipTitleItem6)
        SuperToolTip6.Items.Add(ToolTipItem6)
        SuperToolTip6.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem19, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip6
        '
        'PrintPreviewBarItem20
        '
        DirectCast(Me.PrintPreviewBarItem20, DevExpress.XtraBars.BarButtonItem).Caption = "Nächste Seite"
        Me.PrintPreviewBarItem20.Command = DevExpress.XtraPrinting.PrintingSystemCommand.NextPage
        Me.PrintPreviewBarItem20.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem20, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem20, DevExpress.XtraBars.BarItem).Id = 188
        DirectCast(Me.PrintPreviewBarItem20, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem20"
        SuperToolTip7.FixedTooltipWidth = True
        ToolTipTitleItem7.Text = "Nächste Seite (Right Arrow)"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Navigiere zur nächsten Seite des Dokumentes."
        SuperToolTip7.Items.Add(ToolTipTitleItem7)
        SuperToolTip7.Items.Add(ToolTipItem7)
        SuperToolTip7.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem20, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip7
        '
        'PrintPreviewBarItem21
        '
        DirectCast(Me.PrintPreviewBarItem21, DevExpress.XtraBars.BarButtonItem).Caption = "Letzte Seite"
        Me.PrintPreviewBarItem21.Command = DevExpress.XtraPrinting.PrintingSystemCommand.LastPage
        Me.PrintPreviewBarItem21.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem21, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem21, DevExpress.XtraBars.BarItem).Id = 189
        DirectCast(Me.PrintPreviewBarItem21, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem21"
        SuperToolTip8.FixedTooltipWidth = True
        ToolTipTitleItem8.Text = "Letzte Seite (Ende)"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Navigiere zur letzten Seite des Dokumentes."
        SuperToolTip8.Items.Add(ToolTipTitleItem8)
        SuperToolTip8.Items.Add(ToolTipItem8)
        SuperToolTip8.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem21, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip8
        '
        'PrintPreviewBarItem22
        '
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarButtonItem).Caption = "Mehrere Seiten"
        Me.PrintPreviewBarItem22.Command = DevExpress.XtraPrinting.PrintingSystemCommand.MultiplePages
        Me.PrintPreviewBarItem22.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarItem).Id = 190
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem22"
        SuperToolTip9.FixedTooltipWidth = True
        ToolTipTitleItem9.Text = "Mehrere Seiten anzeigen"
        ToolTipItem9.LeftIndent = 6
        ToolTipItem9.Text = "Wählen Sie das Layout aus, in dem die Seiten in dieser Druckvorschau angezeigt we" &
        "rden."
        SuperToolTip9.Items.Add(ToolTipTitleItem9)
        SuperToolTip9.Items.Add(ToolTipItem9)
        SuperToolTip9.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem22, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip9
        '
        'PrintPreviewBarItem23
        '
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarButtonItem).Caption = "Seitenfarbe"
        Me.PrintPreviewBarItem23.Command = DevExpress.XtraPrinting.PrintingSystemCommand.FillBackground
        Me.PrintPreviewBarItem23.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarItem).Id = 191
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem23"
        SuperToolTip10.FixedTooltipWidth = True
        ToolTipTitleItem10.Text = "Hintergrundfarbe"
        ToolTipItem10.LeftIndent = 6
        ToolTipItem10.Text = "Wählen Sie eine Hintergrundfarbe aus."
        SuperToolTip10.Items.Add(ToolTipTitleItem10)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem23, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip10
        '
        'PrintPreviewBarItem24
        '
        DirectCast(Me.PrintPreviewBarItem24, DevExpress.XtraBars.BarButtonItem).Caption = "Wasserzeichen"
        Me.PrintPreviewBarItem24.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Watermark
        Me.PrintPreviewBarItem24.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem24, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem24, DevExpress.XtraBars.BarItem).Id = 192
        DirectCast(Me.PrintPreviewBarItem24, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem24"
        SuperToolTip11.FixedTooltipWidth = True
        ToolTipTitleItem11.Text = "Wasserzeichen"
        ToolTipItem11.LeftIndent = 6
        ToolTipItem11.Text = "Setzen Sie ein Wasserzeichen in das Dokument. "
        SuperToolTip11.Items.Add(ToolTipTitleItem11)
        SuperToolTip11.Items.Add(ToolTipItem11)
        SuperToolTip11.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem24, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip11
        '
        'PrintPreviewBarItem25
        '
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarButtonItem).Caption = "Exportieren nach"
        Me.PrintPreviewBarItem25.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportFile
        Me.PrintPreviewBarItem25.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarItem).Id = 193
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem25"
        SuperToolTip12.FixedTooltipWidth = True
        ToolTipTitleItem12.Text = "Exportieren als ..."
        ToolTipItem12.LeftIndent = 6
        ToolTipItem12.Text = "Exportiert das Dokument in verschiedene Formate und sichert es in eine Datei."
        SuperToolTip12.Items.Add(ToolTipTitleItem12)
        SuperToolTip12.Items.Add(ToolTipItem12)
        SuperToolTip12.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem25, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip12
        '
        'PrintPreviewBarItem26
        '
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarButtonItem).Caption = "E-Mail als"
        Me.PrintPreviewBarItem26.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendFile
        Me.PrintPreviewBarItem26.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarItem).Id = 194
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem26"
        SuperToolTip13.FixedTooltipWidth = True
        ToolTipTitleItem13.Text = "E-Mail als..."
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Exportiert das Dokument in verschiedene Formate und sendet es als Anhang einer E-M" &
        "ail."
        SuperToolTip13.Items.Add(ToolTipTitleItem13)
        SuperToolTip13.Items.Add(ToolTipItem13)
        SuperToolTip13.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem26, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip13
        '
        'PrintPreviewBarItem27
        '
        DirectCast(Me.PrintPreviewBarItem27, DevExpress.XtraBars.BarButtonItem).Caption = "Druckvorschau schließen"
        Me.PrintPreviewBarItem27.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ClosePreview
        Me.PrintPreviewBarItem27.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem27, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem27, DevExpress.XtraBars.BarItem).Id = 195
        DirectCast(Me.PrintPreviewBarItem27, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem27"
        SuperToolTip14.FixedTooltipWidth = True
        ToolTipTitleItem14.Text = "Druckvorschau schließen"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Schließt die Druckvorschau dieses Dokumentes."
        SuperToolTip14.Items.Add(ToolTipTitleItem14)
        SuperToolTip14.Items.Add(ToolTipItem14)
        SuperToolTip14.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem27, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip14
        '
        'PrintPreviewBarItem28
        '
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarButtonItem).Caption = "Ausrichtung"
        Me.PrintPreviewBarItem28.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageOrientation
        Me.PrintPreviewBarItem28.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarItem).Id = 196
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem28"
        SuperToolTip15.FixedTooltipWidth = True
        ToolTipTitleItem15.Text = "Seitenausrichtung"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Wechseln der Ausrichtung zwischen Hoch- und Querformat."
        SuperToolTip15.Items.Add(ToolTipTitleItem15)
        SuperToolTip15.Items.Add(ToolTipItem15)
        SuperToolTip15.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem28, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip15
        '
        'PrintPreviewBarItem29
        '
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarButtonItem).Caption = "Größe"
        Me.PrintPreviewBarItem29.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PaperSize
        Me.PrintPreviewBarItem29.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarItem).Id = 197
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem29"
        SuperToolTip16.FixedTooltipWidth = True
        ToolTipTitleItem16.Text = "Papiergröße"
        ToolTipItem16.LeftIndent = 6
        ToolTipItem16.Text = "Auswählen der Papiergröße für dieses Dokument."
        SuperToolTip16.Items.Add(ToolTipTitleItem16)
        SuperToolTip16.Items.Add(ToolTipItem16)
        SuperToolTip16.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem29, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip16
        '
        'PrintPreviewBarItem30
        '
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarButtonItem).ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarButtonItem).Caption = "Seitenränder"
        Me.PrintPreviewBarItem30.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageMargins
        Me.PrintPreviewBarItem30.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarItem).Id = 198
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem30"
        SuperToolTip17.FixedTooltipWidth = True
        ToolTipTitleItem17.Text = "Seitenränder"
        ToolTipItem17.LeftIndent = 6
        ToolTipItem17.Text = "Wählen Sie die Randgröße für dieses Dokument aus, oder erfassen Sie die gewünschte" &
        "n Werte."
        SuperToolTip17.Items.Add(ToolTipTitleItem17)
        SuperToolTip17.Items.Add(ToolTipItem17)
        SuperToolTip17.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem30, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip17
        '
        'PrintPreviewBarItem31
        '
        DirectCast(Me.PrintPreviewBarItem31, DevExpress.XtraBars.BarButtonItem).Caption = "PDF Datei"
        Me.PrintPreviewBarItem31.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendPdf
        Me.PrintPreviewBarItem31.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem31, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem31, DevExpress.XtraBars.BarItem).Id = 199
        DirectCast(Me.PrintPreviewBarItem31, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem31"
        SuperToolTip18.FixedTooltipWidth = True
        ToolTipTitleItem18.Text = "E-Mail als PDF"
        ToolTipItem18.LeftIndent = 6
        ToolTipItem18.Text = "Exportiere das Dokument als PDF und sende es als Anhang einer E-Mail."
        SuperToolTip18.Items.Add(ToolTipTitleItem18)
        SuperToolTip18.Items.Add(ToolTipItem18)
        SuperToolTip18.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem31, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip18
        '
        'PrintPreviewBarItem32
        '
        DirectCast(Me.PrintPreviewBarItem32, DevExpress.XtraBars.BarButtonItem).Caption = "Text Datei"
        Me.PrintPreviewBarItem32.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendTxt
        Me.PrintPreviewBarItem32.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem32, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem32, DevExpress.XtraBars.BarItem).Id = 200
        DirectCast(Me.PrintPreviewBarItem32, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem32"
        SuperToolTip19.FixedTooltipWidth = True
        ToolTipTitleItem19.Text = "E-Mail als Text"
        ToolTipItem19.LeftIndent = 6
        ToolTipItem19.Text = "Exportiere das Dokument als Text und sende es als Anhang einer E-Mail."
        SuperToolTip19.Items.Add(ToolTipTitleItem19)
        SuperToolTip19.Items.Add(ToolTipItem19)
        SuperToolTip19.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem32, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip19
        '
        'PrintPreviewBarItem33
        '
        DirectCast(Me.PrintPreviewBarItem33, DevExpress.XtraBars.BarButtonItem).Caption = "CSV Datei"
        Me.PrintPreviewBarItem33.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendCsv
        Me.PrintPreviewBarItem33.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem33, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem33, DevExpress.XtraBars.BarItem).Id = 201
        DirectCast(Me.PrintPreviewBarItem33, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem33"
        SuperToolTip20.FixedTooltipWidth = True
        ToolTipTitleItem20.Text = "E-Mail als CSV"
        ToolTipItem20.LeftIndent = 6
        ToolTipItem20.Text = "Exportiere das Dokument als CSV und sende es als Anhang einer E-Mail."
        SuperToolTip20.Items.Add(ToolTipTitleItem20)
        SuperToolTip20.Items.Add(ToolTipItem20)
        SuperToolTip20.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem33, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip20
        '
        'PrintPreviewBarItem34
        '
        DirectCast(Me.PrintPreviewBarItem34, DevExpress.XtraBars.BarButtonItem).Caption = "MHT Datei"
        Me.PrintPreviewBarItem34.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendMht
        Me.PrintPreviewBarItem34.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem34, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem34, DevExpress.XtraBars.BarItem).Id = 202
        DirectCast(Me.PrintPreviewBarItem34, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem34"
        SuperToolTip21.FixedTooltipWidth = True
        ToolTipTitleItem21.Text = "E-Mail als MHT"
        ToolTipItem21.LeftIndent = 6
        ToolTipItem21.Text = "Exportiere das Dokument als MHT und sende es als Anhang einer E-Mail."
        SuperToolTip21.Items.Add(ToolTipTitleItem21)
        SuperToolTip21.Items.Add(ToolTipItem21)
        SuperToolTip21.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem34, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip21
        '
        'PrintPreviewBarItem35
        '
        DirectCast(Me.PrintPreviewBarItem35, DevExpress.XtraBars.BarButtonItem).Caption = "Excel Datei"
        Me.PrintPreviewBarItem35.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendXls
        Me.PrintPreviewBarItem35.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem35, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem35, DevExpress.XtraBars.BarItem).Id = 203
        DirectCast(Me.PrintPreviewBarItem35, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem35"
        SuperToolTip22.FixedTooltipWidth = True
        ToolTipTitleItem22.Text = "E-Mail als XLS"
        ToolTipItem22.LeftIndent = 6
        ToolTipItem22.Text = "Exportiere das Dokument als XLS und sende es als Anhang einer E-Mail."
        SuperToolTip22.Items.Add(ToolTipTitleItem22)
        SuperToolTip22.Items.Add(ToolTipItem22)
        SuperToolTip22.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem35, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip22
        '
        'PrintPreviewBarItem36
        '
        DirectCast(Me.PrintPreviewBarItem36, DevExpress.XtraBars.BarButtonItem).Caption = "Excel 2007 Dokument"
        Me.PrintPreviewBarItem36.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendXlsx
        Me.PrintPreviewBarItem36.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem36, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem36, DevExpress.XtraBars.BarItem).Id = 204
        DirectCast(Me.PrintPreviewBarItem36, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem36"
        SuperToolTip23.FixedTooltipWidth = True
        ToolTipTitleItem23.Text = "E-Mail als XLSX"
        ToolTipItem23.LeftIndent = 6
        ToolTipItem23.Text = "Exportiere das Dokument als XLSX und sende es als Anhang einer E-Mail."
        SuperToolTip23.Items.Add(ToolTipTitleItem23)
        SuperToolTip23.Items.Add(ToolTipItem23)
        SuperToolTip23.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem36, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip23
        '
        'PrintPreviewBarItem37
        '
        DirectCast(Me.PrintPreviewBarItem37, DevExpress.XtraBars.BarButtonItem).Caption = "RTF Datei"
        Me.PrintPreviewBarItem37.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendRtf
        Me.PrintPreviewBarItem37.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem37, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem37, DevExpress.XtraBars.BarItem).Id = 205
        DirectCast(Me.PrintPreviewBarItem37, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem37"
        SuperToolTip24.FixedTooltipWidth = True
        ToolTipTitleItem24.Text = "E-Mail als RTF"
        ToolTipItem24.LeftIndent = 6
        ToolTipItem24.Text = "Exportiere das Dokument als RTF und sende es als Anhang einer E-Mail."
        SuperToolTip24.Items.Add(ToolTipTitleItem24)
        SuperToolTip24.Items.Add(ToolTipItem24)
        SuperToolTip24.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem37, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip24
        '
        'PrintPreviewBarItem38
        '
        DirectCast(Me.PrintPreviewBarItem38, DevExpress.XtraBars.BarButtonItem).Caption = "DOCX Datei"
        Me.PrintPreviewBarItem38.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendDocx
        Me.PrintPreviewBarItem38.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem38, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem38, DevExpress.XtraBars.BarItem).Id = 206
        DirectCast(Me.PrintPreviewBarItem38, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem38"
        SuperToolTip25.FixedTooltipWidth = True
        ToolTipTitleItem25.Text = "E-Mail als DOCX"
        ToolTipItem25.LeftIndent = 6
        ToolTipItem25.Text = "Exportiere das Dokument in DOCX und füge es an die E-Mail an."
        SuperToolTip25.Items.Add(ToolTipTitleItem25)
        SuperToolTip25.Items.Add(ToolTipItem25)
        SuperToolTip25.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem38, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip25
        '
        'PrintPreviewBarItem39
        '
        DirectCast(Me.PrintPreviewBarItem39, DevExpress.XtraBars.BarButtonItem).Caption = "Bild Datei"
        Me.PrintPreviewBarItem39.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendGraphic
        Me.PrintPreviewBarItem39.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem39, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem39, DevExpress.XtraBars.BarItem).Id = 207
        DirectCast(Me.PrintPreviewBarItem39, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem39"
        SuperToolTip26.FixedTooltipWidth = True
        ToolTipTitleItem26.Text = "E-Mail als Bild"
        ToolTipItem26.LeftIndent = 6
        ToolTipItem26.Text = "Exportiere das Dokument als Bild und sende es als Anhang einer E-Mail."
        SuperToolTip26.Items.Add(ToolTipTitleItem26)
        SuperToolTip26.Items.Add(ToolTipItem26)
        SuperToolTip26.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem39, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip26
        '
        'PrintPreviewBarItem40
        '
        DirectCast(Me.PrintPreviewBarItem40, DevExpress.XtraBars.BarButtonItem).Caption = "PDF Datei"
        Me.PrintPreviewBarItem40.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportPdf
        Me.PrintPreviewBarItem40.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem40, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem40, DevExpress.XtraBars.BarItem).Id = 208
        DirectCast(Me.PrintPreviewBarItem40, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem40"
        SuperToolTip27.FixedTooltipWidth = True
        ToolTipTitleItem27.Text = "Export als PDF"
        ToolTipItem27.LeftIndent = 6
        ToolTipItem27.Text = "Exportiere das Dokument als PDF und speichere es in eine Datei."
        SuperToolTip27.Items.Add(ToolTipTitleItem27)
        SuperToolTip27.Items.Add(ToolTipItem27)
        SuperToolTip27.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem40, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip27
        '
        'PrintPreviewBarItem41
        '
        DirectCast(Me.PrintPreviewBarItem41, DevExpress.XtraBars.BarButtonItem).Caption = "HTML Datei"
        Me.PrintPreviewBarItem41.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportHtm
        Me.PrintPreviewBarItem41.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem41, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem41, DevExpress.XtraBars.BarItem).Id = 209
        DirectCast(Me.PrintPreviewBarItem41, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem41"
        SuperToolTip28.FixedTooltipWidth = True
        ToolTipTitleItem28.Text = "Export als HTML"
        ToolTipItem28.LeftIndent = 6
        ToolTipItem28.Text = "Exportiere das Dokument als HTML  und speichere es in eine Datei."
        SuperToolTip28.Items.Add(ToolTipTitleItem28)
        SuperToolTip28.Items.Add(ToolTipItem28)
        SuperToolTip28.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem41, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip28
        '
        'PrintPreviewBarItem42
        '
        DirectCast(Me.PrintPreviewBarItem42, DevExpress.XtraBars.BarButtonItem).Caption = "Text Datei"
        Me.PrintPreviewBarItem42.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportTxt
        Me.PrintPreviewBarItem42.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem42, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem42, DevExpress.XtraBars.BarItem).Id = 210
        DirectCast(Me.PrintPreviewBarItem42, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem42"
        SuperToolTip29.FixedTooltipWidth = True
        ToolTipTitleItem29.Text = "Export als Text"
        ToolTipItem29.LeftIndent = 6
        ToolTipItem29.Text = "Exportiere das Dokument als Text und speichere es in eine Datei."
        SuperToolTip29.Items.Add(ToolTipTitleItem29)
        SuperToolTip29.Items.Add(ToolTipItem29)
        SuperToolTip29.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem42, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip29
        '
        'PrintPreviewBarItem43
        '
        DirectCast(Me.PrintPreviewBarItem43, DevExpress.XtraBars.BarButtonItem).Caption = "CSV Datei"
        Me.PrintPreviewBarItem43.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportCsv
        Me.PrintPreviewBarItem43.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem43, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem43, DevExpress.XtraBars.BarItem).Id = 211
        DirectCast(Me.PrintPreviewBarItem43, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem43"
        SuperToolTip30.FixedTooltipWidth = True
        ToolTipTitleItem30.Text = "Export als CSV"
        ToolTipItem30.LeftIndent = 6
        ToolTipItem30.Text = "Exportiere das Dokument als CSV und speichere es in eine Datei."
        SuperToolTip30.Items.Add(ToolTipTitleItem30)
        SuperToolTip30.Items.Add(ToolTipItem30)
        SuperToolTip30.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem43, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip30
        '
        'PrintPreviewBarItem44
        '
        DirectCast(Me.PrintPreviewBarItem44, DevExpress.XtraBars.BarButtonItem).Caption = "MHT Datei"
        Me.PrintPreviewBarItem44.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportMht
        Me.PrintPreviewBarItem44.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem44, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem44, DevExpress.XtraBars.BarItem).Id = 212
        DirectCast(Me.PrintPreviewBarItem44, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem44"
        SuperToolTip31.FixedTooltipWidth = True
        ToolTipTitleItem31.Text = "Export als MHT"
        ToolTipItem31.LeftIndent = 6
        ToolTipItem31.Text = "Exportiere das Dokument als MHT und speichere es in eine Datei."
        SuperToolTip31.Items.Add(ToolTipTitleItem31)
        SuperToolTip31.Items.Add(ToolTipItem31)
        SuperToolTip31.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem44, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip31
        '
        'PrintPreviewBarItem45
        '
        DirectCast(Me.PrintPreviewBarItem45, DevExpress.XtraBars.BarButtonItem).Caption = "Excel Datei"
        Me.PrintPreviewBarItem45.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportXls
        Me.PrintPreviewBarItem45.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem45, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem45, DevExpress.XtraBars.BarItem).Id = 213
        DirectCast(Me.PrintPreviewBarItem45, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem45"
        SuperToolTip32.FixedTooltipWidth = True
        ToolTipTitleItem32.Text = "Export als XLS"
        ToolTipItem32.LeftIndent = 6
        ToolTipItem32.Text = "Exportiere das Dokument als XLS und speichere es in eine Datei."
        SuperToolTip32.Items.Add(ToolTipTitleItem32)
        SuperToolTip32.Items.Add(ToolTipItem32)
        SuperToolTip32.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem45, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip32
        '
        'PrintPreviewBarItem46
        '
        DirectCast(Me.PrintPreviewBarItem46, DevExpress.XtraBars.BarButtonItem).Caption = "Excel 2007 Dokument"
        Me.PrintPreviewBarItem46.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportXlsx
        Me.PrintPreviewBarItem46.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem46, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem46, DevExpress.XtraBars.BarItem).Id = 214
        DirectCast(Me.PrintPreviewBarItem46, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem46"
        SuperToolTip33.FixedTooltipWidth = True
        ToolTipTitleItem33.Text = "Export als Excel 2007 Dokument"
        ToolTipItem33.LeftIndent = 6
        ToolTipItem33.Text = "Exportiere das Dokument als XLSX und speichere es in eine Datei."
        SuperToolTip33.Items.Add(ToolTipTitleItem33)
        SuperToolTip33.Items.Add(ToolTipItem33)
        SuperToolTip33.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem46, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip33
        '
        'PrintPreviewBarItem47
        '
        DirectCast(Me.PrintPreviewBarItem47, DevExpress.XtraBars.BarButtonItem).Caption = "RTF Datei"
        Me.PrintPreviewBarItem47.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportRtf
        Me.PrintPreviewBarItem47.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem47, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem47, DevExpress.XtraBars.BarItem).Id = 215
        DirectCast(Me.PrintPreviewBarItem47, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem47"
        SuperToolTip34.FixedTooltipWidth = True
        ToolTipTitleItem34.Text = "Export als RTF"
        ToolTipItem34.LeftIndent = 6
        ToolTipItem34.Text = "Exportiere das Dokument als RTF und speichere es in eine Datei."
        SuperToolTip34.Items.Add(ToolTipTitleItem34)
        SuperToolTip34.Items.Add(ToolTipItem34)
        SuperToolTip34.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem47, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip34
        '
        'PrintPreviewBarItem48
        '
        DirectCast(Me.PrintPreviewBarItem48, DevExpress.XtraBars.BarButtonItem).Caption = "DOCX Datei"
        Me.PrintPreviewBarItem48.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportDocx
        Me.PrintPreviewBarItem48.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem48, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem48, DevExpress.XtraBars.BarItem).Id = 216
        DirectCast(Me.PrintPreviewBarItem48, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem48"
        SuperToolTip35.FixedTooltipWidth = True
        ToolTipTitleItem35.Text = "Export als Word 2007 Dokument"
        ToolTipItem35.LeftIndent = 6
        ToolTipItem35.Text = "Exportiere das Dokument in DOCX und speichere es in die Datei auf einem Datenträg" &
        "er."
        SuperToolTip35.Items.Add(ToolTipTitleItem35)
        SuperToolTip35.Items.Add(ToolTipItem35)
        SuperToolTip35.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem48, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip35
        '
        'PrintPreviewBarItem49
        '
        DirectCast(Me.PrintPreviewBarItem49, DevExpress.XtraBars.BarButtonItem).Caption = "Bild Datei"
        Me.PrintPreviewBarItem49.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportGraphic
        Me.PrintPreviewBarItem49.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem49, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem49, DevExpress.XtraBars.BarItem).Id = 217
        DirectCast(Me.PrintPreviewBarItem49, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem49"
        SuperToolTip36.FixedTooltipWidth = True
        ToolTipTitleItem36.Text = "Export als Bild"
        ToolTipItem36.LeftIndent = 6
        ToolTipItem36.Text = "Exportiere das Dokument als Bild und speichere es in eine Datei."
        SuperToolTip36.Items.Add(ToolTipTitleItem36)
        SuperToolTip36.Items.Add(ToolTipItem36)
        SuperToolTip36.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem49, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip36
        '
        'PrintPreviewBarItem50
        '
        DirectCast(Me.PrintPreviewBarItem50, DevExpress.XtraBars.BarButtonItem).Caption = "Öffnen"
        Me.PrintPreviewBarItem50.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Open
        Me.PrintPreviewBarItem50.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem50, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem50, DevExpress.XtraBars.BarItem).Id = 218
        DirectCast(Me.PrintPreviewBarItem50, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem50"
        SuperToolTip37.FixedTooltipWidth = True
        ToolTipTitleItem37.Text = "Öffnen (Strg + O)"
        ToolTipItem37.LeftIndent = 6
        ToolTipItem37.Text = "Öffnet ein Dokument"
        SuperToolTip37.Items.Add(ToolTipTitleItem37)
        SuperToolTip37.Items.Add(ToolTipItem37)
        SuperToolTip37.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem50, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip37
        '
        'PrintPreviewBarItem51
        '
        DirectCast(Me.PrintPreviewBarItem51, DevExpress.XtraBars.BarButtonItem).Caption = "Speichern"
        Me.PrintPreviewBarItem51.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Save
        Me.PrintPreviewBarItem51.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem51, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem51, DevExpress.XtraBars.BarItem).Id = 219
        DirectCast(Me.PrintPreviewBarItem51, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem51"
        SuperToolTip38.FixedTooltipWidth = True
        ToolTipTitleItem38.Text = "Speichern (Strg + S)"
        ToolTipItem38.LeftIndent = 6
        ToolTipItem38.Text = "Speichert das Dokument"
        SuperToolTip38.Items.Add(ToolTipTitleItem38)
        SuperToolTip38.Items.Add(ToolTipItem38)
        SuperToolTip38.MaxWidth = 210
        DirectCast(Me.PrintPreviewBarItem51, DevExpress.XtraBars.BarButtonItem).SuperTip = SuperToolTip38
        '
        'PrintPreviewStaticItem1
        '
        DirectCast(Me.PrintPreviewStaticItem1, DevExpress.XtraBars.BarItem).Caption = "keine"
        DirectCast(Me.PrintPreviewStaticItem1, DevExpress.XtraBars.BarItem).Id = 220
        DirectCast(Me.PrintPreviewStaticItem1, DevExpress.XtraBars.BarStaticItem).LeftIndent = 1
        DirectCast(Me.PrintPreviewStaticItem1, DevExpress.XtraBars.BarItem).Name = "PrintPreviewStaticItem1"
        DirectCast(Me.PrintPreviewStaticItem1, DevExpress.XtraBars.BarStaticItem).RightIndent = 1
        Me.PrintPreviewStaticItem1.Type = "PageOfPages"
        '
        'ProgressBarEditItem1
        '
        Me.ProgressBarEditItem1.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarEditItem).Edit = Me.RepositoryItemProgressBar1
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarEditItem).EditHeight = 12
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarEditItem).EditWidth = 150
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarItem).Id = 221
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarItem).Name = "ProgressBarEditItem1"
        DirectCast(Me.ProgressBarEditItem1, DevExpress.XtraBars.BarItem).Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RepositoryItemProgressBar1
        '
        DirectCast(Me.RepositoryItemProgressBar1, DevExpress.XtraEditors.Repository.RepositoryItem).Name = "RepositoryItemProgressBar1"
        '
        'PrintPreviewBarItem52
        '
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarButtonItem).Caption = "Stoppen"
        Me.PrintPreviewBarItem52.Command = DevExpress.XtraPrinting.PrintingSystemCommand.StopPageBuilding
        Me.PrintPreviewBarItem52.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarButtonItem).Hint = "Stoppen"
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarItem).Id = 222
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarItem).Name = "PrintPreviewBarItem52"
        DirectCast(Me.PrintPreviewBarItem52, DevExpress.XtraBars.BarItem).Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'PrintPreviewStaticItem2
        '
        DirectCast(Me.PrintPreviewStaticItem2, DevExpress.XtraBars.BarItem).Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        DirectCast(Me.PrintPreviewStaticItem2, DevExpress.XtraBars.BarStaticItem).AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        DirectCast(Me.PrintPreviewStaticItem2, DevExpress.XtraBars.BarItem).Caption = "100%"
        DirectCast(Me.PrintPreviewStaticItem2, DevExpress.XtraBars.BarItem).Id = 223
        DirectCast(Me.PrintPreviewStaticItem2, DevExpress.XtraBars.BarItem).Name = "PrintPreviewStaticItem2"
        Me.PrintPreviewStaticItem2.Type = "ZoomFactorText"
        '
        'ZoomTrackBarEditItem1
        '
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarItem).Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.ZoomTrackBarEditItem1.ContextSpecifier = Me.XrDesignRibbonController
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarEditItem).Edit = Me.RepositoryItemZoomTrackBar1
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarEditItem).EditWidth = 140
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarItem).Enabled = False
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarItem).Id = 224
        DirectCast(Me.ZoomTrackBarEditItem1, DevExpress.XtraBars.BarItem).Name = "ZoomTrackBarEditItem1"
        Me.ZoomTrackBarEditItem1.Range = New Integer() {10, 500}
        '
        'RepositoryItemZoomTrackBar1
        '
        DirectCast(Me.RepositoryItemZoomTrackBar1, DevExpress.XtraEditors.Repository.RepositoryItemTrackBar).Alignment = DevExpress.Utils.VertAlignment.Center
        DirectCast(Me.RepositoryItemZoomTrackBar1, DevExpress.XtraEditors.Repository.RepositoryItem).AllowFocused = False
        DirectCast(Me.RepositoryItemZoomTrackBar1, DevExpress.XtraEditors.Repository.RepositoryItem).BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemZoomTrackBar1.Maximum = 180
        DirectCast(Me.RepositoryItemZoomTrackBar1, DevExpress.XtraEditors.Repository.RepositoryItem).Name = "RepositoryItemZoomTrackBar1"
        '
        'ExportCommandBarItem
        '
        Me.ExportCommandBarItem.Caption = "Export"
        DirectCast(Me.ExportCommandBarItem, DevExpress.XtraBars.BarItem).Id = 225
        Me.ExportCommandBarItem.ImageOptions.Image = CType(resources.GetObject("ExportCommandBarItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ExportCommandBarItem.ImageOptions.LargeImage = CType(resources.GetObject("ExportCommandBarItem.ImageOptions.LargeImage"), System.Drawing.Image)
        DirectCast(Me.ExportCommandBarItem, DevExpress.XtraBars.BarItem).Name = "ExportCommandBarItem"
        '
        'RibbonPageCategory1
        '
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).AutoStretchPageHeaders = True
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).Color = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(211, Byte), Integer))
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).Name = "RibbonPageCategory1"
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage7})
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).Text = "Charakter-Kamm-Tools"
        DirectCast(Me.RibbonPageCategory1, DevExpress.XtraBars.Ribbon.RibbonPageCategory).Visible = False
        '
        'RibbonPage7
        '
        DirectCast(Me.RibbonPage7, DevExpress.XtraBars.Ribbon.RibbonPage).Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.XrDesignRibbonPageGroup18})
        DirectCast(Me.RibbonPage7, DevExpress.XtraBars.Ribbon.RibbonPage).Name = "RibbonPage7"
        DirectCast(Me.RibbonPage7, DevExpress.XtraBars.Ribbon.RibbonPage).Text = "Design"
        DirectCast(Me.RibbonPage7, DevExpress.XtraBars.Ribbon.RibbonPage).Visible = False
        '
        'XrDesignRibbonPageGroup18
        '
        DirectCast(Me.XrDesignRibbonPageGroup18, DevExpress.XtraBars.Ribbon.RibbonPageGroup).AllowTextClipping = False

    End Sub

End Class
End Namespace
