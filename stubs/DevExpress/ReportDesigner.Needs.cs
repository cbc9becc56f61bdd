// Stands in for DevExpress: the XtraReports end-user designer as 034 ReportDesigner uses it: the MDI controller with its tabbed documents, design panels that show a report's bands, controls, parameters and query plainly, report commands and command handlers, the designer's ribbon items, pages and groups, dock panels and the print-preview ribbon items.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking2010;
using DevExpress.XtraBars.Docking2010.Views;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraReports.UI;

namespace DevExpress.XtraReports.UserDesigner
{
    /// <summary>
    /// The designer's commands. The numbers 034's ReportDesignerControl.Init names are the commands it means there: 3 and 25
    /// the Designer and Preview tabs (Full keeps both, Read the preview only), 4 the Scripts tab (an administrator's), and
    /// 15, 26, 31, 34, 35 the wizard, a new data source, opening a file, saving all and exit, hidden for everyone.
    /// </summary>
    public enum ReportCommand
    {
        None, NewReport, SaveFile, ShowDesignerTab = 3, ShowScriptsTab = 4, Close, Cut, JustifyJustify, AlignLeft, AlignTop, Undo, Redo,
        AlignHorizontalCenters, SaveFileAs, Paste, NewReportWizard = 15, Copy, FontBold, FontItalic, FontUnderline, ForeColor, BackColor, JustifyLeft,
        JustifyCenter, JustifyRight, ShowPreviewTab = 25, AddNewDataSource = 26, BottomBorder, BorderColor, BorderWidth, AlignToGrid, OpenFile = 31,
        AlignVerticalCenters, AlignRight, SaveAll = 34, Exit = 35, AlignBottom, SizeToControlWidth, SizeToGrid, SizeToControlHeight, SizeToControl, HorizSpaceMakeEqual,
        HorizSpaceIncrease, HorizSpaceDecrease, HorizSpaceConcatenate, VertSpaceMakeEqual, VertSpaceIncrease, VertSpaceDecrease,
        VertSpaceConcatenate, CenterHorizontally, CenterVertically, BringToFront, SendToBack, ToggleSnapToGrid, ToggleSnapLines, SizeSnapToControl,
        PaperKind, PageOrientation, Margins, SelectReportPageColor, Watermark, ToggleShowPrintingWarnings, ToggleShowExportWarnings, ToggleWatermark,
        ToggleGridLines, Zoom, ZoomIn, ZoomOut, ValidateBindings, ArrangeBands, TableSelectTable, TableSelectRow, TableSelectColumn, TableDeleteCell,
        TableDeleteRow, TableDeleteColumn, TableDeleteTable, TableInsertRowAbove, TableInsertRowBelow, TableInsertColumnToLeft,
        TableInsertColumnToRight, TableDistributeRowsEvenly, TableDistributeColumnsEvenly, TableMergeCells, TableSplitCells, RunPivotGridDesigner,
        RunChartDesigner, AddBarXYDiagramSeries, AddLineXYDiagramSeries, AddSplineAreaXYDiagramSeries, AddSplineRangeAreaXYDiagramSeries,
        AddPieDiagramSeries, AddSplinePolarSeries, AddOtherSeries, RemoveSeries, AddTextualDiagramAnnotation, AddPictureDiagramAnnotation,
        RemoveDiagramAnnotation, AutoModule, ShowTextLabels, FitBoundsToText, FitTextToBounds, DocumentBandAutoWidth, DocumentBandWordWrap,
        DocumentBandCanShrink, DocumentBandCanGrow, TableCellAutoWidth, TableCellAutoHeight, ConfigureSparklineDataSource, SetFlatLightTheme,
        SetFlatDarkTheme, EnableShapeStretch, NewFile, Closing, CloseReport,
    }

    public enum CommandVisibility { None, Verb, ContextMenu, All }
    public enum ReportState { None, Opened, Changed, Saved }

    public enum XRDesignRibbonPageGroupKind
    {
        TableSizeAndCellSize, SelectionTool, InsertTool, DeleteTool, MergeTool, UnmergeTool, ChartLayout, Data, ChartSeries, ChartCaptions, Appearance,
        PivotGridFields, PivotGridPrintOptions, View, BarCodeSymbologies, GaugeAppearance, RichTextDesign, Behavior, ReportActions, Clipboard,
        FontFormatting, ParagraphFormatting, Borders, Styles, Align, Layout, FormatPainter, Snaplines, PageSetup, FieldList, Zoom, Edit,
    }

