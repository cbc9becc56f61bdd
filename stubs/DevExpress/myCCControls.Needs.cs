// Stands in for DevExpress: the grids, bars, ribbons, layout, tabs, editors, rich edit and scheduler parts that 072 myCCControls uses, on System.Windows.Forms.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraEditors
{
    /// <summary>Application-wide editor defaults; the fonts are applied to the controls created afterwards through Control.DefaultFont's stand-in use.</summary>
    public static partial class WindowsFormsSettings
    {
        public static Font DefaultFont { get; set; } = Control.DefaultFont;
        public static Font DefaultMenuFont { get; set; } = SystemFonts.MenuFont ?? Control.DefaultFont;
        public static Font DefaultPrintFont { get; set; } = Control.DefaultFont;
    }

    public partial class TextEdit
    {
        /// <summary>The value shown: the text for a plain text editor.</summary>
        public virtual object EditValue { get { return Text; } set { Text = value == null ? string.Empty : Convert.ToString(value); } }
    }

    public partial class MemoEdit : TextEdit { public MemoEdit() { Multiline = true; ScrollBars = ScrollBars.Vertical; } }

    /// <summary>A time editor: EditValue holds a DateTime (or TimeSpan); the text shows it in the mask's format and is parsed back on leaving.</summary>
    public partial class TimeEdit : TextEdit
    {
        object value;
        public TimeEdit() { Properties.Mask.EditMask = "HH:mm:ss"; }
        public override object EditValue
        {
            get { return value; }
            set { this.value = value; ShowValue(); RaiseEditValueChanged(); }
        }
        public DateTime Time { get { return value is DateTime d ? d : DateTime.Today; } set { EditValue = value; } }
        internal void ShowValue()
        {
            string format = Properties.Mask.EditMask ?? "HH:mm:ss";
            if (value is DateTime d) base.Text = d.ToString(format);
            else if (value is TimeSpan t) base.Text = DateTime.Today.Add(t).ToString(format);
            else base.Text = string.Empty;
        }
        protected override void OnLeave(EventArgs e)
        {
            if (DateTime.TryParse(base.Text, out var parsed)) { value = DateTime.Today.Add(parsed.TimeOfDay); RaiseEditValueChanged(); }
            ShowValue();
            base.OnLeave(e);
        }
    }

    /// <summary>A TimeSpan editor; EditValue is a TimeSpan shown as [d.]hh:mm:ss.</summary>
    public partial class TimeSpanEdit : TextEdit
    {
        TimeSpan value;
        public override object EditValue { get { return value; } set { this.value = value is TimeSpan t ? t : TimeSpan.Zero; base.Text = this.value.ToString(); RaiseEditValueChanged(); } }
        public TimeSpan TimeSpan { get { return value; } set { EditValue = value; } }
        protected override void OnLeave(EventArgs e) { if (TimeSpan.TryParse(base.Text, out var t)) value = t; base.Text = value.ToString(); base.OnLeave(e); }
    }

    public partial class DateEdit : TextEdit
    {
        object value;
        public override object EditValue { get { return value; } set { this.value = value; base.Text = value is DateTime d ? d.ToShortDateString() : string.Empty; RaiseEditValueChanged(); } }
        public DateTime DateTime { get { return value is DateTime d ? d : DateTime.MinValue; } set { EditValue = value; } }
        protected override void OnLeave(EventArgs e) { if (DateTime.TryParse(base.Text, out var d)) value = d; base.OnLeave(e); }
    }

    public partial class GroupControl : GroupBox { }
    public partial class PanelControl : Panel { }

    public partial class SplitContainerControl : SplitContainer
    {
        public SplitterPanel Panel1Control => Panel1;
        public SplitterPanel Panel2Control => Panel2;
    }

    public partial class CheckedComboBoxEdit : ComboBox { }
    public partial class TrackBarControl : TrackBar { }
    public partial class ProgressBarControl : ProgressBar { }
    public partial class ToggleSwitch : CheckBox { }
    public partial class PopupContainerControl : Panel { }

    public partial class XtraFolderBrowserDialog : Component
    {
        readonly FolderBrowserDialog dialog = new FolderBrowserDialog();
        public string SelectedPath { get { return dialog.SelectedPath; } set { dialog.SelectedPath = value; } }
        public string Description { get { return dialog.Description; } set { dialog.Description = value; } }
        public DialogResult ShowDialog() => dialog.ShowDialog();
        public DialogResult ShowDialog(IWin32Window owner) => dialog.ShowDialog(owner);
        protected override void Dispose(bool disposing) { if (disposing) dialog.Dispose(); base.Dispose(disposing); }
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public partial class MaskProperties
    {
        public string EditMask { get; set; }
        public bool UseMaskAsDisplayFormat { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemTextEdit
    {
        public DevExpress.XtraEditors.Mask.MaskProperties Mask { get; } = new DevExpress.XtraEditors.Mask.MaskProperties();
    }

    /// <summary>The editors a grid keeps for its columns.</summary>
    public partial class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }
    }

    public partial class RepositoryItemPopupContainerEdit : RepositoryItemButtonEdit { public RepositoryItemPopupContainerEdit() : base(new TextBox()) { } }
    public partial class RepositoryItemFontEdit : RepositoryItemComboBox { public RepositoryItemFontEdit() : base(new ComboBox()) { } }
}

namespace DevExpress.XtraEditors.Controls
{
    public partial class ChangingEventArgs : CancelEventArgs
    {
        public ChangingEventArgs(object oldValue, object newValue) { OldValue = oldValue; NewValue = newValue; }
        public object OldValue { get; }
        public object NewValue { get; set; }
    }
    public delegate void ChangingEventHandler(object sender, ChangingEventArgs e);
}

namespace DevExpress.Utils
{
    public partial class ToolTipController : Component
    {
        readonly ToolTip tip = new ToolTip();
        public void SetToolTip(Control control, string text) => tip.SetToolTip(control, text);
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }

    public partial class SuperToolTip
    {
        public List<string> Items { get; } = new List<string>();
    }
}

namespace DevExpress.Utils.Menu
{
    public partial class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) { Caption = caption; Click += click; }
        public string Caption { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }
        public object Tag { get; set; }
        public Image Image { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
        internal virtual ToolStripItem ToToolStripItem()
        {
            var item = new ToolStripMenuItem(Caption, Image) { Enabled = Enabled, Visible = Visible, Tag = Tag };
            item.Click += (s, e) => PerformClick();
            return item;
        }
    }

    public partial class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXSubMenuItem(string caption) : base(caption) { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
        internal override ToolStripItem ToToolStripItem()
        {
            var item = (ToolStripMenuItem)base.ToToolStripItem();
            foreach (var child in Items) item.DropDownItems.Add(child.ToToolStripItem());
            return item;
        }
    }

    public partial class DXMenuItemCollection : Collection<DXMenuItem> { }

    /// <summary>A context menu built from DXMenuItems, shown as a ContextMenuStrip.</summary>
    public partial class DXPopupMenu : DXSubMenuItem
    {
        public void Show(Control control, Point location)
        {
            var strip = new ContextMenuStrip();
            foreach (var item in Items) strip.Items.Add(item.ToToolStripItem());
            strip.Show(control, location);
        }
    }
}

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }

    public partial class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>A command of a bar or menu; it shows as a ToolStripItem and raises ItemClick when that is clicked.</summary>
    public partial class BarItem : Component
    {
        string caption = string.Empty;
        bool enabled = true;
        BarItemVisibility visibility;
        ToolStripItem shown;

        public string Caption { get { return caption; } set { caption = value ?? string.Empty; if (shown != null) shown.Text = caption; } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public int Id { get; set; }
        public bool Enabled { get { return enabled; } set { enabled = value; if (shown != null) shown.Enabled = value; } }
        public BarItemVisibility Visibility { get { return visibility; } set { visibility = value; if (shown != null) shown.Visible = value != BarItemVisibility.Never && value != BarItemVisibility.OnlyInCustomizing; } }
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => OnItemClick();
        protected virtual void OnItemClick() => ItemClick?.Invoke(this, new ItemClickEventArgs(this));

        /// <summary>The WinForms item that shows this command, made once.</summary>
        internal ToolStripItem ToolStripItem
        {
            get
            {
                if (shown == null)
                {
                    shown = CreateToolStripItem();
                    shown.Text = caption; shown.Enabled = enabled; shown.Visible = visibility != BarItemVisibility.Never && visibility != BarItemVisibility.OnlyInCustomizing;
                    shown.Click += (s, e) => OnItemClick();
                }
                return shown;
            }
        }
        protected virtual ToolStripItem CreateToolStripItem() => new ToolStripButton();
    }

    public partial class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Caption = caption; manager?.Items.Add(this); }
    }
    public partial class BarStaticItem : BarItem { protected override ToolStripItem CreateToolStripItem() => new ToolStripLabel(); }
    public partial class BarButtonGroup : BarItem { }

    public partial class BarItems : Collection<BarItem>
    {
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
    }

    /// <summary>A tool bar: a ToolStrip holding its items' ToolStripItems.</summary>
    public partial class Bar : Component
    {
        public Bar() { }
        public Bar(BarManager manager, string name) { BarName = name; Text = name; manager?.Bars.Add(this); }
        public string BarName { get; set; }
        public string Text { get; set; }
        public ToolStrip ToolStrip { get; } = new ToolStrip();
        public void AddItem(BarItem item) => ToolStrip.Items.Add(item.ToolStripItem);
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
    }

    public partial class Bars : Collection<Bar>
    {
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
    }

    public partial class BarDockControl : Control { public BarManager Manager { get; set; } }

    /// <summary>Owns the bars and items of a form; Form is the control whose top the bars are docked to.</summary>
    public partial class BarManager : Component
    {
        Control form;
        public BarManager() { }
        public BarManager(IContainer container) { container?.Add(this); }
        public Bars Bars { get; } = new Bars();
        public BarItems Items { get; } = new BarItems();
        public Control Form
        {
            get { return form; }
            set { form = value; if (form != null) foreach (var bar in Bars) { bar.ToolStrip.Dock = DockStyle.Top; if (!form.Controls.Contains(bar.ToolStrip)) form.Controls.Add(bar.ToolStrip); } }
        }
        public BarAndDockingController Controller { get; set; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public int MaxItemId { get; set; }
        public bool AllowCustomization { get; set; }
        public bool AllowQuickCustomization { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class BarAndDockingController : Component { }

    /// <summary>A pop-up menu of bar items, shown as a ContextMenuStrip.</summary>
    public partial class PopupMenu : Component
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public BarManager Manager { get; set; }
        readonly List<BarItem> items = new List<BarItem>();
        public void AddItem(BarItem item) => items.Add(item);
        public void AddItems(BarItem[] list) => items.AddRange(list);
        public void ClearLinks() => items.Clear();
        public void ShowPopup(Point screenPosition)
        {
            var strip = new ContextMenuStrip();
            foreach (var item in items)
            {
                var shown = new ToolStripMenuItem(item.Caption) { Enabled = item.Enabled, Visible = item.Visibility != BarItemVisibility.Never };
                var target = item;
                shown.Click += (s, e) => target.PerformClick();
                strip.Items.Add(shown);
            }
            if (RaiseBeforePopup()) strip.Show(screenPosition);
        }
    }
}

namespace DevExpress.XtraBars.Controls
{
    public partial class CustomBarControl : Control { }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>A ribbon shown as a MenuStrip: one top menu per page, the page's groups' items under it.</summary>
    public partial class RibbonControl : MenuStrip
    {
        bool minimized;
        public RibbonControl() { Dock = DockStyle.Top; }
        public BarItems Items { get; } = new BarItems();
        public Collection<RibbonPage> Pages { get; } = new Collection<RibbonPage>();
        public bool Minimized { get { return minimized; } set { minimized = value; } }
        public int MaxItemId { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class RibbonPage : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public Collection<RibbonPageGroup> Groups { get; } = new Collection<RibbonPageGroup>(); }
    public partial class RibbonPageGroup : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public BarItems ItemLinks { get; } = new BarItems(); }
    public partial class RibbonPageCategory : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public Collection<RibbonPage> Pages { get; } = new Collection<RibbonPage>(); }
}

