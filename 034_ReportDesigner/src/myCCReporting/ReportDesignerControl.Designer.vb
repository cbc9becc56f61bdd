Namespace myCCReporting
Partial Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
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
        Me.XrDesignRibbonController = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonController()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ApplicationMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu()
        Me.CommandBarItem6 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem9 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem7 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem8 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem125 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem126 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem1 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem2 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem3 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem4 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem5 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem10 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem11 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem12 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem13 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem14 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem15 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem16 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RecentlyUsedItemsComboBox1 = New DevExpress.XtraReports.UserDesigner.RecentlyUsedItemsComboBox()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.DesignRepositoryItemComboBox1 = New DevExpress.XtraReports.UserDesigner.DesignRepositoryItemComboBox()
        Me.BarDockPanelsListItem1 = New DevExpress.XtraReports.UserDesigner.BarDockPanelsListItem()
        Me.XrDesignDockManager = New DevExpress.XtraReports.UserDesigner.XRDesignDockManager()
        Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.panelContainer2 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ReportExplorerDockPanel1 = New DevExpress.XtraReports.UserDesigner.ReportExplorerDockPanel()
        Me.ReportExplorerDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.FieldListDockPanel1 = New DevExpress.XtraReports.UserDesigner.FieldListDockPanel()
        Me.FieldListDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.panelContainer3 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.PropertyGridDockPanel1 = New DevExpress.XtraReports.UserDesigner.PropertyGridDockPanel()
        Me.PropertyGridDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.ReportGalleryDockPanel1 = New DevExpress.XtraReports.UserDesigner.ReportGalleryDockPanel()
        Me.ReportGalleryDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.panelContainer4 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.GroupAndSortDockPanel1 = New DevExpress.XtraReports.UserDesigner.GroupAndSortDockPanel()
        Me.GroupAndSortDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.ErrorListDockPanel1 = New DevExpress.XtraReports.UserDesigner.ErrorListDockPanel()
        Me.ErrorListDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.CommandBarItem17 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem18 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem19 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandColorBarItem1 = New DevExpress.XtraReports.UserDesigner.CommandColorBarItem()
        Me.CommandColorBarItem2 = New DevExpress.XtraReports.UserDesigner.CommandColorBarItem()
        Me.CommandBarItem20 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem21 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem22 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem23 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem24 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem25 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem26 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem27 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem28 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem29 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem30 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem31 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem32 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem33 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem34 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem35 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem36 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem37 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandColorBarItem3 = New DevExpress.XtraReports.UserDesigner.CommandColorBarItem()
        Me.CommandBarItem38 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem39 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem40 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem41 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem42 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem43 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem44 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem45 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem46 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem47 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem48 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem49 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem50 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem51 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem52 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem53 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem54 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem55 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem56 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem57 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem58 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem59 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem60 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem61 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarCheckItem1 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem2 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarItem62 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem63 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem64 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem65 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandColorBarItem4 = New DevExpress.XtraReports.UserDesigner.CommandColorBarItem()
        Me.CommandBarItem66 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem67 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem68 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem69 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem70 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem71 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem72 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem73 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem74 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandGalleryBarItem1 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandGalleryBarItem2 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandGalleryBarItem3 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandGalleryBarItem4 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandGalleryBarItem5 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandGalleryBarItem6 = New DevExpress.XtraReports.UserDesigner.CommandGalleryBarItem()
        Me.CommandBarEditItem1 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.CommandBarEditItem2 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemSpinEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.CommandBarEditItem3 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemSpinEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.CommandBarEditItem4 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemSpinEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.CommandBarEditItem5 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.CommandBarEditItem6 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.CommandBarEditItem7 = New DevExpress.XtraReports.UserDesigner.CommandBarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.CommandBarItem75 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem76 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem77 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem78 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem79 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem80 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem81 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem82 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem83 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem84 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem85 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem86 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem87 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem88 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem89 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem90 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem91 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem92 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem93 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem94 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem95 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem96 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem97 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem98 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem99 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem100 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem101 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem102 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem103 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem104 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem105 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem106 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem107 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem108 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem109 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem110 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem111 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem112 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem113 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem114 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem115 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem116 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem117 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem118 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem119 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem120 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarCheckItem3 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem4 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem5 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem6 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem7 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarCheckItem8 = New DevExpress.XtraReports.UserDesigner.CommandBarCheckItem()
        Me.CommandBarItem121 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem122 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem123 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.CommandBarItem124 = New DevExpress.XtraReports.UserDesigner.CommandBarItem()
        Me.XrDesignBarButtonGroup1 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup2 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup3 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup4 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup5 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup6 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup7 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup8 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup9 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup10 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup11 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup12 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup13 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.XrDesignBarButtonGroup14 = New DevExpress.XtraReports.UserDesigner.XRDesignBarButtonGroup()
        Me.PrintPreviewBarItem1 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem2 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem3 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem4 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem5 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem7 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem8 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem9 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem11 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem12 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem13 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem14 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem15 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem16 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem17 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem18 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem19 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem20 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem21 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem22 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem23 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem24 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem25 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem26 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem27 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem28 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem29 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem30 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem31 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem32 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem33 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem34 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem35 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem36 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem37 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem38 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem39 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem40 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem41 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem42 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem43 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem44 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem45 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem46 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem47 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem48 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem49 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem50 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewBarItem51 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewStaticItem1 = New DevExpress.XtraPrinting.Preview.PrintPreviewStaticItem()
        Me.ProgressBarEditItem1 = New DevExpress.XtraPrinting.Preview.ProgressBarEditItem()
        Me.RepositoryItemProgressBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.PrintPreviewBarItem52 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.PrintPreviewStaticItem2 = New DevExpress.XtraPrinting.Preview.PrintPreviewStaticItem()
        Me.ZoomTrackBarEditItem1 = New DevExpress.XtraPrinting.Preview.ZoomTrackBarEditItem()
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.ExportCommandBarItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageCategory1 = New DevExpress.XtraReports.UserDesigner.XRCharacterCombRibbonPageCategory()
        Me.RibbonPage7 = New DevExpress.XtraReports.UserDesigner.XRCharacterCombDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup18 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory2 = New DevExpress.XtraReports.UserDesigner.XRTableRibbonPageCategory()
        Me.RibbonPage8 = New DevExpress.XtraReports.UserDesigner.XRTableDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup19 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup20 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup21 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup22 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup23 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory3 = New DevExpress.XtraReports.UserDesigner.XRChartRibbonPageCategory()
        Me.RibbonPage9 = New DevExpress.XtraReports.UserDesigner.XRChartDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup24 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup25 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup26 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup27 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup28 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory4 = New DevExpress.XtraReports.UserDesigner.XRPivotGridRibbonPageCategory()
        Me.RibbonPage10 = New DevExpress.XtraReports.UserDesigner.XRPivotGridDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup29 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup30 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup31 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup32 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory5 = New DevExpress.XtraReports.UserDesigner.XRBarCodeRibbonPageCategory()
        Me.RibbonPage11 = New DevExpress.XtraReports.UserDesigner.XRBarcodeDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup33 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup34 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory6 = New DevExpress.XtraReports.UserDesigner.XRGaugeRibbonPageCategory()
        Me.RibbonPage12 = New DevExpress.XtraReports.UserDesigner.XRGaugeDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup35 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup36 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory7 = New DevExpress.XtraReports.UserDesigner.XRSparklineRibbonPageCategory()
        Me.RibbonPage13 = New DevExpress.XtraReports.UserDesigner.XRSparklineDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup37 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup38 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory8 = New DevExpress.XtraReports.UserDesigner.XRShapeRibbonPageCategory()
        Me.RibbonPage14 = New DevExpress.XtraReports.UserDesigner.XRShapeDesignContextRibbonPage()
        Me.XrDesignRibbonPageGroup39 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPageCategory9 = New DevExpress.XtraReports.UserDesigner.XRLabelRibbonPageCategory()
        Me.RibbonPage15 = New DevExpress.XtraReports.UserDesigner.XRLabelTextContextRibbonPage()
        Me.XrDesignRibbonPageGroup40 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup41 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage1 = New DevExpress.XtraReports.UserDesigner.XRHomeRibbonPage()
        Me.XrDesignRibbonPageGroup1 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup2 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup3 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup4 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup5 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup6 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup7 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage3 = New DevExpress.XtraReports.UserDesigner.XRLayoutRibbonPage()
        Me.XrDesignRibbonPageGroup8 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup9 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup10 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup11 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage4 = New DevExpress.XtraReports.UserDesigner.XRPageRibbonPage()
        Me.XrDesignRibbonPageGroup12 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup13 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage5 = New DevExpress.XtraReports.UserDesigner.XRViewRibbonPage()
        Me.XrDesignRibbonPageGroup14 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup15 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.XrDesignRibbonPageGroup16 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage6 = New DevExpress.XtraReports.UserDesigner.XRScriptsRibbonPage()
        Me.XrDesignRibbonPageGroup17 = New DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup()
        Me.RibbonPage16 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPage()
        Me.PrintPreviewRibbonPageGroup1 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup2 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup3 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup4 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup5 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup6 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup7 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup8 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.RibbonPage2 = New DevExpress.XtraReports.UserDesigner.XRToolboxRibbonPage()
        Me.ScriptEditorRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ReportDesigner = New DevExpress.XtraReports.UserDesigner.XRDesignMdiController()
        CType(Me.XrDesignRibbonController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplicationMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecentlyUsedItemsComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DesignRepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrDesignDockManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelContainer1.SuspendLayout()
        Me.panelContainer2.SuspendLayout()
        Me.ReportExplorerDockPanel1.SuspendLayout()
        Me.FieldListDockPanel1.SuspendLayout()
        Me.panelContainer3.SuspendLayout()
        Me.PropertyGridDockPanel1.SuspendLayout()
        Me.ReportGalleryDockPanel1.SuspendLayout()
        Me.panelContainer4.SuspendLayout()
        Me.GroupAndSortDockPanel1.SuspendLayout()
        Me.ErrorListDockPanel1.SuspendLayout()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemSpinEdit3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemSpinEdit4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemImageComboBox1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemLookUpEdit1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemComboBox1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'XrDesignRibbonController
        Me.XrDesignRibbonController.RibbonControl = Me.RibbonControl1
        Me.XrDesignRibbonController.RibbonStatusBar = Me.RibbonStatusBar1
        Me.XrDesignRibbonController.XRDesignDockManager = Me.XrDesignDockManager
        'RibbonControl1
        Me.RibbonControl1.ApplicationButtonDropDownControl = Me.ApplicationMenu
        Me.RibbonControl1.AutoHideEmptyItems = True
        Me.RibbonControl1.AutoSizeItems = True
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.CommandBarItem1, Me.CommandBarItem2, Me.CommandBarItem3, Me.CommandBarItem4, Me.CommandBarItem5, Me.CommandBarItem6, Me.CommandBarItem7, Me.CommandBarItem8, Me.CommandBarItem9, Me.CommandBarItem10, Me.CommandBarItem11, Me.CommandBarItem12, Me.CommandBarItem13, Me.CommandBarItem14, Me.CommandBarItem15, Me.CommandBarItem16, Me.BarEditItem1, Me.BarEditItem2, Me.BarDockPanelsListItem1, Me.CommandBarItem17, Me.CommandBarItem18, Me.CommandBarItem19, Me.CommandColorBarItem1, Me.CommandColorBarItem2, Me.CommandBarItem20, Me.CommandBarItem21, Me.CommandBarItem22, Me.CommandBarItem23, Me.CommandBarItem24, Me.CommandBarItem25, Me.CommandBarItem26, Me.CommandBarItem27, Me.CommandBarItem28, Me.CommandBarItem29, Me.CommandBarItem30, Me.CommandBarItem31, Me.CommandBarItem32, Me.CommandBarItem33, Me.CommandBarItem34, Me.CommandBarItem35, Me.CommandBarItem36, Me.CommandBarItem37, Me.CommandColorBarItem3, Me.CommandBarItem38, Me.CommandBarItem39, Me.CommandBarItem40, Me.CommandBarItem41, Me.CommandBarItem42, Me.CommandBarItem43, Me.CommandBarItem44, Me.CommandBarItem45, Me.CommandBarItem46, Me.CommandBarItem47, Me.CommandBarItem48, Me.CommandBarItem49, Me.CommandBarItem50, Me.CommandBarItem51, Me.CommandBarItem52, Me.CommandBarItem53, Me.CommandBarItem54, Me.CommandBarItem55, Me.CommandBarItem56, Me.CommandBarItem57, Me.CommandBarItem58, Me.CommandBarItem59, Me.CommandBarItem60, Me.CommandBarItem61, Me.CommandBarCheckItem1, Me.CommandBarCheckItem2, Me.CommandBarItem62, Me.CommandBarItem63, Me.CommandBarItem64, Me.CommandBarItem65, Me.CommandColorBarItem4, Me.CommandBarItem66, Me.CommandBarItem67, Me.CommandBarItem68, Me.CommandBarItem69, Me.CommandBarItem70, Me.CommandBarItem71, Me.CommandBarItem72, Me.CommandBarItem73, Me.CommandBarItem74, Me.CommandGalleryBarItem1, Me.CommandGalleryBarItem2, Me.CommandGalleryBarItem3, Me.CommandGalleryBarItem4, Me.CommandGalleryBarItem5, Me.CommandGalleryBarItem6, Me.CommandBarEditItem1, Me.CommandBarEditItem2, Me.CommandBarEditItem3, Me.CommandBarEditItem4, Me.CommandBarEditItem5, Me.CommandBarEditItem6, Me.CommandBarEditItem7, Me.CommandBarItem75, Me.CommandBarItem76, Me.CommandBarItem77, Me.CommandBarItem78, Me.CommandBarItem79, Me.CommandBarItem80, Me.CommandBarItem81, Me.CommandBarItem82, Me.CommandBarItem83, Me.CommandBarItem84, Me.CommandBarItem85, Me.CommandBarItem86, Me.CommandBarItem87, Me.CommandBarItem88, Me.CommandBarItem89, Me.CommandBarItem90, Me.CommandBarItem91, Me.CommandBarItem92, Me.CommandBarItem93, Me.CommandBarItem94, Me.CommandBarItem95, Me.CommandBarItem96, Me.CommandBarItem97, Me.CommandBarItem98, Me.CommandBarItem99, Me.CommandBarItem100, Me.CommandBarItem101, Me.CommandBarItem102, Me.CommandBarItem103, Me.CommandBarItem104, Me.CommandBarItem105, Me.CommandBarItem106, Me.CommandBarItem107, Me.CommandBarItem108, Me.CommandBarItem109, Me.CommandBarItem110, Me.CommandBarItem111, Me.CommandBarItem112, Me.CommandBarItem113, Me.CommandBarItem114, Me.CommandBarItem115, Me.CommandBarItem116, Me.CommandBarItem117, Me.CommandBarItem118, Me.CommandBarItem119, Me.CommandBarItem120, Me.CommandBarCheckItem3, Me.CommandBarCheckItem4, Me.CommandBarCheckItem5, Me.CommandBarCheckItem6, Me.CommandBarCheckItem7, Me.CommandBarCheckItem8, Me.CommandBarItem121, Me.CommandBarItem122, Me.CommandBarItem123, Me.CommandBarItem124, CommandBarItem125, CommandBarItem126, Me.XrDesignBarButtonGroup1, Me.XrDesignBarButtonGroup2, Me.XrDesignBarButtonGroup3, Me.XrDesignBarButtonGroup4, Me.XrDesignBarButtonGroup5, Me.XrDesignBarButtonGroup6, Me.XrDesignBarButtonGroup7, Me.XrDesignBarButtonGroup8, Me.XrDesignBarButtonGroup9, Me.XrDesignBarButtonGroup10, Me.XrDesignBarButtonGroup11, Me.XrDesignBarButtonGroup12, Me.XrDesignBarButtonGroup13, Me.XrDesignBarButtonGroup14, Me.PrintPreviewBarItem1, Me.PrintPreviewBarItem2, Me.PrintPreviewBarItem3, Me.PrintPreviewBarItem4, Me.PrintPreviewBarItem5, Me.PrintPreviewBarItem7, Me.PrintPreviewBarItem8, Me.PrintPreviewBarItem9, Me.PrintPreviewBarItem11, Me.PrintPreviewBarItem12, Me.PrintPreviewBarItem13, Me.PrintPreviewBarItem14, Me.PrintPreviewBarItem15, Me.PrintPreviewBarItem16, Me.PrintPreviewBarItem17, Me.PrintPreviewBarItem18, Me.PrintPreviewBarItem19, Me.PrintPreviewBarItem20, Me.PrintPreviewBarItem21, Me.PrintPreviewBarItem22, Me.PrintPreviewBarItem23, Me.PrintPreviewBarItem24, Me.PrintPreviewBarItem25, Me.PrintPreviewBarItem26, Me.PrintPreviewBarItem27, Me.PrintPreviewBarItem28, Me.PrintPreviewBarItem29, Me.PrintPreviewBarItem30, Me.PrintPreviewBarItem31, Me.PrintPreviewBarItem32, Me.PrintPreviewBarItem33, Me.PrintPreviewBarItem34, Me.PrintPreviewBarItem35, Me.PrintPreviewBarItem36, Me.PrintPreviewBarItem37, Me.PrintPreviewBarItem38, Me.PrintPreviewBarItem39, Me.PrintPreviewBarItem40, Me.PrintPreviewBarItem41, Me.PrintPreviewBarItem42, Me.PrintPreviewBarItem43, Me.PrintPreviewBarItem44, Me.PrintPreviewBarItem45, Me.PrintPreviewBarItem46, Me.PrintPreviewBarItem47, Me.PrintPreviewBarItem48, Me.PrintPreviewBarItem49, Me.PrintPreviewBarItem50, Me.PrintPreviewBarItem51, Me.PrintPreviewStaticItem1, Me.ProgressBarEditItem1, Me.PrintPreviewBarItem52, Me.PrintPreviewStaticItem2, Me.ZoomTrackBarEditItem1, Me.ExportCommandBarItem})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 1
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.PageCategories.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageCategory() {Me.RibbonPageCategory1, Me.RibbonPageCategory2, Me.RibbonPageCategory3, Me.RibbonPageCategory4, Me.RibbonPageCategory5, Me.RibbonPageCategory6, Me.RibbonPageCategory7, Me.RibbonPageCategory8, Me.RibbonPageCategory9})
        Me.RibbonControl1.PageHeaderItemLinks.Add(Me.CommandBarItem1)
        Me.RibbonControl1.PageHeaderItemLinks.Add(Me.CommandBarItem2)
        Me.RibbonControl1.PageHeaderItemLinks.Add(Me.CommandBarItem3)
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage3, Me.RibbonPage4, Me.RibbonPage5, Me.RibbonPage6, Me.RibbonPage16})
        Me.RibbonControl1.QuickToolbarItemLinks.Add(Me.CommandBarItem4)
        Me.RibbonControl1.QuickToolbarItemLinks.Add(Me.CommandBarItem5)
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RecentlyUsedItemsComboBox1, Me.DesignRepositoryItemComboBox1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemSpinEdit2, Me.RepositoryItemSpinEdit3, Me.RepositoryItemSpinEdit4, Me.RepositoryItemImageComboBox1, Me.RepositoryItemLookUpEdit1, Me.RepositoryItemComboBox1, Me.RepositoryItemProgressBar1, Me.RepositoryItemZoomTrackBar1})
        Me.RibbonControl1.ShowItemCaptionsInPageHeader = True
        Me.RibbonControl1.Size = New System.Drawing.Size(1456, 141)
        Me.RibbonControl1.StatusBar = Me.RibbonStatusBar1
        Me.RibbonControl1.TransparentEditorsMode = DevExpress.Utils.DefaultBoolean.[True]
        'ApplicationMenu
        Me.ApplicationMenu.ItemLinks.Add(Me.CommandBarItem6)
        Me.ApplicationMenu.ItemLinks.Add(Me.CommandBarItem9)
        Me.ApplicationMenu.ItemLinks.Add(Me.CommandBarItem7)
        Me.ApplicationMenu.ItemLinks.Add(Me.CommandBarItem8)
        Me.ApplicationMenu.ItemLinks.Add(CommandBarItem125, True)
        Me.ApplicationMenu.ItemLinks.Add(CommandBarItem126, True)
        Me.ApplicationMenu.MenuDrawMode = DevExpress.XtraBars.MenuDrawMode.LargeImagesText
        Me.ApplicationMenu.Name = "ApplicationMenu"
        Me.ApplicationMenu.Ribbon = Me.RibbonControl1
        'CommandBarItem6
        Me.CommandBarItem6.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.CommandBarItem6.Caption = "Neuer Bericht"
        Me.CommandBarItem6.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.NewReport
        Me.CommandBarItem6.Enabled = false
        Me.CommandBarItem6.Id = 6
        Me.CommandBarItem6.Name = "CommandBarItem6"
        SuperToolTip1.FixedTooltipWidth = true
        ToolTipTitleItem1.Text = "Neuer Bericht"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Erstellt einen neuen leeren Bericht, so dass Sie Ihre Elemente dort einfügen kö"& _ 
    "nnen."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.MaxWidth = 210
        Me.CommandBarItem6.SuperTip = SuperToolTip1
        'CommandBarItem9
        Me.CommandBarItem9.Caption = "Öffnen..."
        Me.CommandBarItem9.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.OpenFile
        Me.CommandBarItem9.Enabled = false
        Me.CommandBarItem9.Id = 9
        Me.CommandBarItem9.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O))
        Me.CommandBarItem9.Name = "CommandBarItem9"
        SuperToolTip2.FixedTooltipWidth = true
        ToolTipTitleItem2.Text = "Bericht öffnen (Strg+O)"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Öffnet einen Bericht."
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.MaxWidth = 210
        Me.CommandBarItem9.SuperTip = SuperToolTip2
        'CommandBarItem7
        Me.CommandBarItem7.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.CommandBarItem7.Caption = "Speichern"
        Me.CommandBarItem7.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SaveFile
        Me.CommandBarItem7.Enabled = false
        Me.CommandBarItem7.Id = 7
        Me.CommandBarItem7.Name = "CommandBarItem7"
        SuperToolTip3.FixedTooltipWidth = true
        ToolTipTitleItem3.Text = "Speichern"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Speichert den Bericht."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        SuperToolTip3.MaxWidth = 210
        Me.CommandBarItem7.SuperTip = SuperToolTip3
        'CommandBarItem8
        Me.CommandBarItem8.Caption = "Alle speichern"
        Me.CommandBarItem8.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SaveAll
        Me.CommandBarItem8.Enabled = false
        Me.CommandBarItem8.Id = 8
        Me.CommandBarItem8.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L))
        Me.CommandBarItem8.Name = "CommandBarItem8"
        SuperToolTip4.FixedTooltipWidth = true
        ToolTipTitleItem4.Text = "Alle Berichte speichern (Strg+L)"
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Alle geänderten Berichte speichern."
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        SuperToolTip4.Items.Add(ToolTipItem4)
        SuperToolTip4.MaxWidth = 210
        Me.CommandBarItem8.SuperTip = SuperToolTip4
        'CommandBarItem125
        CommandBarItem125.Caption = "Schließen"
        CommandBarItem125.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Close
        CommandBarItem125.Enabled = false
        CommandBarItem125.Id = 153
        CommandBarItem125.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4))
        CommandBarItem125.Name = "CommandBarItem125"
        SuperToolTip5.FixedTooltipWidth = true
        ToolTipTitleItem5.Text = "Schließen (Strg+F4)"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Schließen Sie den aktuellen Bericht."
        SuperToolTip5.Items.Add(ToolTipTitleItem5)
        SuperToolTip5.Items.Add(ToolTipItem5)
        SuperToolTip5.MaxWidth = 210
        CommandBarItem125.SuperTip = SuperToolTip5
        'CommandBarItem126
        CommandBarItem126.Caption = "Beenden"
        CommandBarItem126.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Exit
        CommandBarItem126.Enabled = false
        CommandBarItem126.Id = 154
        CommandBarItem126.Name = "CommandBarItem126"
        SuperToolTip6.FixedTooltipWidth = true
        ToolTipTitleItem6.Text = "Beenden"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Schließen Sie den Report Designer."
        SuperToolTip6.Items.Add(ToolTipTitleItem6)
        SuperToolTip6.Items.Add(ToolTipItem6)
        SuperToolTip6.MaxWidth = 210
        CommandBarItem126.SuperTip = SuperToolTip6
        'CommandBarItem1
        Me.CommandBarItem1.Caption = "Designer"
        Me.CommandBarItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ShowDesignerTab
        Me.CommandBarItem1.Enabled = false
        Me.CommandBarItem1.Id = 1
        Me.CommandBarItem1.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.CommandBarItem1.Name = "CommandBarItem1"
        SuperToolTip7.FixedTooltipWidth = true
        ToolTipTitleItem7.Text = "Berichtsdesigner (F4)"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Passen Sie das Layout des Berichts oder erstellen Sie ein neues Layout im Berich"& _ 
    "ts-Designer funktionsreiche."
        SuperToolTip7.Items.Add(ToolTipTitleItem7)
        SuperToolTip7.Items.Add(ToolTipItem7)
        SuperToolTip7.MaxWidth = 210
        Me.CommandBarItem1.SuperTip = SuperToolTip7
        'CommandBarItem2
        Me.CommandBarItem2.Caption = "Vorschau"
        Me.CommandBarItem2.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ShowPreviewTab
        Me.CommandBarItem2.Enabled = false
        Me.CommandBarItem2.Id = 2
        Me.CommandBarItem2.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.CommandBarItem2.Name = "CommandBarItem2"
        SuperToolTip8.FixedTooltipWidth = true
        ToolTipTitleItem8.Text = "Druckvorschau (F5)"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Zeigt einen Bericht mit Daten gefüllt und passen Sie die Druckeinstellungen und "& _ 
    "drucken oder exportieren dieses Berichts in Seiten unterteilt,."
        SuperToolTip8.Items.Add(ToolTipTitleItem8)
        SuperToolTip8.Items.Add(ToolTipItem8)
        SuperToolTip8.MaxWidth = 210
        Me.CommandBarItem2.SuperTip = SuperToolTip8
        'CommandBarItem3
        Me.CommandBarItem3.Caption = "Skripte"
        Me.CommandBarItem3.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ShowScriptsTab
        Me.CommandBarItem3.Enabled = false
        Me.CommandBarItem3.Id = 3
        Me.CommandBarItem3.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F6)
        Me.CommandBarItem3.Name = "CommandBarItem3"
        SuperToolTip9.FixedTooltipWidth = true
        ToolTipTitleItem9.Text = "Skripte (F6)"
        ToolTipItem9.LeftIndent = 6
        ToolTipItem9.Text = "Benutzerdefinierte Berechnungen durch den Umgang mit Skriptereignisse."
        SuperToolTip9.Items.Add(ToolTipTitleItem9)
        SuperToolTip9.Items.Add(ToolTipItem9)
        SuperToolTip9.MaxWidth = 210
        Me.CommandBarItem3.SuperTip = SuperToolTip9
        'CommandBarItem4
        Me.CommandBarItem4.Caption = "Rückgängig"
        Me.CommandBarItem4.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Undo
        Me.CommandBarItem4.Enabled = false
        Me.CommandBarItem4.Id = 4
        Me.CommandBarItem4.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z))
        Me.CommandBarItem4.Name = "CommandBarItem4"
        SuperToolTip10.FixedTooltipWidth = true
        ToolTipTitleItem10.Text = "Rückgängig (Strg+Z)"
        ToolTipItem10.LeftIndent = 6
        ToolTipItem10.Text = "Macht die letzte Operation rückgängig."
        SuperToolTip10.Items.Add(ToolTipTitleItem10)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.MaxWidth = 210
        Me.CommandBarItem4.SuperTip = SuperToolTip10
        'CommandBarItem5
        Me.CommandBarItem5.Caption = "Wiederholen"
        Me.CommandBarItem5.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Redo
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub

End Class
End Namespace