    /// <summary>Takes designer commands before (or instead of) the designer's own handling.</summary>
    public interface ICommandHandler
    {
        void HandleCommand(ReportCommand command, object[] args);
        bool CanHandleCommand(ReportCommand command, ref bool useNextHandler);
    }

    public delegate void ReportStateEventHandler(object sender, ReportStateEventArgs e);

    public partial class ReportStateEventArgs : EventArgs
    {
        public ReportStateEventArgs(ReportState reportState) { ReportState = reportState; }
        public ReportState ReportState { get; }
    }

    /// <summary>A report open in the designer: a tree of its bands and controls, parameters and queries; the preview tab shows the built report as text.</summary>
    public partial class XRDesignPanel : UserControl
    {
        private readonly TreeView tree = new TreeView { Dock = DockStyle.Fill };
        private readonly TextBox preview = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Visible = false, Font = new Font(FontFamily.GenericMonospace, 9f) };
        private XtraReport report;
        private ReportState reportState = ReportState.Opened;

        /// <summary>Whether the panel shows its preview (else its design).</summary>
        internal bool Previewing { get; private set; }

        public XRDesignPanel() { Controls.Add(preview); Controls.Add(tree); }

        public XtraReport Report
        {
            get => report;
            set { report = value; ShowDesign(); }
        }

        public ReportState ReportState
        {
            get => reportState;
            set { if (reportState == value) return; reportState = value; ReportStateChanged?.Invoke(this, new ReportStateEventArgs(value)); }
        }

        public event ReportStateEventHandler ReportStateChanged;

        /// <summary>Shows the report's object model as a tree.</summary>
        internal void ShowDesign()
        {
            Previewing = false;
            preview.Visible = false; tree.Visible = true;
            tree.Nodes.Clear();
            if (report == null) return;
            // In one update: an expand outside it makes the tree's window (before its form is shown) and scrolls it.
            tree.BeginUpdate();
            var root = tree.Nodes.Add(report.Name + " (" + report.GetType().Name + ")");
            var bands = root.Nodes.Add("Bands");
            foreach (var band in report.Bands) bands.Nodes.Add(Node(band));
            var parameters = root.Nodes.Add("Parameters");
            foreach (var p in report.Parameters) parameters.Nodes.Add(p.Name + " = " + PlainReports.PlainReport.Show(p.Value));
            if (report.DataSource is DevExpress.DataAccess.Sql.SqlDataSource sql)
            {
                var source = root.Nodes.Add("Data source " + sql.Name);
                foreach (var q in sql.Queries) source.Nodes.Add(q.Name + (q is DevExpress.DataAccess.Sql.CustomSqlQuery c ? ": " + c.Sql.Replace(Environment.NewLine, " ").Replace("\n", " ") : string.Empty));
            }
            root.ExpandAll();
            tree.EndUpdate();
        }

        private static TreeNode Node(XRControl control)
        {
            var node = new TreeNode(control.GetType().Name + " " + control.Name + (string.IsNullOrEmpty(control.Text) ? string.Empty : ": " + control.Text));
            foreach (XRControl c in control.Controls) node.Nodes.Add(Node(c));
            return node;
        }