namespace DevExpress.XtraBars.Navigation
{
    public enum ElementStyle { Group, Item }

    public partial class ExpandStateChangedEventArgs : EventArgs
    {
        public ExpandStateChangedEventArgs(AccordionControlElement element) { Element = element; }
        public AccordionControlElement Element { get; }
    }
    public delegate void ExpandStateChangedEventHandler(object sender, ExpandStateChangedEventArgs e);

    public partial class AccordionControlElementCollection : Collection<AccordionControlElement>
    {
        public void AddRange(AccordionControlElement[] items) { foreach (var i in items) Add(i); }
    }

    /// <summary>A group or item of an accordion: a node of the tree the accordion shows.</summary>
    public partial class AccordionControlElement : Component
    {
        bool expanded;
        public string Text { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public ElementStyle Style { get; set; }
        public Control ContentContainer { get; set; }
        public AccordionControlElementCollection Elements { get; } = new AccordionControlElementCollection();
        public DevExpress.XtraEditors.ImageOptions ImageOptions { get; } = new DevExpress.XtraEditors.ImageOptions();
        internal AccordionControl Owner { get; set; }
        public bool Expanded { get { return expanded; } set { if (expanded == value) return; expanded = value; Owner?.RaiseExpandStateChanged(this); } }
        public event EventHandler Click;
        internal void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>An accordion navigation pane: its elements as nodes of a TreeView.</summary>
    public partial class AccordionControl : TreeView
    {
        public AccordionControl() { AfterExpand += (s, e) => Sync(e.Node, true); AfterCollapse += (s, e) => Sync(e.Node, false); NodeMouseClick += (s, e) => (e.Node.Tag as AccordionControlElement)?.PerformClick(); }
        public AccordionControlElementCollection Elements { get; } = new AccordionControlElementCollection();
        public event ExpandStateChangedEventHandler ExpandStateChanged;
        internal void RaiseExpandStateChanged(AccordionControlElement element) => ExpandStateChanged?.Invoke(this, new ExpandStateChangedEventArgs(element));
        void Sync(TreeNode node, bool expanded) { if (node.Tag is AccordionControlElement el) el.Expanded = expanded; }
        public void BeginInit() { }
        public void EndInit() { Nodes.Clear(); foreach (var el in Elements) Nodes.Add(ToNode(el)); }
        TreeNode ToNode(AccordionControlElement element)
        {
            element.Owner = this;
            var node = new TreeNode(element.Text) { Tag = element };
            foreach (var child in element.Elements) node.Nodes.Add(ToNode(child));
            return node;
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class ImageOptions { public Image Image { get; set; } public Image LargeImage { get; set; } public object SvgImage { get; set; } }
}

namespace DevExpress.XtraGrid
{
    /// <summary>A grid: its MainView shows DataSource in a DataGridView.</summary>
    public partial class GridControl : UserControl, ISupportInitialize
    {
        object dataSource;
        BaseView mainView;
        internal readonly DataGridView Grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, ReadOnly = true, SelectionMode = DataGridViewSelectionMode.FullRowSelect, RowHeadersVisible = false, AutoGenerateColumns = true };
        public GridControl() { Controls.Add(Grid); }
        public object DataSource { get { return dataSource; } set { dataSource = value; Grid.DataSource = value; (mainView as ColumnView)?.Bind(); } }
        public string DataMember { get { return Grid.DataMember; } set { Grid.DataMember = value; } }
        public BaseView MainView { get { return mainView; } set { mainView = value; if (value != null) { value.GridControl = this; ViewSet(value); } } }
        public BaseView FocusedView => mainView;
        public Collection<BaseView> ViewCollection { get; } = new Collection<BaseView>();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public bool UseEmbeddedNavigator { get; set; }
        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout();
        public void RefreshDataSource() { Grid.Refresh(); (mainView as ColumnView)?.Bind(); }
        public void BeginUpdate() => SuspendLayout();
        public void EndUpdate() => ResumeLayout();
    }

    public static partial class GridControlExtensionsNone { }
}

namespace DevExpress.XtraGrid.Columns
{
    /// <summary>A grid column bound to FieldName; it shows as a DataGridView column.</summary>
    public partial class GridColumn : Component
    {
        string caption;
        bool visible = true;
        public string FieldName { get; set; }
        public string Caption { get { return caption ?? FieldName; } set { caption = value; if (Shown != null) Shown.HeaderText = Caption; } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public int Width { get; set; } = 75;
        public bool Visible { get { return visible; } set { visible = value; if (Shown != null) Shown.Visible = value; } }
        public int VisibleIndex { get { return visible ? Math.Max(0, visibleIndex) : -1; } set { visibleIndex = value; Visible = value >= 0; } }
        int visibleIndex;
        public int AbsoluteIndex { get; internal set; }
        public RepositoryItem ColumnEdit { get; set; }
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
        public ColumnView View { get; internal set; }
        internal DataGridViewColumn Shown { get; set; }
        public override string ToString() => Caption;
    }

    public partial class LayoutViewColumn : GridColumn { }

    public partial class GridColumnCollection : Collection<GridColumn>
    {
        internal ColumnView View;
        public GridColumn this[string fieldName] => this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) || c.Name == fieldName);
        public GridColumn ColumnByFieldName(string fieldName) => this[fieldName];
        public GridColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public GridColumn AddField(string fieldName) { var c = new GridColumn { FieldName = fieldName }; Add(c); return c; }
        public GridColumn AddVisible(string fieldName) => AddField(fieldName);
        public GridColumn AddVisible(string fieldName, string caption) { var c = AddField(fieldName); c.Caption = caption; return c; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) Add(c); }
        protected override void InsertItem(int index, GridColumn item) { item.AbsoluteIndex = index; item.View = View; base.InsertItem(index, item); View?.Bind(); }
    }
}

namespace DevExpress.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class BaseView : Component
    {
        public GridControl GridControl { get; internal set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public virtual void RefreshData() => GridControl?.RefreshDataSource();
        public void BeginUpdate() => GridControl?.SuspendLayout();
        public void EndUpdate() => GridControl?.ResumeLayout();
        public void BeginInit() { }
        public void EndInit() { }
        public void Invalidate() => GridControl?.Invalidate();
    }

