Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraReports.UserDesigner

Namespace myCCReporting

    Partial Public Class ReportDesignerControl
        Inherits XtraUserControl
        Friend WithEvents RibbonPage2 As XRToolboxRibbonPage
        Friend WithEvents ScriptEditorRibbonPageGroup As RibbonPageGroup
        Friend WithEvents ReportDesigner As XRDesignMdiController
        Friend WithEvents panelContainer4 As DockPanel
        Friend WithEvents GroupAndSortDockPanel1 As GroupAndSortDockPanel
        Friend WithEvents ErrorListDockPanel1 As ErrorListDockPanel
        Friend WithEvents ErrorListDockPanel1_Container As DesignControlContainer
        Friend WithEvents panelContainer1 As DockPanel
        Friend WithEvents panelContainer2 As DockPanel
        Friend WithEvents ReportExplorerDockPanel1 As ReportExplorerDockPanel
        Friend WithEvents FieldListDockPanel1 As FieldListDockPanel
        Friend WithEvents FieldListDockPanel1_Container As DesignControlContainer
        Friend WithEvents panelContainer3 As DockPanel
        Friend WithEvents PropertyGridDockPanel1 As PropertyGridDockPanel
        Friend WithEvents ReportGalleryDockPanel1 As ReportGalleryDockPanel
        Friend WithEvents RibbonStatusBar1 As RibbonStatusBar
        Friend WithEvents PrintPreviewStaticItem1 As PrintPreviewStaticItem
        Friend WithEvents ProgressBarEditItem1 As ProgressBarEditItem
        Friend WithEvents XrDesignRibbonController As XRDesignRibbonController
        Friend WithEvents RibbonControl1 As RibbonControl
        Friend WithEvents ApplicationMenu As ApplicationMenu
        Friend WithEvents CommandBarItem6 As CommandBarItem
        Friend WithEvents CommandBarItem9 As CommandBarItem
        Friend WithEvents CommandBarItem7 As CommandBarItem
        Friend WithEvents CommandBarItem8 As CommandBarItem
        Friend WithEvents CommandBarItem125 As CommandBarItem
        Friend WithEvents CommandBarItem126 As CommandBarItem
        Friend WithEvents CommandBarItem1 As CommandBarItem
        Friend WithEvents CommandBarItem2 As CommandBarItem
        Friend WithEvents CommandBarItem3 As CommandBarItem
        Friend WithEvents CommandBarItem4 As CommandBarItem
        Friend WithEvents CommandBarItem5 As CommandBarItem
        Friend WithEvents CommandBarItem10 As CommandBarItem
        Friend WithEvents CommandBarItem11 As CommandBarItem
        Friend WithEvents CommandBarItem12 As CommandBarItem
        Friend WithEvents CommandBarItem13 As CommandBarItem
        Friend WithEvents CommandBarItem14 As CommandBarItem
        Friend WithEvents CommandBarItem15 As CommandBarItem
        Friend WithEvents CommandBarItem16 As CommandBarItem
        Friend WithEvents BarEditItem1 As BarEditItem
        Friend WithEvents RecentlyUsedItemsComboBox1 As RecentlyUsedItemsComboBox
        Friend WithEvents BarEditItem2 As BarEditItem
        Friend WithEvents DesignRepositoryItemComboBox1 As DesignRepositoryItemComboBox
        Friend WithEvents BarDockPanelsListItem1 As BarDockPanelsListItem
        Friend WithEvents CommandBarItem17 As CommandBarItem
        Friend WithEvents CommandBarItem18 As CommandBarItem
        Friend WithEvents CommandBarItem19 As CommandBarItem
        Friend WithEvents CommandColorBarItem1 As CommandColorBarItem
        Friend WithEvents CommandColorBarItem2 As CommandColorBarItem
        Friend WithEvents CommandBarItem20 As CommandBarItem
        Friend WithEvents CommandBarItem21 As CommandBarItem
        Friend WithEvents CommandBarItem22 As CommandBarItem
        Friend WithEvents CommandBarItem23 As CommandBarItem
        Friend WithEvents CommandBarItem24 As CommandBarItem
        Friend WithEvents CommandBarItem25 As CommandBarItem
        Friend WithEvents CommandBarItem26 As CommandBarItem
        Friend WithEvents CommandBarItem27 As CommandBarItem
        Friend WithEvents CommandBarItem28 As CommandBarItem
        Friend WithEvents CommandBarItem29 As CommandBarItem
        Friend WithEvents CommandBarItem30 As CommandBarItem
        Friend WithEvents CommandBarItem31 As CommandBarItem
        Friend WithEvents CommandBarItem32 As CommandBarItem
        Friend WithEvents CommandBarItem33 As CommandBarItem
    End Class
End Namespace