        /// <summary>
        /// Builds a copy of the report (its layout loaded into a new report of its type, on its connection) and shows its
        /// text: building runs the report's handlers, which may change it, and the preview leaves the design as it is.
        /// </summary>
        internal void ShowPreview()
        {
            var copy = (XtraReport)Activator.CreateInstance(report.GetType());
            using (var layout = new System.IO.MemoryStream()) { report.SaveLayout(layout); layout.Position = 0; copy.LoadLayout(layout); }
            if (report.DataSource is DevExpress.DataAccess.Sql.SqlDataSource sql && copy.DataSource is DevExpress.DataAccess.Sql.SqlDataSource copied) copied.ConnectionParameters = sql.ConnectionParameters;
            copy.CreateDocument();
            preview.Text = string.Join(Environment.NewLine, copy.Document.Lines());
            // Made at the size it is shown in: made smaller (as laid out while hidden), it scrolls to its caret.
            preview.Bounds = tree.Bounds;
            tree.Visible = false; preview.Visible = true;
            Previewing = true;
        }
    }

    /// <summary>A control that follows the designer's active panel.</summary>
    public partial class XRDesignPanelListener
    {
        public XRDesignPanelListener() { }
        public XRDesignPanelListener(object designControl) { DesignControl = designControl; }
        public object DesignControl { get; set; }
    }

    public partial class XRDesignPanelListenerCollection : Collection<XRDesignPanelListener>
    {
        internal event Action<XRDesignPanelListener> Added;
        public void AddRange(XRDesignPanelListener[] listeners) { foreach (var l in listeners) Add(l); }
        protected override void InsertItem(int index, XRDesignPanelListener item) { base.InsertItem(index, item); Added?.Invoke(item); }
    }

    /// <summary>A ribbon or bar item that runs a report command.</summary>
    internal interface ICommandItem
    {
        ReportCommand Command { get; }
    }

    /// <summary>
    /// The designer: opens reports as tabbed documents in its container control, keeps the active design panel, runs
    /// report commands (the command items of its listeners' ribbons run them) through the command handlers, last added
    /// first, then its own handling of the file and view commands, and shows or hides command items.
    /// </summary>
    public partial class XRDesignMdiController : Component
    {
        private readonly List<ICommandHandler> handlers = new List<ICommandHandler>();
        private readonly Dictionary<ReportCommand, CommandVisibility> visibility = new Dictionary<ReportCommand, CommandVisibility>();
        private readonly List<BarItem> commandItems = new List<BarItem>();
        private readonly List<XRDesignDockManager> dockManagers = new List<XRDesignDockManager>();
        private TabControl tabs;

        public XRDesignMdiController()
        {
            XtraTabbedMdiManager = new DocumentManager();
            DesignPanelListeners.Added += Listen;
        }

        public Control ContainerControl { get; set; }
        public Form Form { get; set; }
        public XRDesignPanelListenerCollection DesignPanelListeners { get; } = new XRDesignPanelListenerCollection();
        public DocumentManager XtraTabbedMdiManager { get; }
        public XRDesignPanel ActiveDesignPanel { get; private set; }

        public event DesignerLoadedEventHandler DesignPanelLoaded;
        public event DocumentEventHandler AnyDocumentActivated;

        public void AddCommandHandler(ICommandHandler handler) { if (!handlers.Contains(handler)) handlers.Insert(0, handler); }
        public void RemoveCommandHandler(ICommandHandler handler) => handlers.Remove(handler);

        public void SetCommandVisibility(ReportCommand command, CommandVisibility value)
        {
            visibility[command] = value;
            foreach (var item in commandItems.Where(i => ((ICommandItem)i).Command == command)) item.Visibility = Visible(command) ? BarItemVisibility.Always : BarItemVisibility.Never;
        }

        public CommandVisibility GetCommandVisibility(ReportCommand command) => visibility.TryGetValue(command, out var v) ? v : CommandVisibility.All;

        private bool Visible(ReportCommand command) => GetCommandVisibility(command) != CommandVisibility.None;

        private void Listen(XRDesignPanelListener listener)
        {
            if (listener.DesignControl is XRDesignDockManager dockManager) dockManagers.Add(dockManager);
            if (!(listener.DesignControl is XRDesignRibbonController ribbon) || ribbon.RibbonControl == null) return;
            foreach (var item in ribbon.RibbonControl.Items.Where(i => i is ICommandItem))
            {
                commandItems.Add(item);
                var command = ((ICommandItem)item).Command;
                item.ItemClick += (s, e) => ExecCommand(command);
                if (!Visible(command)) item.Visibility = BarItemVisibility.Never;
            }
        }

        /// <summary>Opens a report layout file (as written by SaveLayout) in a new document.</summary>
        public void OpenReport(string fileName)
        {
            var report = new XtraReport();
            report.LoadLayout(fileName);
            OpenReport(report);
        }

        /// <summary>
        /// Opens the report in a document, or activates the document that already shows it. A new document shows its design;
        /// with the Designer tab hidden and the Preview tab shown, the one tab left, its preview.
        /// </summary>
        public void OpenReport(XtraReport report)
        {
            var document = XtraTabbedMdiManager.View.Documents.FirstOrDefault(d => d.DesignPanel?.Report == report);
            var opened = document == null;
            if (opened)
            {
                if (tabs == null)
                {
                    tabs = new TabControl { Dock = DockStyle.Fill };
                    tabs.SelectedIndexChanged += (s, e) => { if (tabs.SelectedTab?.Tag is BaseDocument d) Activate(d); };
                    ContainerControl?.Controls.Add(tabs);
                    tabs.BringToFront();
                }
                var panel = new XRDesignPanel { Dock = DockStyle.Fill, Name = report.Name, Report = report };
                document = new BaseDocument(panel, report.Name);
                XtraTabbedMdiManager.View.Documents.Add(document);
                tabs.TabPages.Add(document.Page);
                report.RaiseDesignerLoaded();
                DesignPanelLoaded?.Invoke(this, new DesignerLoadedEventArgs());
            }
            tabs.SelectedTab = document.Page;
            Activate(document);
            if (opened && !Visible(ReportCommand.ShowDesignerTab) && Visible(ReportCommand.ShowPreviewTab)) Show(document.DesignPanel, true);
        }

        private void Activate(BaseDocument document)
        {
            ActiveDesignPanel = document.DesignPanel;
            foreach (var item in commandItems) item.Enabled = true;
            ShowDockPanels(!document.DesignPanel.Previewing);
            AnyDocumentActivated?.Invoke(this, new DocumentEventArgs(document));
        }

        /// <summary>Shows the dock panels (field list, properties, explorer, group and sort), which work on a design, or hides them.</summary>
        private void ShowDockPanels(bool shown)
        {
            foreach (var panel in dockManagers.SelectMany(m => m.RootPanels)) panel.Visible = shown;
        }

        /// <summary>Shows the panel's preview (the dock panels hidden first, so the preview is made at the room it gets) or its design.</summary>
        private void Show(XRDesignPanel panel, bool preview)
        {
            ShowDockPanels(!preview);
            if (preview) panel.ShowPreview(); else panel.ShowDesign();
        }

        /// <summary>
        /// Runs a command: each handler that claims it (CanHandleCommand true; useNextHandler starts false) handles it,
        /// until one leaves useNextHandler false; when no handler keeps it, the designer's own handling follows.
        /// </summary>
        public void ExecCommand(ReportCommand command, params object[] args)
        {
            if (!Visible(command)) return;
            foreach (var handler in handlers.ToList())
            {
                bool useNextHandler = false;
                if (handler.CanHandleCommand(command, ref useNextHandler))
                {
                    handler.HandleCommand(command, args);
                    if (!useNextHandler) return;
                }
            }
            var panel = ActiveDesignPanel;
            switch (command)
            {
                case ReportCommand.NewReport:
                case ReportCommand.NewFile:
                    var blank = new XtraReport { Name = "Report" + (XtraTabbedMdiManager.View.Documents.Count + 1) };
                    blank.Bands.AddRange(new Band[] { new TopMarginBand(), new DetailBand(), new BottomMarginBand() });
                    OpenReport(blank);
                    break;
                case ReportCommand.OpenFile:
                    using (var dialog = new OpenFileDialog { Filter = "|*.repx" })
                        if (dialog.ShowDialog() == DialogResult.OK) OpenReport(dialog.FileName);
                    break;
                case ReportCommand.SaveFile:
                case ReportCommand.SaveFileAs:
                    if (panel == null) break;
                    using (var dialog = new SaveFileDialog { Filter = "|*.repx", DefaultExt = "repx", FileName = panel.Report.Name + ".repx" })
                        if (dialog.ShowDialog() == DialogResult.OK) { panel.Report.SaveLayout(dialog.FileName); panel.ReportState = ReportState.Saved; }
                    break;
                case ReportCommand.Close:
                case ReportCommand.CloseReport:
                    var document = XtraTabbedMdiManager.View.Documents.FirstOrDefault(d => d.DesignPanel == panel);
                    if (document == null) break;
                    XtraTabbedMdiManager.View.Documents.Remove(document);
                    // The focus leaves the page first: taken out with it, it would go to the tabs while they still select the page.
                    tabs.Focus();
                    tabs.TabPages.Remove(document.Page);
                    ActiveDesignPanel = null;
                    if (tabs.SelectedTab?.Tag is BaseDocument next) Activate(next); else ShowDockPanels(true);
                    break;
                case ReportCommand.ShowPreviewTab:
                    if (panel != null) Show(panel, true);
                    break;
                case ReportCommand.ShowDesignerTab:
                    if (panel != null) Show(panel, false);
                    break;
            }
        }
    }

    /// <summary>Links the designer's ribbon, status bar and dock manager to the designer.</summary>
    public partial class XRDesignRibbonController : Component, ISupportInitialize
    {
        public RibbonControl RibbonControl { get; set; }
        public RibbonStatusBar RibbonStatusBar { get; set; }
        public XRDesignDockManager XRDesignDockManager { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>The designer's dock panels on their form.</summary>
    public partial class XRDesignDockManager : Component, ISupportInitialize
    {
        public Control Form { get; set; }
        public DevExpress.Utils.ImageCollectionStreamer ImageStream { get; set; }
        public List<DevExpress.XtraBars.Docking.DockPanel> RootPanels { get; } = new List<DevExpress.XtraBars.Docking.DockPanel>();
        public List<string> TopZIndexControls { get; } = new List<string>();
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>The client area of a designer dock panel.</summary>
    public partial class DesignControlContainer : Panel { }

    public partial class DesignDockPanel : DevExpress.XtraBars.Docking.DockPanel { }
    public partial class ReportExplorerDockPanel : DesignDockPanel { }
    public partial class FieldListDockPanel : DesignDockPanel { }
    public partial class PropertyGridDockPanel : DesignDockPanel { }
    public partial class ReportGalleryDockPanel : DesignDockPanel { }
    public partial class GroupAndSortDockPanel : DesignDockPanel { }
    public partial class ErrorListDockPanel : DesignDockPanel { }

    /// <summary>A ribbon button that runs a report command; shown as a menu item, which can carry its shortcut.</summary>
    public partial class CommandBarItem : BarButtonItem, ICommandItem
    {
        public ReportCommand Command { get; set; }
        public string Description { get; set; } = string.Empty;
        protected override ToolStripItem CreateToolStripItem() => new ToolStripMenuItem();
    }

    public partial class CommandColorBarItem : CommandBarItem
    {
        public bool CloseSubMenuOnClick { get; set; } = true;
    }

    public partial class CommandBarCheckItem : BarItem, ICommandItem
    {
        public ReportCommand Command { get; set; }
        public bool Checked { get; set; }
        public CheckBoxVisibility CheckBoxVisibility { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    public partial class CommandGalleryBarItem : BarItem, ICommandItem
    {
        public ReportCommand Command { get; set; }
        public RibbonGallery Gallery { get; } = new RibbonGallery();
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    public partial class CommandBarEditItem : BarEditItem, ICommandItem
    {
        public ReportCommand Command { get; set; }
    }

    public partial class XRDesignBarButtonGroup : BarButtonGroup
    {
        public BarItems ItemLinks { get; } = new BarItems();
    }

    public delegate void LinkEventHandler(object sender, LinkEventArgs e);

    public partial class LinkEventArgs : EventArgs
    {
        public LinkEventArgs(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }

    /// <summary>A menu of the designer's dock panels.</summary>
    public partial class BarDockPanelsListItem : BarItem
    {
        public object DockManager { get; set; }
        public bool ShowCustomizationItem { get; set; }
        public bool ShowDockPanels { get; set; }
        public bool ShowToolbars { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
        public event LinkEventHandler LinkAdded;
    }

    public partial class RecentlyUsedItemsComboBox : DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    {
        public DevExpress.Utils.AppearanceObject AppearanceDropDown { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class DesignRepositoryItemComboBox : DevExpress.XtraEditors.Repository.RepositoryItemComboBox { }

    /// <summary>A group of designer commands on a ribbon page.</summary>
    public partial class XRDesignRibbonPageGroup : RibbonPageGroup
    {
        public XRDesignRibbonPageGroupKind Kind { get; set; }
    }

    public partial class XRHomeRibbonPage : RibbonPage { }
    public partial class XRLayoutRibbonPage : RibbonPage { }
    public partial class XRPageRibbonPage : RibbonPage { }
    public partial class XRViewRibbonPage : RibbonPage { }
    public partial class XRScriptsRibbonPage : RibbonPage { }
    public partial class XRToolboxRibbonPage : RibbonPage { }
    public partial class XRCharacterCombDesignContextRibbonPage : RibbonPage { }
    public partial class XRTableDesignContextRibbonPage : RibbonPage { }
    public partial class XRChartDesignContextRibbonPage : RibbonPage { }
    public partial class XRPivotGridDesignContextRibbonPage : RibbonPage { }
    public partial class XRBarcodeDesignContextRibbonPage : RibbonPage { }
    public partial class XRGaugeDesignContextRibbonPage : RibbonPage { }
    public partial class XRSparklineDesignContextRibbonPage : RibbonPage { }
    public partial class XRShapeDesignContextRibbonPage : RibbonPage { }
    public partial class XRLabelTextContextRibbonPage : RibbonPage { }

    public partial class XRCharacterCombRibbonPageCategory : RibbonPageCategory { }
    public partial class XRTableRibbonPageCategory : RibbonPageCategory { }
    public partial class XRChartRibbonPageCategory : RibbonPageCategory { }
    public partial class XRPivotGridRibbonPageCategory : RibbonPageCategory { }
    public partial class XRBarCodeRibbonPageCategory : RibbonPageCategory { }
    public partial class XRGaugeRibbonPageCategory : RibbonPageCategory { }
    public partial class XRSparklineRibbonPageCategory : RibbonPageCategory { }
    public partial class XRShapeRibbonPageCategory : RibbonPageCategory { }
    public partial class XRLabelRibbonPageCategory : RibbonPageCategory { }
}

namespace DevExpress.XtraReports.UI
{
    public partial class XtraReport
    {
        internal void RaiseDesignerLoaded() => DesignerLoaded?.Invoke(this, new DevExpress.XtraReports.UserDesigner.DesignerLoadedEventArgs());
    }
}

namespace DevExpress.XtraBars.Docking2010
{
    /// <summary>The designer's documents, one tab each.</summary>
    public partial class DocumentManager : Component
    {
        public DevExpress.XtraBars.Docking2010.Views.BaseView View { get; } = new DevExpress.XtraBars.Docking2010.Views.BaseView();
    }

    /// <summary>The form of a document; its Document holds the control the document shows.</summary>
    public partial class FloatDocumentForm : Form
    {
        public FloatDocumentForm(BaseDocument document) { Document = document; }
        public BaseDocument Document { get; }
    }
}

namespace DevExpress.XtraBars.Docking2010.Views
{
    public partial class BaseView
    {
        public List<BaseDocument> Documents { get; } = new List<BaseDocument>();
    }

    /// <summary>A tab of the designer: its caption, header, form and the control (holding the design panel) it shows.</summary>
    public partial class BaseDocument
    {
        internal BaseDocument(DevExpress.XtraReports.UserDesigner.XRDesignPanel panel, string caption)
        {
            Control = new Panel { Dock = DockStyle.Fill };
            Control.Controls.Add(panel);
            Page = new TabPage(caption) { Tag = this };
            Page.Controls.Add(Control);
            Form = new FloatDocumentForm(this) { Text = caption };
        }

        internal TabPage Page { get; }
        internal DevExpress.XtraReports.UserDesigner.XRDesignPanel DesignPanel => (DevExpress.XtraReports.UserDesigner.XRDesignPanel)Control.Controls[0];
        public Control Control { get; }
        public Form Form { get; }
        public string Caption { get => Page.Text; set => Page.Text = value; }
        public string Header { get; set; }
    }

    public delegate void DocumentEventHandler(object sender, DocumentEventArgs e);

    public partial class DocumentEventArgs : EventArgs
    {
        public DocumentEventArgs(BaseDocument document) { Document = document; }
        public BaseDocument Document { get; }
    }
}

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }

    /// <summary>A panel docked to a side of its form, with a caption.</summary>
    public partial class DockPanel : Panel
    {
        private DockingStyle dock;
        public new DockingStyle Dock
        {
            get => dock;
            set
            {
                dock = value;
                base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left
                    : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
            }
        }
        public Guid ID { get; set; }
        public Size OriginalSize { get; set; }
        public bool Tabbed { get; set; }
        public DockPanel ActiveChild { get; set; }
    }
}

namespace DevExpress.XtraBars
{
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarStaticItemSize { None, Content, Spring }
    public enum CheckBoxVisibility { None, BeforeText, AfterText }
    public enum MenuDrawMode { Default, SmallImagesText, LargeImagesText, LargeImagesTextDescription }

    /// <summary>A key combination that runs an item.</summary>
    public partial class BarShortcut
    {
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
    }

    public partial class BarItem
    {
        public BarItemLinkAlignment Alignment { get; set; }
        public DevExpress.XtraBars.Ribbon.RibbonItemStyles RibbonStyle { get; set; }
        public string Hint { get; set; }
    }

    public partial class BarStaticItem
    {
        public int LeftIndent { get; set; }
        public int RightIndent { get; set; }
        public BarStaticItemSize AutoSize { get; set; }
    }

    public partial class BarBaseButtonItem : BarItem
    {
        public DevExpress.XtraEditors.ImageOptions ImageOptions { get; } = new DevExpress.XtraEditors.ImageOptions();
        public int GroupIndex { get; set; }
        public BarButtonStyle ButtonStyle { get; set; }
        public bool ActAsDropDown { get; set; }
        public BarShortcut ItemShortcut { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    /// <summary>An editor on a bar: its settings (Edit) and value.</summary>
    public partial class BarEditItem : BarItem
    {
        public DevExpress.XtraEditors.Repository.RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; }
        public int EditHeight { get; set; }
        public object EditValue { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    public partial class BarItems
    {
        /// <summary>Adds a link; a group start draws no separator in the stand-in.</summary>
        public void Add(BarItem item, bool beginGroup) => Add(item);
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    [Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }

    public partial class RibbonControl : ISupportInitialize
    {
        public RibbonPageCategoryCollection PageCategories { get; } = new RibbonPageCategoryCollection();
        public BarItems PageHeaderItemLinks { get; } = new BarItems();
        public BarItems QuickToolbarItemLinks { get; } = new BarItems();
        public DevExpress.XtraEditors.Repository.RepositoryItemCollection RepositoryItems { get; } = new DevExpress.XtraEditors.Repository.RepositoryItemCollection();
        public BarButtonItem ExpandCollapseItem { get; } = new BarButtonItem();
        public Control ApplicationButtonDropDownControl { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
        public bool AutoHideEmptyItems { get; set; }
        public bool AutoSizeItems { get; set; }
        public bool ShowItemCaptionsInPageHeader { get; set; }
        public DevExpress.Utils.DefaultBoolean TransparentEditorsMode { get; set; }

        /// <summary>
        /// Shows the application menu, the page header's items and each visible page as a top menu holding its groups' items;
        /// an item's shortcut runs it.
        /// </summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            var used = new HashSet<BarItem>();
            ToolStripItem Shown(BarItem item)
            {
                if (item is BarBaseButtonItem button && button.ItemShortcut != null && item.ToolStripItem is ToolStripMenuItem shown) shown.ShortcutKeys = button.ItemShortcut.Key;
                return item.ToolStripItem;
            }
            ToolStripMenuItem Menu(string text, IEnumerable<BarItem> items)
            {
                var menu = new ToolStripMenuItem(text);
                foreach (var item in items.Where(used.Add)) menu.DropDownItems.Add(Shown(item));
                return menu;
            }
            if (ApplicationButtonDropDownControl is ApplicationMenu app) base.Items.Add(Menu("File", app.ItemLinks));
            // The page header's items next: the items a strip too narrow for all hides are its last ones, the page menus.
            foreach (var item in PageHeaderItemLinks.Where(used.Add)) base.Items.Add(Shown(item));
            foreach (var page in Pages.Where(p => p.Visible)) base.Items.Add(Menu(page.Text, page.Groups.SelectMany(g => g.ItemLinks)));
        }
    }

    public partial class RibbonPageCollection : Collection<RibbonPage> { public void AddRange(RibbonPage[] pages) { foreach (var p in pages) Add(p); } }
    public partial class RibbonPageGroupCollection : Collection<RibbonPageGroup> { public void AddRange(RibbonPageGroup[] groups) { foreach (var g in groups) Add(g); } }
    public partial class RibbonPageCategoryCollection : Collection<RibbonPageCategory> { public void AddRange(RibbonPageCategory[] categories) { foreach (var c in categories) Add(c); } }

    public partial class RibbonPage
    {
        public string Name { get; set; }
        public object ContextSpecifier { get; set; }
    }

    public partial class RibbonPageGroup
    {
        public string Name { get; set; }
        public bool AllowTextClipping { get; set; } = true;
        public bool ShowCaptionButton { get; set; } = true;
        public object ContextSpecifier { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    public partial class RibbonPageCategory
    {
        public string Name { get; set; }
        public Color Color { get; set; }
        public bool AutoStretchPageHeaders { get; set; }
    }

    /// <summary>The ribbon's application menu: the items it lists.</summary>
    public partial class ApplicationMenu : Control, ISupportInitialize
    {
        public BarItems ItemLinks { get; } = new BarItems();
        public MenuDrawMode MenuDrawMode { get; set; }
        public RibbonControl Ribbon { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>The ribbon's status bar: a strip of its items.</summary>
    public partial class RibbonStatusBar : ToolStrip
    {
        public RibbonStatusBar() { Dock = DockStyle.Bottom; ItemLinks.Added += item => Items.Add(item.ToolStripItem); }
        public LinkList ItemLinks { get; } = new LinkList();
        public RibbonControl Ribbon { get; set; }

        public partial class LinkList : BarItems
        {
            internal event Action<BarItem> Added;
            protected override void InsertItem(int index, BarItem item) { base.InsertItem(index, item); Added?.Invoke(item); }
        }
    }

    /// <summary>The gallery of a gallery item: how its items look and are checked.</summary>
    public partial class RibbonGallery
    {
        public GalleryAppearance Appearance { get; } = new GalleryAppearance();
        public int ColumnCount { get; set; }
        public Size ImageSize { get; set; }
        public DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode ItemCheckMode { get; set; }
        public bool ShowItemText { get; set; }
    }

    public partial class GalleryAppearance
    {
        public DevExpress.Utils.StateAppearances ItemCaptionAppearance { get; } = new DevExpress.Utils.StateAppearances();
    }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemCheckMode { None, SingleCheck, SingleRadio, Multiple }
}

namespace DevExpress.Utils
{
    public partial class ToolTipTitleItem : ToolTipItem { }

    public partial class ToolTipItem
    {
        public int LeftIndent { get; set; }
    }

    public partial class SuperToolTip
    {
        public bool FixedTooltipWidth { get; set; }
        public int MaxWidth { get; set; }
    }

    /// <summary>An appearance for each state of an element.</summary>
    public partial class StateAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Hovered { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Disabled { get; } = new AppearanceObject();
    }

    /// <summary>The designer's stored image list; the stand-in keeps none.</summary>
    public partial class ImageCollectionStreamer { }
}

namespace DevExpress.XtraPrinting
{
    public enum PrintingSystemCommand
    {
        None, Magnifier, ZoomOut, ZoomIn, Zoom, FirstPage, PreviousPage, NextPage, LastPage, MultiplePages, FillBackground, Watermark, ExportFile,
        SendFile, ClosePreview, PageOrientation, PaperSize, PageMargins, SendPdf, SendTxt, SendCsv, SendMht, SendXls, SendXlsx, SendRtf, SendDocx,
        SendGraphic, ExportPdf, ExportHtm, ExportTxt, ExportCsv, ExportMht, ExportXls, ExportXlsx, ExportRtf, ExportDocx, ExportGraphic, Open, Save,
        StopPageBuilding, HighlightEditingFields, DocumentMap, Parameters, Find, Thumbnails, Print, PrintDirect, PageSetup, Scale, Pointer, HandTool,
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    public enum PrintPreviewRibbonPageGroupKind { Document, Print, PageSetup, Navigation, Zoom, Background, Export, Close }

    public partial class PrintPreviewBarItem : BarButtonItem
    {
        public PrintingSystemCommand Command { get; set; }
        public object ContextSpecifier { get; set; }
    }

    public partial class PrintPreviewStaticItem : BarStaticItem
    {
        public string Type { get; set; } = string.Empty;
    }

    public partial class ProgressBarEditItem : BarEditItem
    {
        public object ContextSpecifier { get; set; }
    }

    public partial class ZoomTrackBarEditItem : BarEditItem
    {
        public object ContextSpecifier { get; set; }
        public int[] Range { get; set; }
    }

    public partial class PrintPreviewRibbonPage : RibbonPage { }

    public partial class PrintPreviewRibbonPageGroup : RibbonPageGroup
    {
        public PrintPreviewRibbonPageGroupKind Kind { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem
    {
        public string Name { get; set; }
        public bool AllowFocused { get; set; } = true;
    }

    public partial class RepositoryItemTrackBar
    {
        public DevExpress.Utils.VertAlignment Alignment { get; set; }
    }

    public partial class RepositoryItemProgressBar
    {
        public RepositoryItemProgressBar() : this(new ProgressBar()) { }
    }

    public partial class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        public RepositoryItemSpinEdit() : base(new NumericUpDown()) { }
        public decimal MaxValue { get => ((NumericUpDown)OwnerEdit).Maximum; set => ((NumericUpDown)OwnerEdit).Maximum = value; }
    }

    public partial class RepositoryItemImageComboBox : RepositoryItemComboBox { }
    public partial class RepositoryItemLookUpEdit : RepositoryItemButtonEdit { public RepositoryItemLookUpEdit() : base(new ComboBox()) { } }
    public partial class RepositoryItemZoomTrackBar : RepositoryItemTrackBar { public RepositoryItemZoomTrackBar() : base(new TrackBar()) { } }
}
