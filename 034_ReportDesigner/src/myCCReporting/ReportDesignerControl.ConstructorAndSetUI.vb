' Sets up the report designer control: it localizes every ribbon caption and tooltip, and it
' applies SQL connection settings to the report being designed. The constructor builds the icon
' manager, runs the generated component setup, enables export, and then calls setUI, so every
' ribbon item exists before it is relabeled. setUI builds resource keys from each item's command
' or kind and reads them from two resource managers, one for designer strings and one for
' print-preview strings. setSqlParameters stores the connection in the shared Globals state and,
' when possible, pushes it into the open report's SQL data source at once.
Imports System.Drawing.Printing
Imports IconManager
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.DataAccess.Json
Imports DevExpress.DataAccess.Sql
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraReports.Extensibility
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraTabbedMdi
Imports wellevex.Localization
Imports wellevex.Core
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting.Preview
Imports wellevex.Localization.LocalizationManager
Imports ReportDesigner.My.Resources
Imports DevExpress.Utils.Behaviors.Common
Imports DevExpress.XtraBars.Customization
Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.XtraEditors.Registry
Imports myCCReporting.SharedFiles
Imports base = myCCReporting.SharedFiles

Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Declared WithEvents so that methods of this class can handle its events through Handles
    ''' clauses; it stays Nothing until something assigns it.
    ''' </summary>
    Private WithEvents commandHandler As CommandHandler

    ''' <summary>
    ''' The parameters are always stored in Globals, so later code that reads
    ''' Globals.sqlConnectionParameters sees them even when no report is open yet. The report's data
    ''' source is updated only when the designer, its active design panel and that panel's report
    ''' all exist, checked in that order by short-circuiting AndAlso.
    ''' </summary>
    Public Sub setSqlParameters(ByVal SqlParameters As MsSqlConnectionParameters)
        Globals.sqlConnectionParameters = SqlParameters
        If ReportDesigner IsNot Nothing AndAlso ReportDesigner.ActiveDesignPanel IsNot Nothing AndAlso Reportdesigner.ActiveDesignPanel.Report IsNot Nothing Then
            ' TryCast returns Nothing for a missing data source or one of another type, such as a
            ' JSON source, so those reports keep their own connection.
            Dim dso As SqlDataSource = TryCast(Reportdesigner.ActiveDesignPanel.Report.DataSource, SqlDataSource)
            If dso IsNot Nothing Then
                ' The data source receives the same parameters object held in Globals, and its
                ' connection name is set to the server name taken from those parameters.
                dso.ConnectionParameters = Globals.sqlConnectionParameters
                dso.ConnectionName = Globals.sqlConnectionParameters.ServerName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts as Administrator, so a control whose mode is never assigned behaves as an
    ''' administrator designer.
    ''' </summary>
    Private _DesignerMode As DesignerMode = DesignerMode.Administrator

    ''' <summary>
    ''' Setting this property does more than store the value: every assignment, even one that
    ''' repeats the current mode, re-runs Init with the permission used last.
    ''' </summary>
    Public Property DesignerMode() As DesignerMode
        Get
            Return _DesignerMode
        End Get
        Set(ByVal Value As DesignerMode)
            _DesignerMode = Value
            ' Calling Init from the setter makes a mode change take effect immediately, using the
            ' permission already in force, without the caller passing it again.
            Init(lastPermissionUsed)
        End Set
    End Property

    Public Sub New()
        ' The icon manager is created before InitializeComponent, so it is already assigned while
        ' the generated component setup runs.
        Me.IconManager = New IconManager.IconManager
        InitializeComponent()
        ' Export is switched on explicitly once the generated setup has run.
        ExportCommandBarItem.Enabled = True
        ' setUI must come after InitializeComponent, because it walks RibbonControl1 and its
        ' pages, groups and items, which are created there.
        setUI()
    End Sub

    ''' <summary>
    ''' Relabels the ribbon in three passes: command items by their command name, page categories by
    ''' a digit in their name, and then a fixed list of pages and groups. ResourceManager.GetString
    ''' returns Nothing for a key it cannot find, so a missing resource leaves that caption or
    ''' tooltip empty instead of raising an error.
    ''' </summary>
    Private Sub setUI()
        ' Each item type is tested with a separate If rather than ElseIf. An item that matches
        ' more than one type therefore has each matching block applied in turn, and the texts from
        ' the later block remain.
        For Each ribbonitem In RibbonControl1.Items
            If TypeOf ribbonitem Is CommandBarItem Then
                ' Keys follow the pattern prefix, command name, suffix: a command whose ToString
                ' is Zoom yields ReportStringId.RibbonXRDesign_Zoom_Caption, with _STipTitle and
                ' _STipContent as the tooltip suffixes.
                CType(ribbonitem, CommandBarItem).Caption = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarItem).Command.ToString & "_Caption")
                ' A fresh SuperToolTip replaces any existing one. The title item is added before
                ' the content item, which sets the order in which they appear.
                Dim sp = New SuperToolTip()
                Dim sit As New ToolTipTitleItem()
                sit.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarItem).Command.ToString & "_STipTitle")
                Dim sti As New ToolTipItem()
                sti.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarItem).Command.ToString & "_STipContent")
                sp.Items.Add(sit)
                sp.Items.Add(sti)
                CType(ribbonitem, CommandBarItem).SuperTip = sp
            End If
            ' Gallery items get the same three keys as plain command items, built from their own
            ' Command value.
            If TypeOf ribbonitem Is CommandGalleryBarItem Then
                CType(ribbonitem, CommandGalleryBarItem).Caption = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandGalleryBarItem).Command.ToString & "_Caption")
                Dim sp = New SuperToolTip()
                Dim sit As New ToolTipTitleItem()
                sit.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandGalleryBarItem).Command.ToString & "_STipTitle")
                Dim sti As New ToolTipItem()
                sti.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandGalleryBarItem).Command.ToString & "_STipContent")
                sp.Items.Add(sit)
                sp.Items.Add(sti)
                CType(ribbonitem, CommandGalleryBarItem).SuperTip = sp
            End If
            ' Edit items, such as combo-style ribbon editors, follow the same key pattern.
            If TypeOf ribbonitem Is CommandBarEditItem Then
                CType(ribbonitem, CommandBarEditItem).Caption = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarEditItem).Command.ToString & "_Caption")
                Dim sp = New SuperToolTip()
                Dim sit As New ToolTipTitleItem()
                sit.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarEditItem).Command.ToString & "_STipTitle")
                Dim sti As New ToolTipItem()
                sti.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarEditItem).Command.ToString & "_STipContent")
                sp.Items.Add(sit)
                sp.Items.Add(sti)
                CType(ribbonitem, CommandBarEditItem).SuperTip = sp
            End If
            ' Check items follow the same key pattern.
            If TypeOf ribbonitem Is CommandBarCheckItem Then
                CType(ribbonitem, CommandBarCheckItem).Caption = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarCheckItem).Command.ToString & "_Caption")
                Dim sp = New SuperToolTip()
                Dim sit As New ToolTipTitleItem()
                sit.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarCheckItem).Command.ToString & "_STipTitle")
                Dim sti As New ToolTipItem()
                sti.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_" & CType(ribbonitem, CommandBarCheckItem).Command.ToString & "_STipContent")
                sp.Items.Add(sit)
                sp.Items.Add(sti)
                CType(ribbonitem, CommandBarCheckItem).SuperTip = sp
            End If
            ' Print preview items use the print-preview resource manager and the
            ' PreviewStringId.RibbonPreview_ prefix instead of the designer keys, so their strings
            ' come from a separate resource set.
            If TypeOf ribbonitem Is PrintPreviewBarItem Then
                CType(ribbonitem, PrintPreviewBarItem).Caption = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_" & CType(ribbonitem, PrintPreviewBarItem).Command.ToString & "_Caption")
                Dim sp = New SuperToolTip()
                Dim sit As New ToolTipTitleItem()
                sit.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_" & CType(ribbonitem, PrintPreviewBarItem).Command.ToString & "_STipTitle")
                Dim sti As New ToolTipItem()
                sti.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_" & CType(ribbonitem, PrintPreviewBarItem).Command.ToString & "_STipContent")
                sp.Items.Add(sit)
                sp.Items.Add(sti)
                CType(ribbonitem, PrintPreviewBarItem).SuperTip = sp
            End If
        Next

        ' The category text is chosen by the first digit from 1 to 9 found in the category's Name,
        ' tested in that order. A name such as RibbonPageCategory12 contains 1 and gets the
        ' CharacterComb text even though it also contains 2. A name with no digit from 1 to 9
        ' keeps its existing text.
        For Each rpc As RibbonPageCategory In RibbonControl1.PageCategories
            If rpc.Name.Contains("1") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_CharacterComb")
            ElseIf rpc.Name.Contains("2") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Table")
            ElseIf rpc.Name.Contains("3") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Chart")
            ElseIf rpc.Name.Contains("4") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_PivotGrid")
            ElseIf rpc.Name.Contains("5") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_BarCode")
            ElseIf rpc.Name.Contains("6") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Gauge")
            ElseIf rpc.Name.Contains("7") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Sparkline")
            ElseIf rpc.Name.Contains("8") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Shape")
            ElseIf rpc.Name.Contains("9") Then
                rpc.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Text")
            End If

            ' Group captions come from each group's Kind; for example, a Kind of Table gives the
            ' key ReportStringId.RibbonXRDesign_PageGroup_Table.
            For Each rp As RibbonPage In rpc.Pages
                ' The typed loop variable makes For Each cast every group in these pages to
                ' XrDesignRibbonPageGroup. A group of any other type would throw
                ' InvalidCastException, and this loop runs outside the Try below.
                For Each dxrdrg As XrDesignRibbonPageGroup In rp.Groups
                    dxrdrg.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_" & dxrdrg.Kind.ToString)
                Next
            Next
        Next

        ' These assignments share one Try. The first one that throws skips all the rest, logs the
        ' exception through Globals.trace, and lets setUI and the constructor finish normally.
        Try
            RibbonPage1.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Home")
            RibbonPage3.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Layout")
            RibbonPage4.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Page")
            RibbonPage5.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_View")
            RibbonPage6.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Scripts")
            ' RibbonPage7 through RibbonPage14 all receive the same ContextPage_Design caption, so
            ' they share identical tab text.
            RibbonPage7.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage8.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage9.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage10.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage11.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage12.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage13.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage14.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design")
            RibbonPage15.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Text")
            ' RibbonPage16 is labeled with the Report page-group key, not a page key, so it shows
            ' the same text as XrDesignRibbonPageGroup1.
            RibbonPage16.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Report")
            XrDesignRibbonPageGroup1.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Report")
            XrDesignRibbonPageGroup2.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Data")
            XrDesignRibbonPageGroup3.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Clipboard")
            XrDesignRibbonPageGroup4.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Font")
            XrDesignRibbonPageGroup5.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_TextAlignment")
            XrDesignRibbonPageGroup6.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Borders")
            XrDesignRibbonPageGroup7.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Styles")
            XrDesignRibbonPageGroup8.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Alignment")
            XrDesignRibbonPageGroup9.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Layout")
            XrDesignRibbonPageGroup10.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Arrange")
            XrDesignRibbonPageGroup11.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Snapping")
            XrDesignRibbonPageGroup12.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_PageSetup")
            XrDesignRibbonPageGroup13.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Appearance")
            XrDesignRibbonPageGroup14.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Show")
            XrDesignRibbonPageGroup15.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Zoom")
            XrDesignRibbonPageGroup16.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_View")
            XrDesignRibbonPageGroup17.Text = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Edit")

            ' The preview page groups read their captions from the print-preview resources under
            ' PreviewStringId.RibbonPreview_PageGroup_ keys.
            PrintPreviewRibbonPageGroup1.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Document")
            PrintPreviewRibbonPageGroup2.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Print")
            PrintPreviewRibbonPageGroup3.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_PageSetup")
            PrintPreviewRibbonPageGroup4.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Navigation")
            PrintPreviewRibbonPageGroup5.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Zoom")
            PrintPreviewRibbonPageGroup6.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Background")
            PrintPreviewRibbonPageGroup7.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Export")
            PrintPreviewRibbonPageGroup8.Text = LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Close")
            ' The dock-panels list item gets its caption from the designer resources under the
            ' Windows caption key.
            BarDockPanelsListItem1.Caption = LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Windows_Caption")
        Catch ex As Exception
            Globals.trace.Error(ex)
        End Try

    End Sub

End Class
End Namespace
