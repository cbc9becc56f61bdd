' Holds the field declarations of a partial XtraUserControl that hosts a DevExpress end-user
' report designer. It declares dock panel containers, a ribbon made of fixed pages, contextual
' page categories for specific report control types, a print preview page and their bar items,
' along with a serialization event and two private state fields. Every control field is declared
' WithEvents, so a method in any part of this class with a matching Handles clause is attached
' when an instance is assigned to the field. Each field is Nothing until assigned, so code that
' reads one must run after it has been created.
Imports System.ComponentModel
Imports DevExpress
Imports DevExpress.Skins
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports.UI
Imports VellaTo.MCCConnectionHelper
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.Parameters
Imports VellaTo
Imports VellaTo.Reports
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Design
Imports System.ComponentModel.Design
Imports wellevex.Localization
Imports wellevex.Localization.Language
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraTreeList
Imports VellaTo.Permissions.Base
Imports VellaTo.Reports.Base
Imports ReportDesigner.myCCReporting.Commands

Namespace myCCReporting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<ToolboxItem(True)>
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These four DesignControlContainer fields are Public while the other controls are Friend, so
    ''' code outside this assembly can reach the dock panel contents directly. Each
    ''' DesignControlContainer is the client area of one designer dock panel, and the tools placed
    ''' in that panel sit inside it.
    ''' </summary>
    Public WithEvents GroupAndSortDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Public WithEvents ReportExplorerDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    ''' <summary>
    ''' Reassigning any WithEvents field, including this one, detaches Handles-clause handlers from
    ''' the previous object and attaches them to the new one. A replacement container therefore
    ''' keeps its event wiring, but handlers added with AddHandler do not move over.
    ''' </summary>
    Public WithEvents PropertyGridDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Public WithEvents ReportGalleryDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    ''' <summary>
    ''' The numbering of these print preview bar items has gaps: 6 and 10 are absent between 5 and
    ''' 52. Code should reach items through these fields, not build names or indexes from a number
    ''' range.
    ''' </summary>
    Friend WithEvents PrintPreviewBarItem5 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem7 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem8 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem9 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem11 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem12 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem13 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem14 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem15 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem16 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem17 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem18 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem19 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem20 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem21 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem22 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem23 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem24 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem25 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem26 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem27 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem28 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem29 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem30 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem31 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem32 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem33 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem34 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem35 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem36 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem37 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem38 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem39 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem40 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem41 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem42 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem43 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem44 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem45 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem46 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem47 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem48 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem49 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem50 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem51 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewBarItem52 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents PrintPreviewStaticItem2 As DevExpress.XtraPrinting.Preview.PrintPreviewStaticItem
    ''' <summary>
    ''' A ribbon edit item shows no editor of its own. It draws the editor described by a repository
    ''' item, and the zoom track bar repository item declared next supplies this one.
    ''' </summary>
    Friend WithEvents ZoomTrackBarEditItem1 As DevExpress.XtraPrinting.Preview.ZoomTrackBarEditItem
    ''' <summary>
    ''' Repository items hold the editor settings, such as range and appearance, that a bar edit
    ''' item renders. Changing a setting here affects each item that uses this repository item.
    ''' </summary>
    Friend WithEvents RepositoryItemZoomTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    ''' <summary>
    ''' The contextual page categories from here on are DevExpress designer categories. Each is tied
    ''' to one report control type, and its page is meant to appear only while that kind of control
    ''' is selected.
    ''' </summary>
    Friend WithEvents RibbonPageCategory1 As DevExpress.XtraReports.UserDesigner.XRCharacterCombRibbonPageCategory
    Friend WithEvents RibbonPage7 As DevExpress.XtraReports.UserDesigner.XRCharacterCombDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup18 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The table category has five design groups declared after its page, the largest set among the
    ''' contextual categories together with the chart category.
    ''' </summary>
    Friend WithEvents RibbonPageCategory2 As DevExpress.XtraReports.UserDesigner.XRTableRibbonPageCategory
    Friend WithEvents RibbonPage8 As DevExpress.XtraReports.UserDesigner.XRTableDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup19 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup20 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup21 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup22 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup23 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The chart category is followed by five groups, numbered 24 to 28.
    ''' </summary>
    Friend WithEvents RibbonPageCategory3 As DevExpress.XtraReports.UserDesigner.XRChartRibbonPageCategory
    Friend WithEvents RibbonPage9 As DevExpress.XtraReports.UserDesigner.XRChartDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup24 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup25 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup26 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup27 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup28 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The pivot grid category is followed by four groups, numbered 29 to 32.
    ''' </summary>
    Friend WithEvents RibbonPageCategory4 As DevExpress.XtraReports.UserDesigner.XRPivotGridRibbonPageCategory
    Friend WithEvents RibbonPage10 As DevExpress.XtraReports.UserDesigner.XRPivotGridDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup29 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup30 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup31 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup32 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The barcode category's page field uses the lower-case "Barcode" type name, while the
    ''' category type uses "BarCode". Both names are DevExpress type names and must be written
    ''' exactly as they are.
    ''' </summary>
    Friend WithEvents RibbonPageCategory5 As DevExpress.XtraReports.UserDesigner.XRBarCodeRibbonPageCategory
    Friend WithEvents RibbonPage11 As DevExpress.XtraReports.UserDesigner.XRBarcodeDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup33 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup34 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The gauge category and the sparkline category after it are each followed by two groups.
    ''' </summary>
    Friend WithEvents RibbonPageCategory6 As DevExpress.XtraReports.UserDesigner.XRGaugeRibbonPageCategory
    Friend WithEvents RibbonPage12 As DevExpress.XtraReports.UserDesigner.XRGaugeDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup35 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup36 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents RibbonPageCategory7 As DevExpress.XtraReports.UserDesigner.XRSparklineRibbonPageCategory
    Friend WithEvents RibbonPage13 As DevExpress.XtraReports.UserDesigner.XRSparklineDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup37 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup38 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' Among the contextual categories, only the shape category is followed by a single group.
    ''' </summary>
    Friend WithEvents RibbonPageCategory8 As DevExpress.XtraReports.UserDesigner.XRShapeRibbonPageCategory
    Friend WithEvents RibbonPage14 As DevExpress.XtraReports.UserDesigner.XRShapeDesignContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup39 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The label category pairs with a text context page, not a design context page like the other
    ''' categories, and it is followed by two groups.
    ''' </summary>
    Friend WithEvents RibbonPageCategory9 As DevExpress.XtraReports.UserDesigner.XRLabelRibbonPageCategory
    Friend WithEvents RibbonPage15 As DevExpress.XtraReports.UserDesigner.XRLabelTextContextRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup40 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup41 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The fixed designer pages begin here. Home is followed by seven groups, then layout by four,
    ''' page by two, view by three and scripts by one. Their numbering continues from 1 to 17,
    ''' separate from the contextual groups numbered 18 to 41.
    ''' </summary>
    Friend WithEvents RibbonPage1 As DevExpress.XtraReports.UserDesigner.XRHomeRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup1 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup2 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup3 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup4 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup5 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup6 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup7 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents RibbonPage3 As DevExpress.XtraReports.UserDesigner.XRLayoutRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup8 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup9 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup10 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup11 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The page ribbon page is declared here, and the page settings for the report come from its
    ''' two groups.
    ''' </summary>
    Friend WithEvents RibbonPage4 As DevExpress.XtraReports.UserDesigner.XRPageRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup12 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup13 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents RibbonPage5 As DevExpress.XtraReports.UserDesigner.XRViewRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup14 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup15 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup16 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The scripts page is declared here and is followed by one group.
    ''' </summary>
    Friend WithEvents RibbonPage6 As DevExpress.XtraReports.UserDesigner.XRScriptsRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup17 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    ''' <summary>
    ''' The print preview page is built from DevExpress preview types, not designer types, and eight
    ''' preview groups follow it. The PrintPreviewBarItem fields above are the commands of this
    ''' page.
    ''' </summary>
    Friend WithEvents RibbonPage16 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPage
    Friend WithEvents PrintPreviewRibbonPageGroup1 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup2 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup3 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup5 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    ''' <summary>
    ''' This progress bar repository item works like the zoom track bar item: it defines an editor
    ''' that a bar edit item displays, not a control placed on the form.
    ''' </summary>
    Friend WithEvents RepositoryItemProgressBar1 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    ''' <summary>
    ''' The dock manager owns the designer's dock panels. The DesignControlContainer fields above
    ''' are the contents of the panels it manages, so the panels and their containers must belong to
    ''' the same manager.
    ''' </summary>
    Friend WithEvents XrDesignDockManager As DevExpress.XtraReports.UserDesigner.XRDesignDockManager
    ''' <summary>
    ''' This export button is a plain BarButtonItem and not a designer or preview command item.
    ''' Because of WithEvents, its ItemClick event can be handled through a Handles clause in this
    ''' class.
    ''' </summary>
    Friend WithEvents ExportCommandBarItem As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Subscribers receive the sender and a ReportLayoutSerializedEventArgs through the standard
    ''' EventHandler(Of T) signature. When this event is raised with no subscribers, Visual Basic
    ''' does nothing and no null check is needed. With several subscribers, each is called in the
    ''' order it subscribed.
    ''' </summary>
    Public Event onReportSerialized As EventHandler(Of ReportLayoutSerializedEventArgs)

    ''' <summary>
    ''' This private Permission field starts as Nothing and keeps whatever was last assigned to it
    ''' until it is overwritten. Code that reads it must handle the Nothing case before the first
    ''' assignment.
    ''' </summary>
    Private lastPermissionUsed As VellaTo.Permissions.Base.Permission

    ''' <summary>
    ''' The field has the same name as the IconManager namespace. Inside this class the bare name
    ''' IconManager resolves to the field, so the Global prefix is needed to reach the type from the
    ''' root namespace. The field is Nothing until an instance is assigned.
    ''' </summary>
    Private IconManager As Global.IconManager.IconManager

End Class
End Namespace