    /// <summary>A view with columns; row handles are the DataGridView's row indexes.</summary>
    public partial class ColumnView : BaseView
    {
        public ColumnView() { Columns = new GridColumnCollection { View = this }; }
        public GridColumnCollection Columns { get; }
        internal DataGridView Grid => GridControl?.Grid;
        public const int InvalidRowHandle = -2147483648;

        /// <summary>Shows the declared columns, in visible order, in place of the generated ones.</summary>
        internal void Bind()
        {
            var grid = Grid;
            if (grid == null || Columns.Count == 0) return;
            grid.AutoGenerateColumns = false;
            grid.Columns.Clear();
            foreach (var c in Columns)
            {
                var shown = new DataGridViewTextBoxColumn { DataPropertyName = c.FieldName, HeaderText = c.Caption, Name = c.Name ?? c.FieldName, Width = c.Width, Visible = c.Visible };
                c.Shown = shown;
                grid.Columns.Add(shown);
            }
        }

        public int RowCount => Grid?.Rows.Count ?? 0;
        public int FocusedRowHandle
        {
            get { return Grid?.CurrentRow?.Index ?? InvalidRowHandle; }
            set { var g = Grid; if (g != null && value >= 0 && value < g.Rows.Count) { var col = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(x => x.Visible); if (col != null) g.CurrentCell = g.Rows[value].Cells[col.Index]; } }
        }
        public GridColumn FocusedColumn { get; set; }
        public bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount;
        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? Grid.Rows[rowHandle].DataBoundItem : null;
        public object GetFocusedRow() => GetRow(FocusedRowHandle);
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row;
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public int GetDataSourceRowIndex(int rowHandle)
        {
            var item = GetRow(rowHandle);
            if (item == null) return -1;
            if (item is DataRowView rv) return rv.Row.Table.Rows.IndexOf(rv.Row);
            var list = (GridControl?.DataSource as IList);
            return list?.IndexOf(item) ?? rowHandle;
        }
        public int GetRowHandle(int dataSourceIndex)
        {
            for (int i = 0; i < RowCount; i++) if (GetDataSourceRowIndex(i) == dataSourceIndex) return i;
            return InvalidRowHandle;
        }
        public object GetRowCellValue(int rowHandle, GridColumn column) => GetRowCellValue(rowHandle, column?.FieldName);
        public object GetRowCellValue(int rowHandle, string fieldName)
        {
            var item = GetRow(rowHandle);
            if (item == null || fieldName == null) return null;
            var prop = TypeDescriptor.GetProperties(item).Find(fieldName, true);
            return prop?.GetValue(item);
        }
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(FocusedRowHandle, fieldName);
        public object GetFocusedRowCellValue(GridColumn column) => GetRowCellValue(FocusedRowHandle, column);
        public void SetRowCellValue(int rowHandle, GridColumn column, object value) => SetRowCellValue(rowHandle, column?.FieldName, value);
        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            var item = GetRow(rowHandle);
            var prop = item == null ? null : TypeDescriptor.GetProperties(item).Find(fieldName, true);
            prop?.SetValue(item, value);
            Grid?.InvalidateRow(rowHandle);
        }
        public void SetFocusedRowCellValue(string fieldName, object value) => SetRowCellValue(FocusedRowHandle, fieldName, value);
        public int[] GetSelectedRows() => Grid == null ? new int[0] : Grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i).ToArray();
        public void SelectRow(int rowHandle) { if (IsValidRowHandle(rowHandle)) Grid.Rows[rowHandle].Selected = true; }
        public void ClearSelection() => Grid?.ClearSelection();
        public void MoveFirst() => FocusedRowHandle = 0;
        public void MoveLast() => FocusedRowHandle = RowCount - 1;
        public void DeleteRow(int rowHandle)
        {
            var item = GetRow(rowHandle);
            if (item is DataRowView rv) rv.Delete();
            else (GridControl?.DataSource as IList)?.Remove(item);
            GridControl?.RefreshDataSource();
        }
        public void DeleteSelectedRows() { foreach (var h in GetSelectedRows().Reverse()) DeleteRow(h); }
    }

    public partial class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(int rowHandle, GridColumn column, object cellValue, Graphics graphics, Rectangle bounds) { RowHandle = rowHandle; Column = column; CellValue = cellValue; Graphics = graphics; Bounds = bounds; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public string DisplayText { get; set; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public bool Handled { get; set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    public partial class RowObjectCustomDrawEventArgs : EventArgs
    {
        public RowObjectCustomDrawEventArgs(int rowHandle, Graphics graphics, Rectangle bounds) { RowHandle = rowHandle; Graphics = graphics; Bounds = bounds; }
        public int RowHandle { get; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public bool Handled { get; set; }
    }

    public partial class CustomDrawEventArgs : EventArgs
    {
        public CustomDrawEventArgs(Graphics graphics, Rectangle bounds) { Graphics = graphics; Bounds = bounds; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public bool Handled { get; set; }
    }

    public partial class DragObjectOverEventArgs : EventArgs
    {
        public DragObjectOverEventArgs(object dragObject) { DragObject = dragObject; }
        public object DragObject { get; }
        public bool CanDrop { get; set; } = true;
    }

    public partial class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, int listSourceRowIndex) { Column = column; Value = value; ListSourceRowIndex = listSourceRowIndex; DisplayText = Convert.ToString(value); }
        public GridColumn Column { get; }
        public object Value { get; }
        public int ListSourceRowIndex { get; }
        public string DisplayText { get; set; }
    }

    public partial class CustomColumnDataEventArgs : EventArgs
    {
        public CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, bool isGetData) { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; IsGetData = isGetData; IsSetData = !isGetData; }
        public GridColumn Column { get; }
        public int ListSourceRowIndex { get; }
        public object Row { get; }
        public bool IsGetData { get; }
        public bool IsSetData { get; }
        public object Value { get; set; }
    }

    public partial class RowObjectEventArgs : EventArgs
    {
        public RowObjectEventArgs(int rowHandle, object row) { RowHandle = rowHandle; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
    }

    public partial class RowFilterEventArgs : EventArgs
    {
        public RowFilterEventArgs(int listSourceRow) { ListSourceRow = listSourceRow; }
        public int ListSourceRow { get; }
        public bool Visible { get; set; } = true;
        public bool Handled { get; set; }
    }

    public partial class RowCellAlignmentEventArgs : EventArgs
    {
        public RowCellAlignmentEventArgs(int rowHandle, GridColumn column) { RowHandle = rowHandle; Column = column; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public DevExpress.Utils.HorzAlignment HorzAlignment { get; set; }
    }

    public partial class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle) { PrevFocusedRowHandle = prevFocusedRowHandle; FocusedRowHandle = focusedRowHandle; }
        public int PrevFocusedRowHandle { get; }
        public int FocusedRowHandle { get; }
    }

    public partial class InitNewRowEventArgs : EventArgs
    {
        public InitNewRowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }
}

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Near, Center, Far }
    public partial class AppearanceObject
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public bool Options { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo hitInfo, DevExpress.XtraGrid.Menu.GridViewMenu menu) { HitInfo = hitInfo; Menu = menu; }
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo HitInfo { get; }
        public DevExpress.XtraGrid.Menu.GridViewMenu Menu { get; set; }
        public Point Point => HitInfo?.HitPoint ?? Point.Empty;
        public bool Allow { get; set; } = true;
    }

    public partial class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public bool Handled { get; set; }
    }

    public partial class RowCellClickEventArgs : MouseEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column, object cellValue) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; Column = column; CellValue = cellValue; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public bool Handled { get; set; }
    }

    public partial class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }

    public partial class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public bool HighPriority { get; set; }
    }

    public partial class RowHeightEventArgs : EventArgs
    {
        public RowHeightEventArgs(int rowHandle, int rowHeight) { RowHandle = rowHandle; RowHeight = rowHeight; }
        public int RowHandle { get; }
        public int RowHeight { get; set; }
    }

    /// <summary>A table view: a row per record, a column per GridColumn, over the grid's DataGridView.</summary>
    public partial class GridView : ColumnView
    {
        public GridView() { }
        public GridView(GridControl grid) { if (grid != null) grid.MainView = this; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public partial class GridHitInfo
    {
        public Point HitPoint { get; set; }
        public int RowHandle { get; set; } = DevExpress.XtraGrid.Views.Base.ColumnView.InvalidRowHandle;
        public GridColumn Column { get; set; }
        public bool InRow => RowHandle >= 0;
        public bool InRowCell => RowHandle >= 0 && Column != null;
        public bool InColumn { get; set; }
    }
}

namespace DevExpress.XtraGrid.Menu
{
    public partial class GridViewMenu : DevExpress.Utils.Menu.DXPopupMenu
    {
        public GridViewMenu() { }
        public GridViewMenu(DevExpress.XtraGrid.Views.Grid.GridView view) { View = view; }
        public DevExpress.XtraGrid.Views.Grid.GridView View { get; }
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public partial class LayoutView : ColumnView { }
    public partial class LayoutViewField : Component { public string FieldName { get; set; } public string Name { get; set; } }
    public partial class LayoutViewCard : Component { public string Name { get; set; } public string Text { get; set; } }
}

namespace DevExpress.XtraGrid.Views.Layout.Events
{
    public partial class LayoutViewCustomDrawCardCaptionEventArgs : EventArgs
    {
        public int RowHandle { get; set; }
        public string CardCaption { get; set; }
        public bool Handled { get; set; }
    }
    public partial class LayoutViewCardCaptionImageEventArgs : EventArgs
    {
        public int RowHandle { get; set; }
        public Image Image { get; set; }
    }
    public partial class CardClickEventArgs : EventArgs
    {
        public int RowHandle { get; set; }
        public MouseButtons Button { get; set; }
        public int Clicks { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
{
    public partial class LayoutViewHitInfo
    {
        public int RowHandle { get; set; } = DevExpress.XtraGrid.Views.Base.ColumnView.InvalidRowHandle;
        public bool InCard => RowHandle >= 0;
    }
}

namespace DevExpress.XtraTab
{
    public partial class XtraTabControl : TabControl
    {
        public XtraTabPage SelectedTabPage { get { return SelectedTab as XtraTabPage; } set { SelectedTab = value; } }
        public TabPageCollection TabPages => base.TabPages;
    }
    public partial class XtraTabPage : TabPage { }
}

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }
}

namespace DevExpress.XtraLayout
{
    using DevExpress.XtraLayout.Utils;

    /// <summary>Any item of a layout: it places a control (or a group of items) in the layout's panel.</summary>
    public partial class BaseLayoutItem : Component
    {
        LayoutVisibility visibility;
        public string Name { get; set; }
        public string Text { get; set; }
        public bool TextVisible { get; set; } = true;
        public object Tag { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public LayoutControlGroup Parent { get; set; }
        public LayoutControl Owner { get; set; }
        public LayoutVisibility Visibility { get { return visibility; } set { visibility = value; OnVisibilityChanged(); } }
        protected virtual void OnVisibilityChanged() { }
    }

    public partial class LayoutItem : BaseLayoutItem { }

    public partial class LayoutControlItem : LayoutItem
    {
        Control control;
        public Control Control { get { return control; } set { control = value; OnVisibilityChanged(); } }
        protected override void OnVisibilityChanged() { if (control != null) control.Visible = Visibility != LayoutVisibility.Never && Visibility != LayoutVisibility.OnlyInCustomization; }
    }

    public partial class LayoutControlGroup : LayoutItem
    {
        public Collection<BaseLayoutItem> Items { get; } = new Collection<BaseLayoutItem>();
        public bool GroupBordersVisible { get; set; } = true;
        public LayoutControlItem AddItem(string text, Control control) { var item = new LayoutControlItem { Text = text, Control = control, Parent = this, Owner = Owner }; Items.Add(item); Owner?.Place(item); return item; }
        public void AddItem(BaseLayoutItem item) { item.Parent = this; item.Owner = Owner; Items.Add(item); Owner?.Place(item as LayoutControlItem); }
    }

    /// <summary>A layout: a panel whose items' controls flow top to bottom.</summary>
    public partial class LayoutControl : FlowLayoutPanel, ISupportInitialize
    {
        LayoutControlGroup root;
        public LayoutControl() { FlowDirection = FlowDirection.TopDown; WrapContents = false; AutoScroll = true; Root = new LayoutControlGroup(); }
        public LayoutControlGroup Root { get { return root; } set { root = value; if (root != null) root.Owner = this; } }
        internal void Place(LayoutControlItem item) { if (item?.Control != null && !Controls.Contains(item.Control)) Controls.Add(item.Control); }
        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout();
        public void BeginUpdate() => SuspendLayout();
        public void EndUpdate() => ResumeLayout();
    }
}

namespace DevExpress.XtraLayout.Dragging
{
    public partial class DragFrameWindow : Form { public DragFrameWindow() { FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; Opacity = 0.5; } }
}

namespace DevExpress.XtraLayout.Customization
{
    public partial class LayoutItemDragController
    {
        public LayoutItemDragController(DevExpress.XtraLayout.BaseLayoutItem dragItem, DevExpress.XtraLayout.BaseLayoutItem baseItem) { DragItem = dragItem; Item = baseItem; }
        public DevExpress.XtraLayout.BaseLayoutItem DragItem { get; }
        public DevExpress.XtraLayout.BaseLayoutItem Item { get; }
    }
}

namespace DevExpress.XtraScheduler
{
    public enum FirstDayOfWeek { System, Sunday, Monday, Tuesday, Wednesday, Thursday, Friday, Saturday }
    public enum SchedulerMenuItemId { Custom, DefaultMenu, AppointmentMenu, NewAppointment, NewAllDayEvent, NewRecurringAppointment, NewRecurringEvent, OpenAppointment, DeleteAppointment, EditSeries, RestoreOccurrence, SwitchViewMenu, GotoToday, GotoDate, RulerMenu }

    public partial class SchedulerPopupMenu : DevExpress.Utils.Menu.DXPopupMenu
    {
        public SchedulerMenuItemId Id { get; set; }
        public DevExpress.Utils.Menu.DXMenuItem GetMenuItemById(SchedulerMenuItemId id) => Items.OfType<SchedulerMenuItem>().FirstOrDefault(i => i.Id == id);
    }
    public partial class SchedulerMenuItem : DevExpress.Utils.Menu.DXMenuItem { public SchedulerMenuItemId Id { get; set; } }

    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(SchedulerPopupMenu menu) { Menu = menu; }
        public SchedulerPopupMenu Menu { get; set; }
    }

    public partial class AppointmentFormEventArgs : EventArgs
    {
        public AppointmentFormEventArgs(Appointment appointment) { Appointment = appointment; }
        public Appointment Appointment { get; }
        public bool Handled { get; set; }
        public bool ReadOnly { get; set; }
    }

    /// <summary>A calendar of the storage's appointments, shown as a list of the appointments in start order.</summary>
    public partial class SchedulerControl : UserControl
    {
        public SchedulerStorage Storage { get; set; }
        public SchedulerStorageBase DataStorage { get { return Storage; } set { Storage = value as SchedulerStorage; } }
        public DateTime Start { get; set; } = DateTime.Today;
    }

    public partial class DateNavigator : MonthCalendar { public SchedulerControl SchedulerControl { get; set; } }

    public partial class AppointmentFormControllerBase
    {
        public AppointmentFormControllerBase(SchedulerControl control, Appointment apt) { Control = control; SourceAppointment = apt; }
        public SchedulerControl Control { get; }
        public Appointment SourceAppointment { get; }
    }
}

namespace DevExpress.XtraScheduler.UI
{
    public partial class AppointmentForm : DevExpress.XtraEditors.XtraForm
    {
        public AppointmentForm() { }
        public AppointmentForm(SchedulerControl control, Appointment apt) { Control = control; Appointment = apt; }
        public SchedulerControl Control { get; }
        public Appointment Appointment { get; }
        /// <summary>OK: closes the form with DialogResult OK.</summary>
        protected virtual void OnOkButton() { DialogResult = DialogResult.OK; }
        /// <summary>The recurrence dialog for a copy of the pattern.</summary>
        protected virtual Form CreateAppointmentRecurrenceForm(Appointment patternCopy, FirstDayOfWeek firstDayOfWeek) => new AppointmentRecurrenceForm(patternCopy, firstDayOfWeek, new AppointmentFormControllerBase(Control, Appointment));
    }
    public partial class AppointmentRecurrenceForm : DevExpress.XtraEditors.XtraForm
    {
        public AppointmentRecurrenceForm() { }
        public AppointmentRecurrenceForm(Appointment pattern, FirstDayOfWeek firstDayOfWeek, AppointmentFormControllerBase controller) { Pattern = pattern; FirstDayOfWeek = firstDayOfWeek; Controller = controller; }
        public Appointment Pattern { get; }
        public FirstDayOfWeek FirstDayOfWeek { get; }
        public AppointmentFormControllerBase Controller { get; }
    }
}

namespace DevExpress.XtraRichEdit
{
    /// <summary>A rich text editor on RichTextBox.</summary>
    public partial class RichEditControl : RichTextBox
    {
        public string HtmlText
        {
            get { return "<html><body>" + System.Net.WebUtility.HtmlEncode(Text).Replace("\n", "<br>") + "</body></html>"; }
            set { var server = new RichEditDocumentServer { HtmlText = value }; Text = server.Text; }
        }
        public string RtfText { get { return Rtf; } set { Rtf = value; } }
    }

    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(DevExpress.Utils.Menu.DXPopupMenu menu) { Menu = menu; }
        public DevExpress.Utils.Menu.DXPopupMenu Menu { get; set; }
    }

    public partial class CommentEditingEventArgs : CancelEventArgs { }
}

namespace DevExpress.XtraRichEdit.Design
{
    public partial class RepositoryItemRichEditFontSizeEdit : RepositoryItemComboBox { public RepositoryItemRichEditFontSizeEdit() : base(new ComboBox()) { } }
}

namespace DevExpress.XtraRichEdit.Forms.Design
{
    public partial class RepositoryItemBorderLineStyle : RepositoryItemComboBox { public RepositoryItemBorderLineStyle() : base(new ComboBox()) { } }
    public partial class RepositoryItemBorderLineWeight : RepositoryItemComboBox { public RepositoryItemBorderLineWeight() : base(new ComboBox()) { } }
    public partial class RepositoryItemFloatingObjectOutlineWeight : RepositoryItemComboBox { public RepositoryItemFloatingObjectOutlineWeight() : base(new ComboBox()) { } }
}

namespace DevExpress.XtraSpellChecker
{
    public enum SpellCheckMode { OnDemand, AsYouType }
    /// <summary>Spell checking; holds its culture and mode for the controls it checks.</summary>
    public partial class SpellChecker : Component
    {
        public System.Globalization.CultureInfo Culture { get; set; } = System.Globalization.CultureInfo.CurrentCulture;
        public SpellCheckMode SpellCheckMode { get; set; }
        public Control ParentContainer { get; set; }
    }
}

namespace DevExpress.XtraVerticalGrid
{
    public partial class VGridControl : PropertyGrid { }
}

namespace DevExpress.XtraGauges.Win
{
    public partial class GaugeControl : Control { public Collection<object> Gauges { get; } = new Collection<object>(); }
}

namespace DevExpress.XtraGauges.Win.Gauges.Digital
{
    public partial class DigitalGauge : Component { public string Text { get; set; } public int DigitCount { get; set; } }
}

namespace DevExpress.XtraRichEdit.UI
{
    /// <summary>A ribbon command of the rich text editor; the bar controller's control is its target.</summary>
    public partial class RichEditCommandBarItem : BarButtonItem { }

    /// <summary>Binds the ribbon's commands to one RichEditControl.</summary>
    public partial class RichEditBarController : Component
    {
        public DevExpress.XtraRichEdit.RichEditControl Control { get; set; }
        public Collection<BarItem> BarItems { get; } = new Collection<BarItem>();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class AddParagraphsToTableOfContentItem : RichEditCommandBarItem { }
    public class AddSpacingAfterParagraphItem : RichEditCommandBarItem { }
    public class AddSpacingBeforeParagraphItem : RichEditCommandBarItem { }
    public class CapitalizeEachWordCaseItem : RichEditCommandBarItem { }
    public class CaptionsRibbonPageGroup : RibbonPageGroup { }
    public class ChangeCommentItem : RichEditCommandBarItem { }
    public class ChangeFloatingObjectAlignmentItem : RichEditCommandBarItem { }
    public class ChangeFloatingObjectFillColorItem : RichEditCommandBarItem { }
    public class ChangeFloatingObjectOutlineColorItem : RichEditCommandBarItem { }
    public class ChangeFloatingObjectOutlineWeightItem : RichEditCommandBarItem { }
    public class ChangeFloatingObjectTextWrapTypeItem : RichEditCommandBarItem { }
    public class ChangeFontBackColorItem : RichEditCommandBarItem { }
    public class ChangeFontColorItem : RichEditCommandBarItem { }
    public class ChangeFontHighlightColorItem : RichEditCommandBarItem { }
    public class ChangeFontNameItem : RichEditCommandBarItem { }
    public class ChangeFontSizeItem : RichEditCommandBarItem { }
    public class ChangeLanguageItem : RichEditCommandBarItem { }
    public class ChangePageColorItem : RichEditCommandBarItem { }
    public class ChangeParagraphBackColorItem : RichEditCommandBarItem { }
    public class ChangeParagraphLineSpacingItem : RichEditCommandBarItem { }
    public class ChangeRangeEditingPermissionsItem : RichEditCommandBarItem { }
    public class ChangeSectionColumnsItem : RichEditCommandBarItem { }
    public class ChangeSectionLineNumberingItem : RichEditCommandBarItem { }
    public class ChangeSectionPageMarginsItem : RichEditCommandBarItem { }
    public class ChangeSectionPageOrientationItem : RichEditCommandBarItem { }
    public class ChangeSectionPaperKindItem : RichEditCommandBarItem { }
    public class ChangeTableBorderColorItem : RichEditCommandBarItem { }
    public class ChangeTableBorderLineStyleItem : RichEditCommandBarItem { }
    public class ChangeTableBorderLineWeightItem : RichEditCommandBarItem { }
    public class ChangeTableBordersItem : RichEditCommandBarItem { }
    public class ChangeTableCellsShadingItem : RichEditCommandBarItem { }
    public class ChangeTextCaseItem : RichEditCommandBarItem { }
    public class CheckSpellingItem : RichEditCommandBarItem { }
    public class ClearFormattingItem : RichEditCommandBarItem { }
    public class ClipboardRibbonPageGroup : RibbonPageGroup { }
    public class ClosePageHeaderFooterItem : RichEditCommandBarItem { }
    public class CommonRibbonPageGroup : RibbonPageGroup { }
    public class CopyItem : RichEditCommandBarItem { }
    public class CutItem : RichEditCommandBarItem { }
    public class DecreaseIndentItem : RichEditCommandBarItem { }
    public class DeleteAllCommentsItem : RichEditCommandBarItem { }
    public class DeleteAllCommentsShownItem : RichEditCommandBarItem { }
    public class DeleteCommentsItem : RichEditCommandBarItem { }
    public class DeleteOneCommentItem : RichEditCommandBarItem { }
    public class DeleteTableColumnsItem : RichEditCommandBarItem { }
    public class DeleteTableElementsItem : RichEditCommandBarItem { }
    public class DeleteTableItem : RichEditCommandBarItem { }
    public class DeleteTableRowsItem : RichEditCommandBarItem { }
    public class DocumentCommentRibbonPageGroup : RibbonPageGroup { }
    public class DocumentProofingRibbonPageGroup : RibbonPageGroup { }
    public class DocumentViewsRibbonPageGroup : RibbonPageGroup { }
    public class EditPageFooterItem : RichEditCommandBarItem { }
    public class EditPageHeaderItem : RichEditCommandBarItem { }
    public class EditingRibbonPageGroup : RibbonPageGroup { }
    public class FileNewItem : RichEditCommandBarItem { }
    public class FileOpenItem : RichEditCommandBarItem { }
    public class FileRibbonPage : RibbonPage { }
    public class FileSaveAsItem : RichEditCommandBarItem { }
    public class FileSaveItem : RichEditCommandBarItem { }
    public class FindItem : RichEditCommandBarItem { }
    public class FloatingObjectBringForwardItem : RichEditCommandBarItem { }
    public class FloatingObjectBringForwardSubItem : RichEditCommandBarItem { }
    public class FloatingObjectBringInFrontOfTextItem : RichEditCommandBarItem { }
    public class FloatingObjectBringToFrontItem : RichEditCommandBarItem { }
    public class FloatingObjectSendBackwardItem : RichEditCommandBarItem { }
    public class FloatingObjectSendBackwardSubItem : RichEditCommandBarItem { }
    public class FloatingObjectSendBehindTextItem : RichEditCommandBarItem { }
    public class FloatingObjectSendToBackItem : RichEditCommandBarItem { }
    public class FloatingPictureToolsArrangePageGroup : RibbonPageGroup { }
    public class FloatingPictureToolsFormatPage : RibbonPage { }
    public class FloatingPictureToolsRibbonPageCategory : RibbonPageCategory { }
    public class FloatingPictureToolsShapeStylesPageGroup : RibbonPageGroup { }
    public class FontRibbonPageGroup : RibbonPageGroup { }
    public class FontSizeDecreaseItem : RichEditCommandBarItem { }
    public class FontSizeIncreaseItem : RichEditCommandBarItem { }
    public class GalleryChangeStyleItem : RichEditCommandBarItem { }
    public class GalleryChangeTableStyleItem : RichEditCommandBarItem { }
    public class GoToNextHeaderFooterItem : RichEditCommandBarItem { }
    public class GoToPageFooterItem : RichEditCommandBarItem { }
    public class GoToPageHeaderItem : RichEditCommandBarItem { }
    public class GoToPreviousHeaderFooterItem : RichEditCommandBarItem { }
    public class HeaderFooterRibbonPageGroup : RibbonPageGroup { }
    public class HeaderFooterToolsDesignCloseRibbonPageGroup : RibbonPageGroup { }
    public class HeaderFooterToolsDesignNavigationRibbonPageGroup : RibbonPageGroup { }
    public class HeaderFooterToolsDesignOptionsRibbonPageGroup : RibbonPageGroup { }
    public class HeaderFooterToolsDesignRibbonPage : RibbonPage { }
    public class HeaderFooterToolsRibbonPageCategory : RibbonPageCategory { }
    public class HomeRibbonPage : RibbonPage { }
    public class IllustrationsRibbonPageGroup : RibbonPageGroup { }
    public class IncreaseIndentItem : RichEditCommandBarItem { }
    public class InfoRibbonPageGroup : RibbonPageGroup { }
    public class InsertBookmarkItem : RichEditCommandBarItem { }
    public class InsertBreakItem : RichEditCommandBarItem { }
    public class InsertCaptionPlaceholderItem : RichEditCommandBarItem { }
    public class InsertColumnBreakItem : RichEditCommandBarItem { }
    public class InsertEquationsCaptionItems : RichEditCommandBarItem { }
    public class InsertFiguresCaptionItems : RichEditCommandBarItem { }
    public class InsertFloatingPictureItem : RichEditCommandBarItem { }
    public class InsertHyperlinkItem : RichEditCommandBarItem { }
    public class InsertMergeFieldItem : RichEditCommandBarItem { }
    public class InsertPageBreakItem : RichEditCommandBarItem { }
    public class InsertPageBreakItem2 : RichEditCommandBarItem { }
    public class InsertPageCountItem : RichEditCommandBarItem { }
    public class InsertPageNumberItem : RichEditCommandBarItem { }
    public class InsertPictureItem : RichEditCommandBarItem { }
    public class InsertRibbonPage : RibbonPage { }
    public class InsertSectionBreakEvenPageItem : RichEditCommandBarItem { }
    public class InsertSectionBreakNextPageItem : RichEditCommandBarItem { }
    public class InsertSectionBreakOddPageItem : RichEditCommandBarItem { }
    public class InsertSymbolItem : RichEditCommandBarItem { }
    public class InsertTableColumnToLeftItem : RichEditCommandBarItem { }
    public class InsertTableColumnToRightItem : RichEditCommandBarItem { }
    public class InsertTableItem : RichEditCommandBarItem { }
    public class InsertTableOfContentsItem : RichEditCommandBarItem { }
    public class InsertTableOfEquationsItems : RichEditCommandBarItem { }
    public class InsertTableOfFiguresItems : RichEditCommandBarItem { }
    public class InsertTableOfFiguresPlaceholderItem : RichEditCommandBarItem { }
    public class InsertTableOfTablesItems : RichEditCommandBarItem { }
    public class InsertTableRowAboveItem : RichEditCommandBarItem { }
    public class InsertTableRowBelowItem : RichEditCommandBarItem { }
    public class InsertTablesCaptionItems : RichEditCommandBarItem { }
    public class InsertTextBoxItem : RichEditCommandBarItem { }
    public class LinksRibbonPageGroup : RibbonPageGroup { }
    public class MakeTextLowerCaseItem : RichEditCommandBarItem { }
    public class MakeTextUpperCaseItem : RichEditCommandBarItem { }
    public class MergeTableCellsItem : RichEditCommandBarItem { }
    public class NewCommentItem : RichEditCommandBarItem { }
    public class NextCommentItem : RichEditCommandBarItem { }
    public class PageBackgroundRibbonPageGroup : RibbonPageGroup { }
    public class PageLayoutRibbonPage : RibbonPage { }
    public class PageSetupRibbonPageGroup : RibbonPageGroup { }
    public class PagesRibbonPageGroup : RibbonPageGroup { }
    public class ParagraphRibbonPageGroup : RibbonPageGroup { }
    public class PasteItem : RichEditCommandBarItem { }
    public class PasteSpecialItem : RichEditCommandBarItem { }
    public class PreviousCommentItem : RichEditCommandBarItem { }
    public class PrintItem : RichEditCommandBarItem { }
    public class PrintPreviewItem : RichEditCommandBarItem { }
    public class ProtectDocumentItem : RichEditCommandBarItem { }
    public class QuickPrintItem : RichEditCommandBarItem { }
    public class RedoItem : RichEditCommandBarItem { }
    public class ReferencesRibbonPage : RibbonPage { }
    public class RemoveSpacingAfterParagraphItem : RichEditCommandBarItem { }
    public class RemoveSpacingBeforeParagraphItem : RichEditCommandBarItem { }
    public class ReplaceItem : RichEditCommandBarItem { }
    public class ResetTableCellsAllBordersItem : RichEditCommandBarItem { }
    public class ReviewRibbonPage : RibbonPage { }
    public class ReviewersItem : RichEditCommandBarItem { }
    public class ReviewingPaneItem : RichEditCommandBarItem { }
    public class SelectTableCellItem : RichEditCommandBarItem { }
    public class SelectTableColumnItem : RichEditCommandBarItem { }
    public class SelectTableElementsItem : RichEditCommandBarItem { }
    public class SelectTableItem : RichEditCommandBarItem { }
    public class SelectTableRowItem : RichEditCommandBarItem { }
    public class SetDoubleParagraphSpacingItem : RichEditCommandBarItem { }
    public class SetFloatingObjectBehindTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectBottomCenterAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectBottomLeftAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectBottomRightAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectInFrontOfTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectMiddleCenterAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectMiddleLeftAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectMiddleRightAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectSquareTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectThroughTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectTightTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectTopAndBottomTextWrapTypeItem : RichEditCommandBarItem { }
    public class SetFloatingObjectTopCenterAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectTopLeftAlignmentItem : RichEditCommandBarItem { }
    public class SetFloatingObjectTopRightAlignmentItem : RichEditCommandBarItem { }
    public class SetLandscapePageOrientationItem : RichEditCommandBarItem { }
    public class SetModerateSectionPageMarginsItem : RichEditCommandBarItem { }
    public class SetNarrowSectionPageMarginsItem : RichEditCommandBarItem { }
    public class SetNormalSectionPageMarginsItem : RichEditCommandBarItem { }
    public class SetParagraphHeadingLevelItem : RichEditCommandBarItem { }
    public class SetPortraitPageOrientationItem : RichEditCommandBarItem { }
    public class SetSectionLineNumberingContinuousItem : RichEditCommandBarItem { }
    public class SetSectionLineNumberingNoneItem : RichEditCommandBarItem { }
    public class SetSectionLineNumberingRestartNewPageItem : RichEditCommandBarItem { }
    public class SetSectionLineNumberingRestartNewSectionItem : RichEditCommandBarItem { }
    public class SetSectionOneColumnItem : RichEditCommandBarItem { }
    public class SetSectionThreeColumnsItem : RichEditCommandBarItem { }
    public class SetSectionTwoColumnsItem : RichEditCommandBarItem { }
    public class SetSesquialteralParagraphSpacingItem : RichEditCommandBarItem { }
    public class SetSingleParagraphSpacingItem : RichEditCommandBarItem { }
    public class SetWideSectionPageMarginsItem : RichEditCommandBarItem { }
    public class ShowAllFieldCodesItem : RichEditCommandBarItem { }
    public class ShowAllFieldResultsItem : RichEditCommandBarItem { }
    public class ShowColumnsSetupFormItem : RichEditCommandBarItem { }
    public class ShowDeleteTableCellsFormItem : RichEditCommandBarItem { }
    public class ShowDocumentPropertiesFormItem : RichEditCommandBarItem { }
    public class ShowLineNumberingFormItem : RichEditCommandBarItem { }
    public class ShowLineSpacingFormItem : RichEditCommandBarItem { }
    public class ShowPageMarginsSetupFormItem : RichEditCommandBarItem { }
    public class ShowRibbonPageGroup : RibbonPageGroup { }
    public class ShowSplitTableCellsForm : RichEditCommandBarItem { }
    public class ShowTableOptionsFormItem : RichEditCommandBarItem { }
    public class ShowTablePropertiesFormItem : RichEditCommandBarItem { }
    public class SplitTableItem : RichEditCommandBarItem { }
    public class StylesRibbonPageGroup : RibbonPageGroup { }
    public class SwitchToDraftViewItem : RichEditCommandBarItem { }
    public class SwitchToPrintLayoutViewItem : RichEditCommandBarItem { }
    public class SwitchToSimpleViewItem : RichEditCommandBarItem { }
    public class SymbolsRibbonPageGroup : RibbonPageGroup { }
    public class TableAlignmentRibbonPageGroup : RibbonPageGroup { }
    public class TableCellSizeRibbonPageGroup : RibbonPageGroup { }
    public class TableDesignRibbonPage : RibbonPage { }
    public class TableDrawBordersRibbonPageGroup : RibbonPageGroup { }
    public class TableLayoutRibbonPage : RibbonPage { }
    public class TableMergeRibbonPageGroup : RibbonPageGroup { }
    public class TableOfContentsRibbonPageGroup : RibbonPageGroup { }
    public class TableRowsAndColumnsRibbonPageGroup : RibbonPageGroup { }
    public class TableStyleOptionsRibbonPageGroup : RibbonPageGroup { }
    public class TableStylesRibbonPageGroup : RibbonPageGroup { }
    public class TableTableRibbonPageGroup : RibbonPageGroup { }
    public class TableToolsRibbonPageCategory : RibbonPageCategory { }
    public class TablesRibbonPageGroup : RibbonPageGroup { }
    public class TextRibbonPageGroup : RibbonPageGroup { }
    public class ToggleBandedColumnsItem : RichEditCommandBarItem { }
    public class ToggleBandedRowsItem : RichEditCommandBarItem { }
    public class ToggleBulletedListItem : RichEditCommandBarItem { }
    public class ToggleDifferentFirstPageItem : RichEditCommandBarItem { }
    public class ToggleDifferentOddAndEvenPagesItem : RichEditCommandBarItem { }
    public class ToggleFirstColumnItem : RichEditCommandBarItem { }
    public class ToggleFirstRowItem : RichEditCommandBarItem { }
    public class ToggleFontBoldItem : RichEditCommandBarItem { }
    public class ToggleFontDoubleStrikeoutItem : RichEditCommandBarItem { }
    public class ToggleFontDoubleUnderlineItem : RichEditCommandBarItem { }
    public class ToggleFontItalicItem : RichEditCommandBarItem { }
    public class ToggleFontStrikeoutItem : RichEditCommandBarItem { }
    public class ToggleFontSubscriptItem : RichEditCommandBarItem { }
    public class ToggleFontSuperscriptItem : RichEditCommandBarItem { }
    public class ToggleFontUnderlineItem : RichEditCommandBarItem { }
    public class ToggleLastColumnItem : RichEditCommandBarItem { }
    public class ToggleLastRowItem : RichEditCommandBarItem { }
    public class ToggleLinkToPreviousItem : RichEditCommandBarItem { }
    public class ToggleMultiLevelListItem : RichEditCommandBarItem { }
    public class ToggleNumberingListItem : RichEditCommandBarItem { }
    public class ToggleParagraphAlignmentCenterItem : RichEditCommandBarItem { }
    public class ToggleParagraphAlignmentJustifyItem : RichEditCommandBarItem { }
    public class ToggleParagraphAlignmentLeftItem : RichEditCommandBarItem { }
    public class ToggleParagraphAlignmentRightItem : RichEditCommandBarItem { }
    public class ToggleParagraphSuppressLineNumbersItem : RichEditCommandBarItem { }
    public class ToggleShowHorizontalRulerItem : RichEditCommandBarItem { }
    public class ToggleShowTableGridLinesItem : RichEditCommandBarItem { }
    public class ToggleShowVerticalRulerItem : RichEditCommandBarItem { }
    public class ToggleShowWhitespaceItem : RichEditCommandBarItem { }
    public class ToggleTableAutoFitContentsItem : RichEditCommandBarItem { }
    public class ToggleTableAutoFitItem : RichEditCommandBarItem { }
    public class ToggleTableAutoFitWindowItem : RichEditCommandBarItem { }
    public class ToggleTableCellsAllBordersItem : RichEditCommandBarItem { }
    public class ToggleTableCellsBottomBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsBottomCenterAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsBottomLeftAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsBottomRightAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsInsideBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsInsideHorizontalBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsInsideVerticalBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsLeftBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsMiddleCenterAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsMiddleLeftAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsMiddleRightAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsOutsideBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsRightBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsTopBorderItem : RichEditCommandBarItem { }
    public class ToggleTableCellsTopCenterAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsTopLeftAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableCellsTopRightAlignmentItem : RichEditCommandBarItem { }
    public class ToggleTableFixedColumnWidthItem : RichEditCommandBarItem { }
    public class ToggleTextCaseItem : RichEditCommandBarItem { }
    public class ToggleViewMergedDataItem : RichEditCommandBarItem { }
    public class UndoItem : RichEditCommandBarItem { }
    public class UnprotectDocumentItem : RichEditCommandBarItem { }
    public class UpdateTableOfContentsItem : RichEditCommandBarItem { }
    public class UpdateTableOfFiguresItem : RichEditCommandBarItem { }
    public class ViewRibbonPage : RibbonPage { }
    public class ZoomInItem : RichEditCommandBarItem { }
    public class ZoomOutItem : RichEditCommandBarItem { }
    public class ZoomRibbonPageGroup : RibbonPageGroup { }
}

namespace DevExpress.XtraEditors
{
    public partial class TextEdit
    {
        public event EventHandler EditValueChanged;
        public event DevExpress.XtraEditors.Controls.ChangingEventHandler EditValueChanging;
        protected void RaiseEditValueChanged() => EditValueChanged?.Invoke(this, EventArgs.Empty);
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); if (!(this is TimeEdit) && !(this is TimeSpanEdit) && !(this is DateEdit)) RaiseEditValueChanged(); }
        protected override void OnValidating(CancelEventArgs e)
        {
            if (EditValueChanging != null) { var args = new DevExpress.XtraEditors.Controls.ChangingEventArgs(null, Text); EditValueChanging(this, args); e.Cancel = args.Cancel; }
            base.OnValidating(e);
        }
    }

    public partial class CheckEdit
    {
        public event EventHandler EditValueChanged;
        public object EditValue { get { return Checked; } set { Checked = value is bool b ? b : Convert.ToBoolean(value ?? false); } }
        protected override void OnCheckedChanged(EventArgs e) { base.OnCheckedChanged(e); EditValueChanged?.Invoke(this, EventArgs.Empty); }
    }

    public partial class ComboBoxEdit
    {
        public event EventHandler EditValueChanged;
        public object EditValue { get { return SelectedItem ?? (object)Text; } set { if (value != null && Items.Contains(value)) SelectedItem = value; else Text = Convert.ToString(value); } }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); EditValueChanged?.Invoke(this, EventArgs.Empty); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnView
    {
        int lastFocused = InvalidRowHandle;
        public event EventHandler<FocusedRowChangedEventArgs> FocusedRowChanged;
        public event EventHandler<CustomColumnDisplayTextEventArgs> CustomColumnDisplayText;
        public event EventHandler<CustomColumnDataEventArgs> CustomUnboundColumnData;
        public event EventHandler<RowObjectEventArgs> RowUpdated;
        public event EventHandler<InitNewRowEventArgs> InitNewRow;
        public event EventHandler<DragObjectOverEventArgs> DragObjectOver;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler TopRowChanged;
        public event EventHandler EndSorting;
        public event EventHandler DataSourceChanged;
        public event EventHandler ColumnFilterChanged;
        public event EventHandler Layout;
        public event EventHandler ShowCustomizationForm;
        public event MouseEventHandler MouseMove;
        public event MouseEventHandler MouseDown;
        public event EventHandler Leave;

        /// <summary>Hands the DataGridView's events on as the view's own.</summary>
        protected virtual void Attach(DataGridView grid)
        {
            grid.CurrentCellChanged += (s, e) => { int now = FocusedRowHandle; if (now != lastFocused) { int before = lastFocused; lastFocused = now; FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(before, now)); } };
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || CustomColumnDisplayText == null) return;
                var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                if (column == null) return;
                var args = new CustomColumnDisplayTextEventArgs(column, e.Value, GetDataSourceRowIndex(e.RowIndex));
                CustomColumnDisplayText(this, args);
                e.Value = args.DisplayText; e.FormattingApplied = true;
            };
            grid.CellBeginEdit += (s, e) => { if (ShowingEditor != null) { var args = new CancelEventArgs(); ShowingEditor(this, args); e.Cancel = args.Cancel; } };
            grid.RowValidated += (s, e) => RowUpdated?.Invoke(this, new RowObjectEventArgs(e.RowIndex, GetRow(e.RowIndex)));
            grid.DefaultValuesNeeded += (s, e) => InitNewRow?.Invoke(this, new InitNewRowEventArgs(e.Row.Index));
            grid.Scroll += (s, e) => TopRowChanged?.Invoke(this, EventArgs.Empty);
            grid.Sorted += (s, e) => EndSorting?.Invoke(this, EventArgs.Empty);
            grid.DataSourceChanged += (s, e) => DataSourceChanged?.Invoke(this, EventArgs.Empty);
            grid.Layout += (s, e) => Layout?.Invoke(this, EventArgs.Empty);
            grid.MouseMove += (s, e) => MouseMove?.Invoke(this, e);
            grid.MouseDown += (s, e) => MouseDown?.Invoke(this, e);
            grid.Leave += (s, e) => Leave?.Invoke(this, e);
        }
        internal void AttachTo(GridControl control) => Attach(control.Grid);
    }
}

