Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportDesignerControl))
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

        Me.CommandBarItem5.Enabled = False
        Me.CommandBarItem5.Id = 5
        Me.CommandBarItem5.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys))
        Me.CommandBarItem5.Name = "CommandBarItem5"
        SuperToolTip1.FixedTooltipWidth = True
        ToolTipTitleItem1.Text = "Wiederholen (Strg+Y)"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Wiederholt die letzte Operation."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.MaxWidth = 210
        Me.CommandBarItem5.SuperTip = SuperToolTip1
        Me.CommandBarItem10.Caption = "Neuer Bericht"
        Me.CommandBarItem10.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.NewReport
        Me.CommandBarItem10.Description = "Erstellt einen neuen leeren Bericht, so dass Sie Ihre Elemente dort einfügen kön" & _
    "nen."
        Me.CommandBarItem10.Enabled = False
        Me.CommandBarItem10.Id = 10
        Me.CommandBarItem10.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys))
        Me.CommandBarItem10.Name = "CommandBarItem10"
        SuperToolTip2.FixedTooltipWidth = True
        ToolTipTitleItem2.Text = "Neuer Bericht (Strg+N)"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Erstellt einen neuen leeren Bericht, so dass Sie Ihre Elemente dort einfügen kön" & _
    "nen."
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.MaxWidth = 210
        Me.CommandBarItem10.SuperTip = SuperToolTip2
        Me.CommandBarItem11.Caption = "Neuer Bericht mit Assistenten"
        Me.CommandBarItem11.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.NewReportWizard
        Me.CommandBarItem11.Description = "Erstellt einen neuen Bericht mit Hilfe eines Assistenten, der es Ihnen erleichte" & _
    "rt alle notwendigen Daten einzutragen."
        Me.CommandBarItem11.Enabled = False
        Me.CommandBarItem11.Id = 11
        Me.CommandBarItem11.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys))
        Me.CommandBarItem11.Name = "CommandBarItem11"
        SuperToolTip3.FixedTooltipWidth = True
        ToolTipTitleItem3.Text = "Neuer Bericht mit Assistenten (Strg+W)"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Erstellt einen neuen Bericht mit Hilfe eines Assistenten, der es Ihnen erleichte" & _
    "rt alle notwendigen Daten einzutragen."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        SuperToolTip3.MaxWidth = 210
        Me.CommandBarItem11.SuperTip = SuperToolTip3
        Me.CommandBarItem12.Caption = "Speichern"
        Me.CommandBarItem12.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SaveFile
        Me.CommandBarItem12.Description = "Speichert den Bericht."
        Me.CommandBarItem12.Enabled = False
        Me.CommandBarItem12.Id = 12
        Me.CommandBarItem12.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
        Me.CommandBarItem12.Name = "CommandBarItem12"
        SuperToolTip4.FixedTooltipWidth = True
        ToolTipTitleItem4.Text = "Speichern (Strg+S)"
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Speichert den Bericht."
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        SuperToolTip4.Items.Add(ToolTipItem4)
        SuperToolTip4.MaxWidth = 210
        Me.CommandBarItem12.SuperTip = SuperToolTip4
        Me.CommandBarItem13.Caption = "Speichern als..."
        Me.CommandBarItem13.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SaveFileAs
        Me.CommandBarItem13.Description = "Speichert den Bericht unter einen anderen Namen."
        Me.CommandBarItem13.Enabled = False
        Me.CommandBarItem13.Id = 13
        Me.CommandBarItem13.Name = "CommandBarItem13"
        SuperToolTip5.FixedTooltipWidth = True
        ToolTipTitleItem5.Text = "Speichern als"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Speichert den Bericht unter einen anderen Namen."
        SuperToolTip5.Items.Add(ToolTipTitleItem5)
        SuperToolTip5.Items.Add(ToolTipItem5)
        SuperToolTip5.MaxWidth = 210
        Me.CommandBarItem13.SuperTip = SuperToolTip5
        Me.CommandBarItem14.Caption = "Einfügen"
        Me.CommandBarItem14.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Paste
        Me.CommandBarItem14.Enabled = False
        Me.CommandBarItem14.Id = 14
        Me.CommandBarItem14.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.CommandBarItem14.Name = "CommandBarItem14"
        SuperToolTip6.FixedTooltipWidth = True
        ToolTipTitleItem6.Text = "Einfügen (Strg+V)"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Fügt das Element aus der Zwischenablage ein."
        SuperToolTip6.Items.Add(ToolTipTitleItem6)
        SuperToolTip6.Items.Add(ToolTipItem6)
        SuperToolTip6.MaxWidth = 210
        Me.CommandBarItem14.SuperTip = SuperToolTip6
        Me.CommandBarItem15.Caption = "Ausschneiden"
        Me.CommandBarItem15.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Cut
        Me.CommandBarItem15.Enabled = False
        Me.CommandBarItem15.Id = 15
        Me.CommandBarItem15.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys))
        Me.CommandBarItem15.Name = "CommandBarItem15"
        Me.CommandBarItem15.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip7.FixedTooltipWidth = True
        ToolTipTitleItem7.Text = "Ausschneiden (Strg+X)"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Schneidet die selektierten Elemente aus und kopiert sie in die Zwischenablage."
        SuperToolTip7.Items.Add(ToolTipTitleItem7)
        SuperToolTip7.Items.Add(ToolTipItem7)
        SuperToolTip7.MaxWidth = 210
        Me.CommandBarItem15.SuperTip = SuperToolTip7
        Me.CommandBarItem16.Caption = "Kopieren"
        Me.CommandBarItem16.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Copy
        Me.CommandBarItem16.Enabled = False
        Me.CommandBarItem16.Id = 16
        Me.CommandBarItem16.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys))
        Me.CommandBarItem16.Name = "CommandBarItem16"
        Me.CommandBarItem16.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip8.FixedTooltipWidth = True
        ToolTipTitleItem8.Text = "Kopieren (Strg+C)"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Kopiert das selektierte Element und speichert es in die Zwischenablage."
        SuperToolTip8.Items.Add(ToolTipTitleItem8)
        SuperToolTip8.Items.Add(ToolTipItem8)
        SuperToolTip8.MaxWidth = 210
        Me.CommandBarItem16.SuperTip = SuperToolTip8
        Me.BarEditItem1.Edit = Me.RecentlyUsedItemsComboBox1
        Me.BarEditItem1.EditWidth = 140
        Me.BarEditItem1.Id = 17
        Me.BarEditItem1.Name = "BarEditItem1"
        SuperToolTip9.FixedTooltipWidth = True
        ToolTipTitleItem9.Text = "Schriftart"
        ToolTipItem9.LeftIndent = 6
        ToolTipItem9.Text = "Ändert die Schriftart."
        SuperToolTip9.Items.Add(ToolTipTitleItem9)
        SuperToolTip9.Items.Add(ToolTipItem9)
        SuperToolTip9.MaxWidth = 210
        Me.BarEditItem1.SuperTip = SuperToolTip9
        Me.RecentlyUsedItemsComboBox1.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.RecentlyUsedItemsComboBox1.AppearanceDropDown.Options.UseFont = True
        Me.RecentlyUsedItemsComboBox1.AutoHeight = False
        Me.RecentlyUsedItemsComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RecentlyUsedItemsComboBox1.Name = "RecentlyUsedItemsComboBox1"
        Me.BarEditItem2.Edit = Me.DesignRepositoryItemComboBox1
        Me.BarEditItem2.EditWidth = 55
        Me.BarEditItem2.Id = 18
        Me.BarEditItem2.Name = "BarEditItem2"
        SuperToolTip10.FixedTooltipWidth = True
        ToolTipTitleItem10.Text = "Schriftgröße"
        ToolTipItem10.LeftIndent = 6
        ToolTipItem10.Text = "Ändert die Schriftgröße"
        SuperToolTip10.Items.Add(ToolTipTitleItem10)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.MaxWidth = 210
        Me.BarEditItem2.SuperTip = SuperToolTip10
        Me.DesignRepositoryItemComboBox1.AutoHeight = False
        Me.DesignRepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DesignRepositoryItemComboBox1.Name = "DesignRepositoryItemComboBox1"
        Me.BarDockPanelsListItem1.Caption = "Fenster"
        Me.BarDockPanelsListItem1.DockManager = Me.XrDesignDockManager
        Me.BarDockPanelsListItem1.Id = 19
        Me.BarDockPanelsListItem1.Name = "BarDockPanelsListItem1"
        Me.BarDockPanelsListItem1.ShowCustomizationItem = False
        Me.BarDockPanelsListItem1.ShowDockPanels = True
        Me.BarDockPanelsListItem1.ShowToolbars = False
        SuperToolTip11.FixedTooltipWidth = True
        ToolTipTitleItem11.Text = "Ein-/Ausblenden des Fensters"
        ToolTipItem11.LeftIndent = 6
        ToolTipItem11.Text = "Zeigt oder blendet die Fernster der Werkzeugleiste, des Berichts-Explorer, der Ei" & _
    "genschaften und der Felder aus."
        SuperToolTip11.Items.Add(ToolTipTitleItem11)
        SuperToolTip11.Items.Add(ToolTipItem11)
        SuperToolTip11.MaxWidth = 210
        Me.BarDockPanelsListItem1.SuperTip = SuperToolTip11
        Me.XrDesignDockManager.Form = Me
        Me.XrDesignDockManager.ImageStream = CType(resources.GetObject("XrDesignDockManager.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.XrDesignDockManager.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelContainer1, Me.panelContainer4})
        Me.XrDesignDockManager.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl", "DevExpress.XtraBars.FluentDesignSystem.FluentDesignFormControl"})
        Me.panelContainer1.Controls.Add(Me.panelContainer2)
        Me.panelContainer1.Controls.Add(Me.panelContainer3)
        Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.panelContainer1.ID = New System.Guid("599f4dfe-2515-4895-aa16-75b555210d46")
        Me.panelContainer1.Location = New System.Drawing.Point(1081, 141)
        Me.panelContainer1.Name = "panelContainer1"
        Me.panelContainer1.OriginalSize = New System.Drawing.Size(375, 200)
        Me.panelContainer1.Size = New System.Drawing.Size(375, 579)
        Me.panelContainer1.Text = "panelContainer1"
        Me.panelContainer2.ActiveChild = Me.ReportExplorerDockPanel1
        Me.panelContainer2.Controls.Add(Me.ReportExplorerDockPanel1)
        Me.panelContainer2.Controls.Add(Me.FieldListDockPanel1)
        Me.panelContainer2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.panelContainer2.ID = New System.Guid("f5f4d780-bdbf-4330-ab55-829ddd08ca39")
        Me.panelContainer2.Location = New System.Drawing.Point(0, 0)
        Me.panelContainer2.Name = "panelContainer2"
        Me.panelContainer2.OriginalSize = New System.Drawing.Size(375, 290)
        Me.panelContainer2.Size = New System.Drawing.Size(375, 290)
        Me.panelContainer2.Tabbed = True
        Me.panelContainer2.Text = "panelContainer2"
        Me.ReportExplorerDockPanel1.Controls.Add(Me.ReportExplorerDockPanel1_Container)
        Me.ReportExplorerDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.ReportExplorerDockPanel1.ID = New System.Guid("fb3ec6cc-3b9b-4b9c-91cf-cff78c1edbf1")
        Me.ReportExplorerDockPanel1.Location = New System.Drawing.Point(5, 23)
        Me.ReportExplorerDockPanel1.Name = "ReportExplorerDockPanel1"
        Me.ReportExplorerDockPanel1.OriginalSize = New System.Drawing.Size(366, 234)
        Me.ReportExplorerDockPanel1.Size = New System.Drawing.Size(366, 234)
        Me.ReportExplorerDockPanel1.Text = "Berichts Explorer"
        Me.ReportExplorerDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.ReportExplorerDockPanel1_Container.Name = "ReportExplorerDockPanel1_Container"
        Me.ReportExplorerDockPanel1_Container.Size = New System.Drawing.Size(366, 234)
        Me.ReportExplorerDockPanel1_Container.TabIndex = 0
        Me.FieldListDockPanel1.Controls.Add(Me.FieldListDockPanel1_Container)
        Me.FieldListDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.FieldListDockPanel1.ID = New System.Guid("faf69838-a93f-4114-83e8-d0d09cc5ce95")
        Me.FieldListDockPanel1.Location = New System.Drawing.Point(5, 23)
        Me.FieldListDockPanel1.Name = "FieldListDockPanel1"
        Me.FieldListDockPanel1.OriginalSize = New System.Drawing.Size(366, 234)
        Me.FieldListDockPanel1.Size = New System.Drawing.Size(366, 234)
        Me.FieldListDockPanel1.Text = "Liste der Felder"
        Me.FieldListDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.FieldListDockPanel1_Container.Name = "FieldListDockPanel1_Container"
        Me.FieldListDockPanel1_Container.Size = New System.Drawing.Size(366, 234)
        Me.FieldListDockPanel1_Container.TabIndex = 0
        Me.panelContainer3.ActiveChild = Me.PropertyGridDockPanel1
        Me.panelContainer3.Controls.Add(Me.PropertyGridDockPanel1)
        Me.panelContainer3.Controls.Add(Me.ReportGalleryDockPanel1)
        Me.panelContainer3.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.panelContainer3.ID = New System.Guid("f5ac63a3-273a-4f6a-a4e1-d83ca293f7f5")
        Me.panelContainer3.Location = New System.Drawing.Point(0, 290)
        Me.panelContainer3.Name = "panelContainer3"
        Me.panelContainer3.OriginalSize = New System.Drawing.Size(375, 289)
        Me.panelContainer3.Size = New System.Drawing.Size(375, 289)
        Me.panelContainer3.Tabbed = True
        Me.panelContainer3.Text = "panelContainer3"
        Me.PropertyGridDockPanel1.Controls.Add(Me.PropertyGridDockPanel1_Container)
        Me.PropertyGridDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.PropertyGridDockPanel1.ID = New System.Guid("b38d12c3-cd06-4dec-b93d-63a0088e495a")
        Me.PropertyGridDockPanel1.Location = New System.Drawing.Point(5, 23)
        Me.PropertyGridDockPanel1.Name = "PropertyGridDockPanel1"
        Me.PropertyGridDockPanel1.OriginalSize = New System.Drawing.Size(366, 234)
        Me.PropertyGridDockPanel1.Size = New System.Drawing.Size(366, 234)
        Me.PropertyGridDockPanel1.Text = "Eigenschaften"
        Me.PropertyGridDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridDockPanel1_Container.Name = "PropertyGridDockPanel1_Container"
        Me.PropertyGridDockPanel1_Container.Size = New System.Drawing.Size(366, 234)
        Me.PropertyGridDockPanel1_Container.TabIndex = 0
        Me.ReportGalleryDockPanel1.Controls.Add(Me.ReportGalleryDockPanel1_Container)
        Me.ReportGalleryDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.ReportGalleryDockPanel1.ID = New System.Guid("7cd5b1e8-63bb-46f7-af65-af61eb851a38")
        Me.ReportGalleryDockPanel1.Location = New System.Drawing.Point(5, 23)
        Me.ReportGalleryDockPanel1.Name = "ReportGalleryDockPanel1"
        Me.ReportGalleryDockPanel1.OriginalSize = New System.Drawing.Size(366, 234)
        Me.ReportGalleryDockPanel1.Size = New System.Drawing.Size(366, 234)
        Me.ReportGalleryDockPanel1.Text = "Berichtsgalerie"
        Me.ReportGalleryDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.ReportGalleryDockPanel1_Container.Name = "ReportGalleryDockPanel1_Container"
        Me.ReportGalleryDockPanel1_Container.Size = New System.Drawing.Size(366, 234)
        Me.ReportGalleryDockPanel1_Container.TabIndex = 0
        Me.panelContainer4.ActiveChild = Me.GroupAndSortDockPanel1
        Me.panelContainer4.Controls.Add(Me.GroupAndSortDockPanel1)
        Me.panelContainer4.Controls.Add(Me.ErrorListDockPanel1)
        Me.panelContainer4.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.panelContainer4.ID = New System.Guid("f9d9234d-cfea-4f17-9b63-8b8a613e6dc1")
        Me.panelContainer4.Location = New System.Drawing.Point(0, 520)
        Me.panelContainer4.Name = "panelContainer4"
        Me.panelContainer4.OriginalSize = New System.Drawing.Size(200, 200)
        Me.panelContainer4.Size = New System.Drawing.Size(1081, 200)
        Me.panelContainer4.Tabbed = True
        Me.panelContainer4.Text = "panelContainer4"
        Me.GroupAndSortDockPanel1.Controls.Add(Me.GroupAndSortDockPanel1_Container)
        Me.GroupAndSortDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.GroupAndSortDockPanel1.ID = New System.Guid("4bab159e-c495-4d67-87dc-f4e895da443e")
        Me.GroupAndSortDockPanel1.Location = New System.Drawing.Point(4, 24)
        Me.GroupAndSortDockPanel1.Name = "GroupAndSortDockPanel1"
        Me.GroupAndSortDockPanel1.OriginalSize = New System.Drawing.Size(1073, 144)
        Me.GroupAndSortDockPanel1.Size = New System.Drawing.Size(1073, 144)
        Me.GroupAndSortDockPanel1.Text = "Gruppen und Sortierung"
        Me.GroupAndSortDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.GroupAndSortDockPanel1_Container.Name = "GroupAndSortDockPanel1_Container"
        Me.GroupAndSortDockPanel1_Container.Size = New System.Drawing.Size(1073, 144)
        Me.GroupAndSortDockPanel1_Container.TabIndex = 0
        Me.ErrorListDockPanel1.Controls.Add(Me.ErrorListDockPanel1_Container)
        Me.ErrorListDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.ErrorListDockPanel1.ID = New System.Guid("5a9a01fd-6e95-4e81-a8c4-ac63153d7488")
        Me.ErrorListDockPanel1.Location = New System.Drawing.Point(4, 24)
        Me.ErrorListDockPanel1.Name = "ErrorListDockPanel1"
        Me.ErrorListDockPanel1.OriginalSize = New System.Drawing.Size(1073, 144)
        Me.ErrorListDockPanel1.Size = New System.Drawing.Size(1073, 144)
        Me.ErrorListDockPanel1.Text = "Skript Fehler"
        Me.ErrorListDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.ErrorListDockPanel1_Container.Name = "ErrorListDockPanel1_Container"
        Me.ErrorListDockPanel1_Container.Size = New System.Drawing.Size(1073, 144)
        Me.ErrorListDockPanel1_Container.TabIndex = 0
        Me.CommandBarItem17.Caption = "Fett"
        Me.CommandBarItem17.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontBold
        Me.CommandBarItem17.Enabled = False
        Me.CommandBarItem17.Id = 20
        Me.CommandBarItem17.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys))
        Me.CommandBarItem17.Name = "CommandBarItem17"
        SuperToolTip12.FixedTooltipWidth = True
        ToolTipTitleItem12.Text = "Fett (Strg+B)"
        ToolTipItem12.LeftIndent = 6
        ToolTipItem12.Text = "Ändert den markierten Text in Fettschrift."
        SuperToolTip12.Items.Add(ToolTipTitleItem12)
        SuperToolTip12.Items.Add(ToolTipItem12)
        SuperToolTip12.MaxWidth = 210
        Me.CommandBarItem17.SuperTip = SuperToolTip12
        Me.CommandBarItem18.Caption = "Kursiv"
        Me.CommandBarItem18.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontItalic
        Me.CommandBarItem18.Enabled = False
        Me.CommandBarItem18.Id = 21
        Me.CommandBarItem18.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys))
        Me.CommandBarItem18.Name = "CommandBarItem18"
        SuperToolTip13.FixedTooltipWidth = True
        ToolTipTitleItem13.Text = "Kursiv (Strg+I)"
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Zeichnet den markierten Text kursiv aus."
        SuperToolTip13.Items.Add(ToolTipTitleItem13)
        SuperToolTip13.Items.Add(ToolTipItem13)
        SuperToolTip13.MaxWidth = 210
        Me.CommandBarItem18.SuperTip = SuperToolTip13
        Me.CommandBarItem19.Caption = "Unterstreichen"
        Me.CommandBarItem19.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontUnderline
        Me.CommandBarItem19.Enabled = False
        Me.CommandBarItem19.Id = 22
        Me.CommandBarItem19.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys))
        Me.CommandBarItem19.Name = "CommandBarItem19"
        SuperToolTip14.FixedTooltipWidth = True
        ToolTipTitleItem14.Text = "Unterstreichen (Strg+U)"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Unterstreicht den markierten Text"
        SuperToolTip14.Items.Add(ToolTipTitleItem14)
        SuperToolTip14.Items.Add(ToolTipItem14)
        SuperToolTip14.MaxWidth = 210
        Me.CommandBarItem19.SuperTip = SuperToolTip14
        Me.CommandColorBarItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.CommandColorBarItem1.Caption = "Schriftfarbe"
        Me.CommandColorBarItem1.CloseSubMenuOnClick = False
        Me.CommandColorBarItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ForeColor
        Me.CommandColorBarItem1.Enabled = False
        Me.CommandColorBarItem1.Id = 23
        Me.CommandColorBarItem1.Name = "CommandColorBarItem1"
        SuperToolTip15.FixedTooltipWidth = True
        ToolTipTitleItem15.Text = "Schriftfarbe"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Ändert die Schriftfarbe des Textes."
        SuperToolTip15.Items.Add(ToolTipTitleItem15)
        SuperToolTip15.Items.Add(ToolTipItem15)
        SuperToolTip15.MaxWidth = 210
        Me.CommandColorBarItem1.SuperTip = SuperToolTip15
        Me.CommandColorBarItem2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.CommandColorBarItem2.Caption = "Hintergrundfarbe"
        Me.CommandColorBarItem2.CloseSubMenuOnClick = False
        Me.CommandColorBarItem2.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BackColor
        Me.CommandColorBarItem2.Enabled = False
        Me.CommandColorBarItem2.Id = 24
        Me.CommandColorBarItem2.Name = "CommandColorBarItem2"
        SuperToolTip16.FixedTooltipWidth = True
        ToolTipTitleItem16.Text = "Hintergrundfarbe"
        ToolTipItem16.LeftIndent = 6
        ToolTipItem16.Text = "Ändert die Farbe des Hintergrundes."
        SuperToolTip16.Items.Add(ToolTipTitleItem16)
        SuperToolTip16.Items.Add(ToolTipItem16)
        SuperToolTip16.MaxWidth = 210
        Me.CommandColorBarItem2.SuperTip = SuperToolTip16
        Me.CommandBarItem20.Caption = "Ausrichtung nach links"
        Me.CommandBarItem20.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyLeft
        Me.CommandBarItem20.Enabled = False
        Me.CommandBarItem20.Id = 25
        Me.CommandBarItem20.Name = "CommandBarItem20"
        SuperToolTip17.FixedTooltipWidth = True
        ToolTipTitleItem17.Text = "Ausrichtung nach links"
        ToolTipItem17.LeftIndent = 6
        ToolTipItem17.Text = "Richtet den Text nach linksbündig aus."
        SuperToolTip17.Items.Add(ToolTipTitleItem17)
        SuperToolTip17.Items.Add(ToolTipItem17)
        SuperToolTip17.MaxWidth = 210
        Me.CommandBarItem20.SuperTip = SuperToolTip17
        Me.CommandBarItem21.Caption = "Text zentrieren"
        Me.CommandBarItem21.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyCenter
        Me.CommandBarItem21.Enabled = False
        Me.CommandBarItem21.Id = 26
        Me.CommandBarItem21.Name = "CommandBarItem21"
        SuperToolTip18.FixedTooltipWidth = True
        ToolTipTitleItem18.Text = "Text zentrieren"
        ToolTipItem18.LeftIndent = 6
        ToolTipItem18.Text = "Zentriert den Text."
        SuperToolTip18.Items.Add(ToolTipTitleItem18)
        SuperToolTip18.Items.Add(ToolTipItem18)
        SuperToolTip18.MaxWidth = 210
        Me.CommandBarItem21.SuperTip = SuperToolTip18
        Me.CommandBarItem22.Caption = "Ausrichtung nach rechts"
        Me.CommandBarItem22.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyRight
        Me.CommandBarItem22.Enabled = False
        Me.CommandBarItem22.Id = 27
        Me.CommandBarItem22.Name = "CommandBarItem22"
        SuperToolTip19.FixedTooltipWidth = True
        ToolTipTitleItem19.Text = "Ausrichtung nach rechts"
        ToolTipItem19.LeftIndent = 6
        ToolTipItem19.Text = "Richtet den Text nach rechtsbündig aus."
        SuperToolTip19.Items.Add(ToolTipTitleItem19)
        SuperToolTip19.Items.Add(ToolTipItem19)
        SuperToolTip19.MaxWidth = 210
        Me.CommandBarItem22.SuperTip = SuperToolTip19
        Me.CommandBarItem23.Caption = "Blocksatz"
        Me.CommandBarItem23.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyJustify
        Me.CommandBarItem23.Enabled = False
        Me.CommandBarItem23.Id = 28
        Me.CommandBarItem23.Name = "CommandBarItem23"
        SuperToolTip20.FixedTooltipWidth = True
        ToolTipTitleItem20.Text = "Blocksatz"
        ToolTipItem20.LeftIndent = 6
        ToolTipItem20.Text = "Richtet den Text im Blocksatz aus."
        SuperToolTip20.Items.Add(ToolTipTitleItem20)
        SuperToolTip20.Items.Add(ToolTipItem20)
        SuperToolTip20.MaxWidth = 210
        Me.CommandBarItem23.SuperTip = SuperToolTip20
        Me.CommandBarItem24.Caption = "Durchgestrichen"
        Me.CommandBarItem24.Command = CType(106, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem24.Enabled = False
        Me.CommandBarItem24.Id = 29
        Me.CommandBarItem24.Name = "CommandBarItem24"
        SuperToolTip21.FixedTooltipWidth = True
        ToolTipTitleItem21.Text = "Durchgestrichen"
        ToolTipItem21.LeftIndent = 6
        ToolTipItem21.Text = "Cross the selected text out by drawing a line through it."
        SuperToolTip21.Items.Add(ToolTipTitleItem21)
        SuperToolTip21.Items.Add(ToolTipItem21)
        SuperToolTip21.MaxWidth = 210
        Me.CommandBarItem24.SuperTip = SuperToolTip21
        Me.CommandBarItem25.Caption = "Text oben ausrichten"
        Me.CommandBarItem25.Command = CType(116, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem25.Enabled = False
        Me.CommandBarItem25.Id = 30
        Me.CommandBarItem25.Name = "CommandBarItem25"
        SuperToolTip22.FixedTooltipWidth = True
        ToolTipTitleItem22.Text = "Text oben ausrichten"
        ToolTipItem22.LeftIndent = 6
        ToolTipItem22.Text = "Den Text oben ausrichten."
        SuperToolTip22.Items.Add(ToolTipTitleItem22)
        SuperToolTip22.Items.Add(ToolTipItem22)
        SuperToolTip22.MaxWidth = 210
        Me.CommandBarItem25.SuperTip = SuperToolTip22
        Me.CommandBarItem26.Caption = "Ausrichten von Text Mitte"
        Me.CommandBarItem26.Command = CType(117, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem26.Enabled = False
        Me.CommandBarItem26.Id = 31
        Me.CommandBarItem26.Name = "CommandBarItem26"
        SuperToolTip23.FixedTooltipWidth = True
        ToolTipTitleItem23.Text = "Ausrichten von Text Mitte"
        ToolTipItem23.LeftIndent = 6
        ToolTipItem23.Text = "Text zwischen dem oberen und unteren zentrieren."
        SuperToolTip23.Items.Add(ToolTipTitleItem23)
        SuperToolTip23.Items.Add(ToolTipItem23)
        SuperToolTip23.MaxWidth = 210
        Me.CommandBarItem26.SuperTip = SuperToolTip23
        Me.CommandBarItem27.Caption = "Text unten ausrichten"
        Me.CommandBarItem27.Command = CType(118, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem27.Enabled = False
        Me.CommandBarItem27.Id = 32
        Me.CommandBarItem27.Name = "CommandBarItem27"
        SuperToolTip24.FixedTooltipWidth = True
        ToolTipTitleItem24.Text = "Text unten ausrichten"
        ToolTipItem24.LeftIndent = 6
        ToolTipItem24.Text = "Den Text nach unten ausrichten."
        SuperToolTip24.Items.Add(ToolTipTitleItem24)
        SuperToolTip24.Items.Add(ToolTipItem24)
        SuperToolTip24.MaxWidth = 210
        Me.CommandBarItem27.SuperTip = SuperToolTip24
        Me.CommandBarItem28.Caption = "Berechnetes Feld hinzufügen"
        Me.CommandBarItem28.Command = CType(17, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem28.Enabled = False
        Me.CommandBarItem28.Id = 33
        Me.CommandBarItem28.Name = "CommandBarItem28"
        Me.CommandBarItem28.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip25.FixedTooltipWidth = True
        ToolTipTitleItem25.Text = "Berechnetes Feld hinzufügen"
        ToolTipItem25.LeftIndent = 6
        ToolTipItem25.Text = "Erstellen Sie ein benutzerdefiniertes Feld, dessen Wert ist anhand eines Ausdruck" & _
    "s anhand der verfügbaren Datenfelder."
        SuperToolTip25.Items.Add(ToolTipTitleItem25)
        SuperToolTip25.Items.Add(ToolTipItem25)
        SuperToolTip25.MaxWidth = 210
        Me.CommandBarItem28.SuperTip = SuperToolTip25
        Me.CommandBarItem29.Caption = "Add Parameter"
        Me.CommandBarItem29.Command = CType(20, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem29.Enabled = False
        Me.CommandBarItem29.Id = 34
        Me.CommandBarItem29.Name = "CommandBarItem29"
        Me.CommandBarItem29.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip26.FixedTooltipWidth = True
        ToolTipTitleItem26.Text = "Add Parameter"
        ToolTipItem26.LeftIndent = 6
        ToolTipItem26.Text = "Erstellen Sie einen neuen Parameter dynamische Werte an Ihrem Bericht weiterzugeb" & _
    "en."
        SuperToolTip26.Items.Add(ToolTipTitleItem26)
        SuperToolTip26.Items.Add(ToolTipItem26)
        SuperToolTip26.MaxWidth = 210
        Me.CommandBarItem29.SuperTip = SuperToolTip26
        Me.CommandBarItem30.Caption = "Datenquelle hinzufügen"
        Me.CommandBarItem30.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AddNewDataSource
        Me.CommandBarItem30.Enabled = False
        Me.CommandBarItem30.Id = 35
        Me.CommandBarItem30.Name = "CommandBarItem30"
        SuperToolTip27.FixedTooltipWidth = True
        ToolTipTitleItem27.Text = "Datenquelle hinzufügen"
        ToolTipItem27.LeftIndent = 6
        ToolTipItem27.Text = "Erstellen und Einrichten einer neuen Datenquelle für Ihren Bericht."
        SuperToolTip27.Items.Add(ToolTipTitleItem27)
        SuperToolTip27.Items.Add(ToolTipItem27)
        SuperToolTip27.MaxWidth = 210
        Me.CommandBarItem30.SuperTip = SuperToolTip27
        Me.CommandBarItem31.Caption = "Extract Style"
        Me.CommandBarItem31.Command = CType(50, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem31.Enabled = False
        Me.CommandBarItem31.Id = 36
        Me.CommandBarItem31.Name = "CommandBarItem31"
        SuperToolTip28.FixedTooltipWidth = True
        ToolTipTitleItem28.Text = "Extract Style"
        ToolTipItem28.LeftIndent = 6
        ToolTipItem28.Text = resources.GetString("ToolTipItem38.Text")
        SuperToolTip28.Items.Add(ToolTipTitleItem28)
        SuperToolTip28.Items.Add(ToolTipItem28)
        SuperToolTip28.MaxWidth = 210
        Me.CommandBarItem31.SuperTip = SuperToolTip28
        Me.CommandBarItem32.Caption = "Alle Grenzen"
        Me.CommandBarItem32.Command = CType(119, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem32.Enabled = False
        Me.CommandBarItem32.Id = 37
        Me.CommandBarItem32.Name = "CommandBarItem32"
        SuperToolTip29.FixedTooltipWidth = True
        ToolTipTitleItem29.Text = "Alle Grenzen"
        ToolTipItem29.LeftIndent = 6
        ToolTipItem29.Text = "Fügen Sie alle Grenzen, um die selektierten Elemente."
        SuperToolTip29.Items.Add(ToolTipTitleItem29)
        SuperToolTip29.Items.Add(ToolTipItem29)
        SuperToolTip29.MaxWidth = 210
        Me.CommandBarItem32.SuperTip = SuperToolTip29
        Me.CommandBarItem33.Caption = "Kein Rahmen"
        Me.CommandBarItem33.Command = CType(120, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem33.Enabled = False
        Me.CommandBarItem33.Id = 38
        Me.CommandBarItem33.Name = "CommandBarItem33"
        SuperToolTip30.FixedTooltipWidth = True
        ToolTipTitleItem30.Text = "Kein Rahmen"
        ToolTipItem30.LeftIndent = 6
        ToolTipItem30.Text = "Remove borders from the selected controls."
        SuperToolTip30.Items.Add(ToolTipTitleItem30)
        SuperToolTip30.Items.Add(ToolTipItem30)
        SuperToolTip30.MaxWidth = 210
        Me.CommandBarItem33.SuperTip = SuperToolTip30
        Me.CommandBarItem34.Caption = "Rand links"
        Me.CommandBarItem34.Command = CType(121, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem34.Enabled = False
        Me.CommandBarItem34.Id = 39
        Me.CommandBarItem34.Name = "CommandBarItem34"
        SuperToolTip31.FixedTooltipWidth = True
        ToolTipTitleItem31.Text = "Rand links"
        ToolTipItem31.LeftIndent = 6
        ToolTipItem31.Text = "Add the left border to the selected controls."
        SuperToolTip31.Items.Add(ToolTipTitleItem31)
        SuperToolTip31.Items.Add(ToolTipItem31)
        SuperToolTip31.MaxWidth = 210
        Me.CommandBarItem34.SuperTip = SuperToolTip31
        Me.CommandBarItem35.Caption = "Oberer Rand"
        Me.CommandBarItem35.Command = CType(122, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem35.Enabled = False
        Me.CommandBarItem35.Id = 40
        Me.CommandBarItem35.Name = "CommandBarItem35"
        SuperToolTip32.FixedTooltipWidth = True
        ToolTipTitleItem32.Text = "Top Border"
        ToolTipItem32.LeftIndent = 6
        ToolTipItem32.Text = "Die selektierten Elemente den oberen Rand hinzufügen."
        SuperToolTip32.Items.Add(ToolTipTitleItem32)
        SuperToolTip32.Items.Add(ToolTipItem32)
        SuperToolTip32.MaxWidth = 210
        Me.CommandBarItem35.SuperTip = SuperToolTip32
        Me.CommandBarItem36.Caption = "Rechten Rand"
        Me.CommandBarItem36.Command = CType(123, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem36.Enabled = False
        Me.CommandBarItem36.Id = 41
        Me.CommandBarItem36.Name = "CommandBarItem36"
    End Sub

End Class
End Namespace