namespace DevExpress.XtraGrid
{
    public partial class GridControl
    {
        internal void ViewSet(BaseView view) => (view as ColumnView)?.AttachTo(this);
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class RowGroupCustomDrawEventArgs : RowObjectCustomDrawEventArgs { public RowGroupCustomDrawEventArgs(int rowHandle, Graphics g, Rectangle b) : base(rowHandle, g, b) { } }

    public partial class GridView
    {
        public event EventHandler<RowCellCustomDrawEventArgs> CustomDrawCell;
        public event EventHandler<RowObjectCustomDrawEventArgs> CustomDrawGroupRow;
        public event EventHandler<CustomDrawEventArgs> CustomDrawGroupPanel;
        public event EventHandler<PopupMenuShowingEventArgs> PopupMenuShowing;
        public event EventHandler<RowClickEventArgs> RowClick;
        public event EventHandler<RowCellClickEventArgs> RowCellClick;
        public event EventHandler<RowStyleEventArgs> RowStyle;
        public event EventHandler<CustomRowCellEditEventArgs> CustomRowCellEdit;
        public event EventHandler<RowCellAlignmentEventArgs> RowCellDefaultAlignment;
        public event EventHandler<RowHeightEventArgs> CalcRowHeight;

        protected override void Attach(DataGridView grid)
        {
            base.Attach(grid);
            grid.CellMouseClick += (s, e) =>
            {
                if (e.RowIndex < 0) return;
                var column = e.ColumnIndex < 0 ? null : Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                RowClick?.Invoke(this, new RowClickEventArgs(e, e.RowIndex));
                RowCellClick?.Invoke(this, new RowCellClickEventArgs(e, e.RowIndex, column, column == null ? null : GetRowCellValue(e.RowIndex, column)));
            };
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || RowStyle == null) return;
                var args = new RowStyleEventArgs(e.RowIndex);
                RowStyle(this, args);
                if (!args.Appearance.BackColor.IsEmpty) e.CellStyle.BackColor = args.Appearance.BackColor;
                if (!args.Appearance.ForeColor.IsEmpty) e.CellStyle.ForeColor = args.Appearance.ForeColor;
                if (args.Appearance.Font != null) e.CellStyle.Font = args.Appearance.Font;
            };
            grid.CellPainting += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || CustomDrawCell == null) return;
                var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                var args = new RowCellCustomDrawEventArgs(e.RowIndex, column, e.Value, e.Graphics, e.CellBounds) { DisplayText = Convert.ToString(e.FormattedValue) };
                CustomDrawCell(this, args);
                e.Handled = args.Handled;
            };
            grid.RowPrePaint += (s, e) => { if (CalcRowHeight != null) { var args = new RowHeightEventArgs(e.RowIndex, grid.Rows[e.RowIndex].Height); CalcRowHeight(this, args); if (args.RowHeight > 0 && args.RowHeight != grid.Rows[e.RowIndex].Height) grid.Rows[e.RowIndex].Height = args.RowHeight; } };
            grid.MouseUp += (s, e) =>
            {
                if (e.Button != MouseButtons.Right || PopupMenuShowing == null) return;
                var hit = grid.HitTest(e.X, e.Y);
                var info = new DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo { HitPoint = e.Location, RowHandle = hit.RowIndex >= 0 ? hit.RowIndex : ColumnView.InvalidRowHandle, InColumn = hit.Type == DataGridViewHitTestType.ColumnHeader };
                var args = new PopupMenuShowingEventArgs(info, new DevExpress.XtraGrid.Menu.GridViewMenu(this));
                PopupMenuShowing(this, args);
                if (args.Allow && args.Menu != null && args.Menu.Items.Count > 0) args.Menu.Show(grid, e.Location);
            };
        }
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public partial class LayoutView
    {
        public event EventHandler<RowCellCustomDrawEventArgs> CustomDrawCardFieldValue;
        public event EventHandler<RowCellCustomDrawEventArgs> CustomDrawCardFieldCaption;
        public event EventHandler<DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCustomDrawCardCaptionEventArgs> CustomDrawCardCaption;
        public event EventHandler<DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCardCaptionImageEventArgs> CustomCardCaptionImage;
        public event EventHandler<DevExpress.XtraGrid.Views.Layout.Events.CardClickEventArgs> CardClick;
        protected override void Attach(DataGridView grid)
        {
            base.Attach(grid);
            grid.CellMouseClick += (s, e) => { if (e.RowIndex >= 0) CardClick?.Invoke(this, new DevExpress.XtraGrid.Views.Layout.Events.CardClickEventArgs { RowHandle = e.RowIndex, Button = e.Button, Clicks = e.Clicks }); };
        }
    }
}

namespace DevExpress.XtraBars
{
    public partial class PopupMenu { public event CancelEventHandler BeforePopup; internal bool RaiseBeforePopup() { var a = new CancelEventArgs(); BeforePopup?.Invoke(this, a); return !a.Cancel; } }
}
