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
        /// <summary>Text in the mask's format becomes the value; other text is refused and the editor keeps what it shows, as a masked editor does.</summary>
        public override string Text
        {
            get { return base.Text; }
            set { if (DateTime.TryParseExact(value, Properties?.Mask.EditMask ?? "HH:mm:ss", null, System.Globalization.DateTimeStyles.None, out var parsed)) EditValue = DateTime.Today.Add(parsed.TimeOfDay); else if (string.IsNullOrEmpty(value)) base.Text = value; }
        }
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
    public partial class PanelControl : Panel
    {
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        /// <summary>NoBorder: no frame; the others a single line.</summary>
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == DevExpress.XtraEditors.Controls.BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        DevExpress.XtraEditors.Controls.BorderStyles borderStyle;
    }

    public enum SplitFixedPanel { None, Panel1, Panel2 }

    public partial class SplitContainerControl : SplitContainer, ISupportInitialize
    {
        /// <summary>
        /// The bounds the designer gives the panels' controls: they are added before the container's size is set, so their anchors
        /// are taken again from these once the designer's size and splitter position stand, as the designer laid them out.
        /// </summary>
        Dictionary<Control, Rectangle> placed;
        public new void BeginInit() { base.BeginInit(); placed = new Dictionary<Control, Rectangle>(); Panel1.ControlAdded += Place; Panel2.ControlAdded += Place; }
        void Place(object sender, ControlEventArgs e) => placed[e.Control] = e.Control.Bounds;
        public new void EndInit()
        {
            base.EndInit();
            Panel1.ControlAdded -= Place; Panel2.ControlAdded -= Place;
            foreach (var control in placed) if (control.Key.Dock == DockStyle.None) control.Key.Bounds = control.Value;
        }
        /// <summary>
        /// The control focused in a panel is its form's active control, so the form keeps the focus there when it selects
        /// its active control again (as Mono's form does when another window closes); Mono's container gave it to itself.
        /// </summary>
        public SplitContainerControl() { SetStyle(ControlStyles.ContainerControl, false); }
        public SplitterPanel Panel1Control => Panel1;
        public SplitterPanel Panel2Control => Panel2;
        /// <summary>The splitter's distance from the fixed panel's side.</summary>
        public int SplitterPosition { get { return SplitterDistance; } set { if (value > 0) SplitterDistance = value; } }
        /// <summary>True: the panels side by side.</summary>
        public bool Horizontal { get { return Orientation == Orientation.Vertical; } set { Orientation = value ? Orientation.Vertical : Orientation.Horizontal; } }
        public new SplitFixedPanel FixedPanel { get { return (SplitFixedPanel)(int)base.FixedPanel; } set { base.FixedPanel = (System.Windows.Forms.FixedPanel)(int)value; } }
    }

    /// <summary>A drop-down of check boxes: the list opens under the box; the text shows the checked items.</summary>
    public partial class CheckedComboBoxEdit : ComboBox
    {
        public CheckedComboBoxEdit() { Properties = new DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit(this); DropDownStyle = ComboBoxStyle.DropDownList; DropDownHeight = 1; }
        public DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit Properties { get; }
        protected override void OnDropDown(EventArgs e)
        {
            base.OnDropDown(e);
            var list = new CheckedListBox { CheckOnClick = true, BorderStyle = BorderStyle.None, Width = Width, Height = Math.Min(300, 4 + Math.Max(1, Properties.Items.Count) * 18) };
            foreach (var item in Properties.Items) list.Items.Add(item, item.CheckState == CheckState.Checked);
            list.ItemCheck += (s, a) => { ((DevExpress.XtraEditors.Controls.CheckedListBoxItem)list.Items[a.Index]).CheckState = a.NewValue; BeginInvoke((Action)ShowChecked); };
            var host = new ToolStripDropDown { Padding = Padding.Empty };
            host.Items.Add(new ToolStripControlHost(list) { Padding = Padding.Empty, AutoSize = false, Size = list.Size });
            host.Show(this, 0, Height);
        }
        internal void ShowChecked()
        {
            Items.Clear();
            var text = string.Join(", ", Properties.Items.Where(i => i.CheckState == CheckState.Checked).Select(i => i.ToString()));
            Items.Add(text); SelectedIndex = 0;
        }
    }

    public partial class TrackBarControl : TrackBar
    {
        public TrackBarControl() { Properties = new DevExpress.XtraEditors.Repository.RepositoryItemTrackBar(this); }
        public DevExpress.XtraEditors.Repository.RepositoryItemTrackBar Properties { get; }
        public object EditValue { get { return Value; } set { Value = Math.Max(Minimum, Math.Min(Maximum, Convert.ToInt32(value))); } }
    }

    public partial class ProgressBarControl : ProgressBar
    {
        public ProgressBarControl() { Properties = new DevExpress.XtraEditors.Repository.RepositoryItemProgressBar(this); }
        public DevExpress.XtraEditors.Repository.RepositoryItemProgressBar Properties { get; }
        public int Position { get { return Value; } set { Value = Math.Max(Minimum, Math.Min(Maximum, value)); } }
    }

    /// <summary>An on/off switch: the box's text is the on or off text.</summary>
    public partial class ToggleSwitch : CheckBox
    {
        public ToggleSwitch() { Properties = new DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch(this); Appearance = System.Windows.Forms.Appearance.Button; }
        public DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch Properties { get; }
        public bool IsOn { get { return Checked; } set { Checked = value; } }
        protected override void OnCheckedChanged(EventArgs e) { Properties.ShowText(); base.OnCheckedChanged(e); }
    }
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
        public ToolTipItemCollection Items { get; } = new ToolTipItemCollection();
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

    /// <summary>The items of a menu; a CollectionBase, as callers clear it through that type.</summary>
    public partial class DXMenuItemCollection : CollectionBase, IEnumerable<DXMenuItem>
    {
        public DXMenuItem this[int index] => (DXMenuItem)List[index];
        public void Add(DXMenuItem item) => List.Add(item);
        public void Insert(int index, DXMenuItem item) => List.Insert(index, item);
        public bool Remove(DXMenuItem item) { if (!List.Contains(item)) return false; List.Remove(item); return true; }
        public bool Contains(DXMenuItem item) => List.Contains(item);
        public int IndexOf(DXMenuItem item) => List.IndexOf(item);
        public new IEnumerator<DXMenuItem> GetEnumerator() => InnerList.Cast<DXMenuItem>().GetEnumerator();
    }

    /// <summary>A context menu built from DXMenuItems, shown as a ContextMenuStrip.</summary>
    public partial class DXPopupMenu : DXSubMenuItem
    {
        ContextMenuStrip shown;
        public void Show(Control control, Point location)
        {
            var strip = new ContextMenuStrip();
            foreach (var item in Items) strip.Items.Add(item.ToToolStripItem());
            shown = strip;
            strip.Show(control, location);
        }
        /// <summary>Closes the menu if it is open.</summary>
        public void HidePopup() { shown?.Close(); shown = null; }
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

    public partial class BarButtonItem : BarBaseButtonItem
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
        DevExpress.XtraBars.Controls.CustomBarControl barControl;
        /// <summary>The control that shows the bar: its tool strip, placed in it on first use.</summary>
        internal DevExpress.XtraBars.Controls.CustomBarControl BarControl
        {
            get
            {
                if (barControl == null)
                {
                    barControl = new DevExpress.XtraBars.Controls.CustomBarControl { Height = ToolStrip.PreferredSize.Height };
                    ToolStrip.SizeChanged += (s, e) => barControl.Height = ToolStrip.Height;
                }
                return barControl;
            }
        }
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
        public BarItemLink AddItem(BarItem item) { items.Add(item); return new BarItemLink(item); }
        public void AddItems(BarItem[] list) => items.AddRange(list);
        public void ClearLinks() => items.Clear();
        public void ShowPopup(Point screenPosition)
        {
            // BeforePopup comes first: its handlers fill or clear the menu's links.
            if (!RaiseBeforePopup() || items.Count == 0) return;
            var strip = new ContextMenuStrip();
            foreach (var item in items)
            {
                var shown = new ToolStripMenuItem(item.Caption) { Enabled = item.Enabled, Visible = item.Visibility != BarItemVisibility.Never };
                var target = item;
                shown.Click += (s, e) => target.PerformClick();
                strip.Items.Add(shown);
            }
            Shown(strip);
            strip.Show(screenPosition);
        }
        partial void Shown(ContextMenuStrip strip);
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
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public bool Minimized { get { return minimized; } set { minimized = value; } }
        public int MaxItemId { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class RibbonPage : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection(); }
    public partial class RibbonPageGroup : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public BarItems ItemLinks { get; } = new BarItems(); }
    public partial class RibbonPageCategory : Component { public string Text { get; set; } public bool Visible { get; set; } = true; public RibbonPageCollection Pages { get; } = new RibbonPageCollection(); }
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

    /// <summary>An accordion's or a group's elements: an element added belongs to the accordion from then on; one removed leaves it, and its node goes.</summary>
    public partial class AccordionControlElementCollection : Collection<AccordionControlElement>
    {
        internal AccordionControl Accordion;
        internal AccordionControlElement Group;
        internal AccordionControl Owner => Accordion ?? Group?.Owner;
        public void AddRange(AccordionControlElement[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, AccordionControlElement item) { base.InsertItem(index, item); item.Holder = this; }
        protected override void RemoveItem(int index) { this[index].Node?.Remove(); this[index].Holder = null; base.RemoveItem(index); }
    }

    /// <summary>A group or item of an accordion: a node of the tree the accordion shows.</summary>
    public partial class AccordionControlElement : Component
    {
        bool expanded;
        string text;
        public string Text { get { return text; } set { text = value; if (Node != null) Node.Text = value; } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public ElementStyle Style { get; set; }
        public Control ContentContainer { get; set; }
        public AccordionControlElement() { Elements = new AccordionControlElementCollection { Group = this }; }
        public AccordionControlElementCollection Elements { get; }
        public DevExpress.XtraEditors.ImageOptions ImageOptions { get; } = new DevExpress.XtraEditors.ImageOptions();
        internal AccordionControlElementCollection Holder { get; set; }
        internal AccordionControl Owner => Holder?.Owner;
        /// <summary>The node that shows the element, once the accordion's EndInit made it.</summary>
        internal TreeNode Node { get; set; }
        public bool Expanded { get { return expanded; } set { if (expanded == value) return; expanded = value; ShowExpanded(); Owner?.RaiseExpandStateChanged(this); } }
        internal void ShowExpanded() { if (Node == null) return; if (expanded) Node.Expand(); else Node.Collapse(); foreach (var child in Elements) child.ShowExpanded(); }
        public event EventHandler Click;
        internal void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>An accordion navigation pane: its elements as nodes of a TreeView.</summary>
    public partial class AccordionControl : TreeView
    {
        /// <summary>A click on an element raises its Click; a group's then toggles its expansion (the tree's own box expands nothing by itself).</summary>
        public AccordionControl() { Elements = new AccordionControlElementCollection { Accordion = this }; BeforeExpand += (s, e) => e.Cancel = !Follows(e.Node, true); BeforeCollapse += (s, e) => e.Cancel = !Follows(e.Node, false); NodeMouseClick += (s, e) => { if (e.Node.Tag is AccordionControlElement el) { el.PerformClick(); if (el.Style == ElementStyle.Group) el.Expanded = !el.Expanded; } }; }
        public AccordionControlElementCollection Elements { get; }
        public event ExpandStateChangedEventHandler ExpandStateChanged;
        internal void RaiseExpandStateChanged(AccordionControlElement element) => ExpandStateChanged?.Invoke(this, new ExpandStateChangedEventArgs(element));
        /// <summary>Whether the node, expanded or collapsed so, follows its element's state.</summary>
        static bool Follows(TreeNode node, bool expanded) => ((node.Tag as AccordionControlElement)?.Expanded ?? expanded) == expanded;
        public void BeginInit() { }
        public void EndInit() { Nodes.Clear(); foreach (var el in Elements) Nodes.Add(ToNode(el)); foreach (var el in Elements) el.ShowExpanded(); }
        TreeNode ToNode(AccordionControlElement element)
        {
            var node = element.Node = new TreeNode(element.Text) { Tag = element };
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
        /// <summary>What the grid shows the rows of, unfiltered: the data source, a query as the list of its items.</summary>
        internal object Bound;
        internal readonly DataGridView Grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, ReadOnly = true, SelectionMode = DataGridViewSelectionMode.FullRowSelect, RowHeadersVisible = false, AutoGenerateColumns = true };
        public GridControl() { Controls.Add(Grid); AddFilterPanel(); }
        public object DataSource { get { return dataSource; } set { dataSource = value; if (mainView is ColumnView cv && cv.Columns.Count == 0) cv.PopulateColumns(); Bound = Bindable(value); Grid.DataSource = (mainView as ColumnView)?.Filtered(Bound) ?? Bound; (mainView as ColumnView)?.Bind(); } }
        /// <summary>A query (a plain IEnumerable of T, which DataGridView cannot bind) is shown as a list of its items when set.</summary>
        static object Bindable(object value)
        {
            var items = value is IList || value is IListSource ? null : value?.GetType().GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
            return items == null ? value : Activator.CreateInstance(typeof(List<>).MakeGenericType(items.GetGenericArguments()), value);
        }
        public string DataMember { get { return Grid.DataMember; } set { Grid.DataMember = value; } }
        public BaseView MainView { get { return mainView; } set { mainView = value; if (value != null) { value.GridControl = this; ViewSet(value); } } }
        public BaseView FocusedView => mainView;
        public DevExpress.XtraGrid.ViewRepositoryCollection ViewCollection { get; } = new DevExpress.XtraGrid.ViewRepositoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public bool UseEmbeddedNavigator { get; set; }
        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout();
        /// <summary>
        /// Shows the data source's rows again (a list's as its view's filter lets them through); the rows selected stay selected
        /// (found by their items), as in DevExpress.
        /// </summary>
        public void RefreshDataSource()
        {
            var selected = Grid.Rows.Count == 0 ? null : Grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.DataBoundItem).ToList();
            var shown = (mainView as ColumnView)?.Filtered(Bound) ?? Bound;
            // A list that tells no changes (as the API's collections) keeps its position (the current row) where a row gone
            // was, past its end, where the rows read again would put the current row: a new binding context starts it anew.
            if (Grid.DataSource != null && Grid.BindingContext?[Grid.DataSource, Grid.DataMember] is BindingManagerBase manager && manager.Position >= manager.Count) Grid.BindingContext = new BindingContext();
            if (shown != Grid.DataSource) Grid.DataSource = shown;
            Grid.Refresh(); (mainView as ColumnView)?.Bind();
            if (selected != null) foreach (DataGridViewRow row in Grid.Rows) row.Selected = selected.Contains(row.DataBoundItem);
        }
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
        public int AbsoluteIndex { get; set; }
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
        public GridControl GridControl { get; set; }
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
                c.ApplyOptions();
            }
            ApplyOptions();
        }

        public int RowCount => Grid?.Rows.Count ?? 0;
        public int FocusedRowHandle
        {
            get { return Grid?.CurrentRow?.Index ?? InvalidRowHandle; }
            set { var g = Grid; if (g != null && value >= 0 && value < g.Rows.Count) { var col = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(x => x.Visible); if (col != null) g.CurrentCell = g.Rows[value].Cells[col.Index]; } }
        }
        public GridColumn FocusedColumn => Grid?.CurrentCell == null ? null : Columns.FirstOrDefault(c => c.Shown == Grid.CurrentCell.OwningColumn);
        public bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount;
        /// <summary>The grid's row for new records (DataGridView's new row).</summary>
        public bool IsNewItemRow(int rowHandle) => IsValidRowHandle(rowHandle) && Grid.Rows[rowHandle].IsNewRow;
        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? Grid.Rows[rowHandle].DataBoundItem : null;
        public object GetFocusedRow() => GetRow(FocusedRowHandle);
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row;
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public int GetDataSourceRowIndex(int rowHandle)
        {
            var item = GetRow(rowHandle);
            if (item == null) return -1;
            if (item is DataRowView rv) return rv.Row.Table.Rows.IndexOf(rv.Row);
            var list = (GridControl?.Bound as IList);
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
        public void DeleteSelectedRows() { foreach (var h in Enumerable.Reverse(GetSelectedRows())) DeleteRow(h); }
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

    public partial class RowObjectCustomDrawEventArgs : CustomDrawEventArgs
    {
        public RowObjectCustomDrawEventArgs(int rowHandle, Graphics graphics, Rectangle bounds) : base(graphics, bounds) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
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
        public Color BorderColor { get; set; }
        public Font Font { get; set; }
        public Image Image { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        /// <summary>Back to no colors, font or options of its own.</summary>
        public void Reset()
        {
            BackColor = BackColor2 = ForeColor = BorderColor = Color.Empty; Font = null; Image = null;
            Options.UseBackColor = Options.UseForeColor = Options.UseFont = Options.UseTextOptions = Options.UseBorderColor = Options.UseImage = false;
            TextOptions.WordWrap = WordWrap.Default; TextOptions.HAlignment = HorzAlignment.Default; TextOptions.VAlignment = VertAlignment.Default;
        }
        /// <summary>Puts this appearance on a WinForms control: colors and font where set, alignment of a label.</summary>
        public void ApplyTo(Control control)
        {
            if (control == null) return;
            if (!BackColor.IsEmpty) control.BackColor = BackColor;
            if (!ForeColor.IsEmpty) control.ForeColor = ForeColor;
            if (Font != null) control.Font = Font;
            if (control is Label label && TextOptions.HAlignment != HorzAlignment.Default)
                label.TextAlign = TextOptions.HAlignment == HorzAlignment.Near ? ContentAlignment.MiddleLeft : TextOptions.HAlignment == HorzAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleRight;
        }
    }

    public partial class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseImage { get; set; }
    }

    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum DefaultBoolean { True, False, Default }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum GroupElementLocation { Default, BeforeText, AfterText }

    public partial class TextOptions
    {
        public WordWrap WordWrap { get; set; }
        public Trimming Trimming { get; set; }
    }

    /// <summary>How a value is written as text: a .NET format string, for numbers or dates.</summary>
    public partial class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = string.Empty;
        public string GetDisplayText(object value)
        {
            if (value == null || value == DBNull.Value) return string.Empty;
            if (FormatType == FormatType.None || string.IsNullOrEmpty(FormatString)) return Convert.ToString(value);
            return value is IFormattable f ? f.ToString(FormatString, null) : string.Format("{0:" + FormatString + "}", value);
        }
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
        public object CellValue { get; set; }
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
    public partial class LayoutViewField : DevExpress.XtraLayout.BaseLayoutItem { public string FieldName { get; set; } }
    public partial class LayoutViewCard : DevExpress.XtraLayout.LayoutControlGroup { }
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
    public partial class XtraTabPage : TabPage
    {
        public PageAppearance Appearance { get; } = new PageAppearance();
        public bool FireScrollEventOnMouseWheel { get; set; }
        /// <summary>A hidden page leaves its tab control and comes back at its place when shown.</summary>
        public bool PageVisible
        {
            get { return pageVisible; }
            set
            {
                if (pageVisible == value) return;
                pageVisible = value;
                if (!value && Parent is TabControl tc) { owner = tc; index = tc.TabPages.IndexOf(this); tc.TabPages.Remove(this); }
                else if (value && owner != null) owner.TabPages.Insert(Math.Min(index, owner.TabPages.Count), this);
            }
        }
        bool pageVisible = true; TabControl owner; int index;
    }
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
        public BaseItemCollection Items { get; } = new BaseItemCollection();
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
    public partial class DragFrameWindow : Form
    {
        public DragFrameWindow() { FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; Opacity = 0.5; }
        /// <summary>A drag frame over the given layout control.</summary>
        public DragFrameWindow(Control owner) : this() { OwnerControl = owner; }
        public Control OwnerControl { get; }
    }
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
    public enum SchedulerMenuItemId { Custom, DefaultMenu, AppointmentMenu, NewAppointment, NewAllDayEvent, NewRecurringAppointment, NewRecurringEvent, OpenAppointment, DeleteAppointment, EditSeries, RestoreOccurrence, SwitchViewMenu, GotoToday, GotoDate, RulerMenu, LabelSubMenu, StatusSubMenu }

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
        public AppointmentForm() { BuildControls(); }
        public AppointmentForm(SchedulerControl control, Appointment apt)
        {
            Control = control; Appointment = apt;
            Controller = new AppointmentFormControllerBase(control, apt);
            BuildControls();
            if (apt != null)
            {
                tbSubject.Text = apt.Subject; tbDescription.Text = apt.Description; chkAllDay.Checked = apt.AllDay;
                edtStartDate.EditValue = apt.Start.Date; edtStartTime.EditValue = apt.Start;
                edtEndDate.EditValue = apt.End.Date; edtEndTime.EditValue = apt.End;
                btnRecurrence.Enabled = apt.Type == AppointmentType.Normal || apt.Type == AppointmentType.Pattern;
            }
        }
        public SchedulerControl Control { get; }
        public Appointment Appointment { get; }
        public AppointmentFormControllerBase Controller { get; }

        protected DevExpress.XtraEditors.TextEdit tbSubject = new DevExpress.XtraEditors.TextEdit();
        protected DevExpress.XtraEditors.TextEdit tbLocation = new DevExpress.XtraEditors.TextEdit();
        protected DevExpress.XtraEditors.MemoEdit tbDescription = new DevExpress.XtraEditors.MemoEdit();
        protected DevExpress.XtraEditors.CheckEdit chkAllDay = new DevExpress.XtraEditors.CheckEdit { Text = "All day event" };
        protected DevExpress.XtraEditors.CheckEdit chkReminder = new DevExpress.XtraEditors.CheckEdit { Text = "Reminder" };
        protected DevExpress.XtraEditors.DateEdit edtStartDate = new DevExpress.XtraEditors.DateEdit();
        protected DevExpress.XtraEditors.DateEdit edtEndDate = new DevExpress.XtraEditors.DateEdit();
        protected DevExpress.XtraEditors.TimeEdit edtStartTime = new DevExpress.XtraEditors.TimeEdit();
        protected DevExpress.XtraEditors.TimeEdit edtEndTime = new DevExpress.XtraEditors.TimeEdit();
        protected DevExpress.XtraEditors.ComboBoxEdit edtLabel = new DevExpress.XtraEditors.ComboBoxEdit();
        protected DevExpress.XtraEditors.ComboBoxEdit edtShowTimeAs = new DevExpress.XtraEditors.ComboBoxEdit();
        protected DevExpress.XtraEditors.ComboBoxEdit edtResource = new DevExpress.XtraEditors.ComboBoxEdit();
        protected AppointmentResourcesEdit edtResources = new AppointmentResourcesEdit();
        protected DevExpress.XtraEditors.ComboBoxEdit cbReminder = new DevExpress.XtraEditors.ComboBoxEdit();
        protected DevExpress.XtraEditors.LabelControl lblSubject = new DevExpress.XtraEditors.LabelControl { Text = "Subject:" };
        protected DevExpress.XtraEditors.LabelControl lblLocation = new DevExpress.XtraEditors.LabelControl { Text = "Location:" };
        protected DevExpress.XtraEditors.LabelControl lblLabel = new DevExpress.XtraEditors.LabelControl { Text = "Label:" };
        protected DevExpress.XtraEditors.LabelControl lblShowTimeAs = new DevExpress.XtraEditors.LabelControl { Text = "Show time as:" };
        protected DevExpress.XtraEditors.LabelControl lblStartTime = new DevExpress.XtraEditors.LabelControl { Text = "Start time:" };
        protected DevExpress.XtraEditors.LabelControl lblEndTime = new DevExpress.XtraEditors.LabelControl { Text = "End time:" };
        protected DevExpress.XtraEditors.LabelControl lblResource = new DevExpress.XtraEditors.LabelControl { Text = "Resource:" };
        protected DevExpress.XtraEditors.LabelControl lblPercentComplete = new DevExpress.XtraEditors.LabelControl { Text = "Complete:" };
        protected DevExpress.XtraEditors.LabelControl lblPercentCompleteValue = new DevExpress.XtraEditors.LabelControl { Text = "0%" };
        protected DevExpress.XtraEditors.SimpleButton btnOk = new DevExpress.XtraEditors.SimpleButton { Text = "OK" };
        protected DevExpress.XtraEditors.SimpleButton btnCancel = new DevExpress.XtraEditors.SimpleButton { Text = "Cancel", DialogResult = DialogResult.Cancel };
        protected DevExpress.XtraEditors.SimpleButton btnDelete = new DevExpress.XtraEditors.SimpleButton { Text = "Delete" };
        protected DevExpress.XtraEditors.SimpleButton btnRecurrence = new DevExpress.XtraEditors.SimpleButton { Text = "Recurrence" };
        protected DevExpress.XtraEditors.PanelControl panel1 = new DevExpress.XtraEditors.PanelControl();
        protected DevExpress.XtraEditors.PanelControl progressPanel = new DevExpress.XtraEditors.PanelControl();
        protected DevExpress.XtraEditors.TrackBarControl tbProgress = new DevExpress.XtraEditors.TrackBarControl();

        /// <summary>The form's editors, one row each, with the buttons at the bottom.</summary>
        void BuildControls()
        {
            var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize)); table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            void Row(Control caption, Control editor) { table.Controls.Add(caption ?? new Label()); editor.Dock = DockStyle.Fill; table.Controls.Add(editor); }
            Row(lblSubject, tbSubject); Row(lblLocation, tbLocation); Row(lblLabel, edtLabel); Row(lblShowTimeAs, edtShowTimeAs);
            Row(lblStartTime, edtStartDate); Row(null, edtStartTime); Row(lblEndTime, edtEndDate); Row(null, edtEndTime);
            Row(null, chkAllDay); Row(lblResource, edtResource); Row(null, edtResources); Row(chkReminder, cbReminder);
            progressPanel.Controls.Add(tbProgress); tbProgress.Dock = DockStyle.Fill; Row(lblPercentComplete, progressPanel); Row(lblPercentCompleteValue, new Label());
            tbDescription.Height = 120; table.Controls.Add(tbDescription); table.SetColumnSpan(tbDescription, 2); tbDescription.Dock = DockStyle.Fill;
            // The buttons sit on the form itself, in a row below the editors' panel.
            Padding = new Padding(0, 0, 0, 40);
            var x = 16; foreach (var button in new Control[] { btnOk, btnCancel, btnDelete, btnRecurrence }) { button.Location = new Point(x, ClientSize.Height - 35); x += 88; Controls.Add(button); }
            panel1.Dock = DockStyle.Fill; panel1.Controls.Add(table);
            Controls.Add(panel1);
            AcceptButton = btnOk; CancelButton = btnCancel;
            btnOk.Click += (s, e) => OnOkButton();
            btnDelete.Click += (s, e) => OnDeleteButton();
            btnRecurrence.Click += (s, e) => OnRecurrenceButton();
            tbProgress.ValueChanged += (s, e) => lblPercentCompleteValue.Text = tbProgress.Value + "%";
            chkAllDay.CheckedChanged += (s, e) => { edtStartTime.Visible = edtEndTime.Visible = !chkAllDay.Checked; };
        }

        static DateTime Combine(object date, object time, bool allDay)
        {
            var d = date is DateTime dd ? dd.Date : DateTime.Today;
            if (allDay) return d;
            return time is DateTime t ? d.Add(t.TimeOfDay) : time is TimeSpan ts ? d.Add(ts) : d;
        }

        /// <summary>OK: writes the editors back to the appointment, puts a new one into the scheduler's storage and closes the form with DialogResult OK.</summary>
        protected virtual void OnOkButton()
        {
            if (Appointment != null)
            {
                var start = Combine(edtStartDate.EditValue, edtStartTime.EditValue, chkAllDay.Checked);
                var end = Combine(edtEndDate.EditValue, edtEndTime.EditValue, chkAllDay.Checked);
                if (chkAllDay.Checked && end <= start) end = start.AddDays(1);
                if (end < start) { MessageBox.Show(this, "The end date you entered occurs before the start date.", Text); return; }
                Appointment.Subject = tbSubject.Text; Appointment.Description = tbDescription.Text; Appointment.AllDay = chkAllDay.Checked;
                Appointment.Start = start; Appointment.End = end;
                if (Control?.Storage != null && !Control.Storage.Appointments.Items.Contains(Appointment)) Control.Storage.Appointments.Add(Appointment);
            }
            DialogResult = DialogResult.OK;
        }

        /// <summary>Delete: takes the appointment out of the scheduler's storage and closes the form.</summary>
        protected virtual void OnDeleteButton()
        {
            if (Appointment != null && Control?.Storage != null) Control.Storage.Appointments.Remove(Appointment);
            DialogResult = DialogResult.Abort;
        }

        /// <summary>Recurrence: the recurrence dialog for the appointment.</summary>
        protected virtual void OnRecurrenceButton()
        {
            using (var form = CreateAppointmentRecurrenceForm(Appointment, FirstDayOfWeek.System)) form.ShowDialog(this);
        }
        /// <summary>The recurrence dialog for a copy of the pattern.</summary>
        protected virtual Form CreateAppointmentRecurrenceForm(Appointment patternCopy, FirstDayOfWeek firstDayOfWeek) => new AppointmentRecurrenceForm(patternCopy, firstDayOfWeek, new AppointmentFormControllerBase(Control, Appointment));
    }
    public partial class AppointmentRecurrenceForm : DevExpress.XtraEditors.XtraForm
    {
        public AppointmentRecurrenceForm() { BuildControls(); }
        public AppointmentRecurrenceForm(Appointment pattern, FirstDayOfWeek firstDayOfWeek, AppointmentFormControllerBase controller) { Pattern = pattern; FirstDayOfWeek = firstDayOfWeek; Controller = controller; BuildControls(); }

        protected DevExpress.XtraEditors.GroupControl grpAptTime = new DevExpress.XtraEditors.GroupControl { Text = "Appointment time" };
        protected DevExpress.XtraEditors.GroupControl grpRecurrencePattern = new DevExpress.XtraEditors.GroupControl { Text = "Recurrence pattern" };
        protected DevExpress.XtraEditors.GroupControl grpRecurrenceRange = new DevExpress.XtraEditors.GroupControl { Text = "Range of recurrence" };
        protected DevExpress.XtraEditors.TimeEdit edtStartTime = new DevExpress.XtraEditors.TimeEdit();
        protected DevExpress.XtraEditors.TimeEdit edtEndTime = new DevExpress.XtraEditors.TimeEdit();
        protected DevExpress.XtraEditors.ComboBoxEdit cbDuration = new DevExpress.XtraEditors.ComboBoxEdit();
        protected DevExpress.XtraEditors.CheckEdit chkDaily = new DevExpress.XtraEditors.CheckEdit { Text = "Daily" };
        protected DevExpress.XtraEditors.CheckEdit chkWeekly = new DevExpress.XtraEditors.CheckEdit { Text = "Weekly" };
        protected DevExpress.XtraEditors.CheckEdit chkMonthly = new DevExpress.XtraEditors.CheckEdit { Text = "Monthly" };
        protected DevExpress.XtraEditors.CheckEdit chkYearly = new DevExpress.XtraEditors.CheckEdit { Text = "Yearly" };
        protected DevExpress.XtraEditors.CheckEdit chkNoEndDate = new DevExpress.XtraEditors.CheckEdit { Text = "No end date" };
        protected DevExpress.XtraEditors.CheckEdit chkEndAfterNumberOfOccurrences = new DevExpress.XtraEditors.CheckEdit { Text = "End after:" };
        protected DevExpress.XtraEditors.CheckEdit chkEndByDate = new DevExpress.XtraEditors.CheckEdit { Text = "End by:" };
        protected DevExpress.XtraEditors.DateEdit edtRangeStart = new DevExpress.XtraEditors.DateEdit();
        protected DevExpress.XtraEditors.DateEdit edtRangeEnd = new DevExpress.XtraEditors.DateEdit();
        protected DevExpress.XtraEditors.TextEdit spinRangeOccurrencesCount = new DevExpress.XtraEditors.TextEdit();
        protected DevExpress.XtraEditors.PanelControl weeklyRecurrenceControl1 = new DevExpress.XtraEditors.PanelControl();
        protected DevExpress.XtraEditors.PanelControl monthlyRecurrenceControl1 = new DevExpress.XtraEditors.PanelControl();
        protected DevExpress.XtraEditors.PanelControl yearlyRecurrenceControl1 = new DevExpress.XtraEditors.PanelControl();
        protected DevExpress.XtraEditors.SimpleButton btnOk = new DevExpress.XtraEditors.SimpleButton { Text = "OK", DialogResult = DialogResult.OK };
        protected DevExpress.XtraEditors.SimpleButton btnCancel = new DevExpress.XtraEditors.SimpleButton { Text = "Cancel", DialogResult = DialogResult.Cancel };
        protected DevExpress.XtraEditors.SimpleButton btnRemoveRecurrence = new DevExpress.XtraEditors.SimpleButton { Text = "Remove Recurrence" };

        /// <summary>The three groups (time, pattern, range) above the buttons.</summary>
        void BuildControls()
        {
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoScroll = true, WrapContents = false };
            void Group(GroupBox g, params Control[] cs) { var f = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true }; f.Controls.AddRange(cs); g.Controls.Add(f); g.AutoSize = true; flow.Controls.Add(g); }
            Group(grpAptTime, edtStartTime, edtEndTime, cbDuration);
            Group(grpRecurrencePattern, chkDaily, chkWeekly, chkMonthly, chkYearly, weeklyRecurrenceControl1, monthlyRecurrenceControl1, yearlyRecurrenceControl1);
            Group(grpRecurrenceRange, edtRangeStart, chkNoEndDate, chkEndAfterNumberOfOccurrences, spinRangeOccurrencesCount, chkEndByDate, edtRangeEnd);
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, AutoSize = true };
            buttons.Controls.AddRange(new Control[] { btnCancel, btnOk, btnRemoveRecurrence });
            Controls.Add(flow); Controls.Add(buttons);
            AcceptButton = btnOk; CancelButton = btnCancel;
        }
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
            get { return Text.Length == 0 ? string.Empty : "<html><body>" + System.Net.WebUtility.HtmlEncode(Text).Replace("\n", "<br>") + "</body></html>"; }
            set { var server = new RichEditDocumentServer { HtmlText = value }; Text = server.Text; }
        }
        public string RtfText { get { return Rtf; } set { if (string.IsNullOrEmpty(value)) Text = string.Empty; else Rtf = value; } }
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
        public bool LoadOnDemand { get; set; }
        public SpellingFormType SpellingFormType { get; set; }
        public bool UseSharedDictionaries { get; set; } = true;
    }
    public enum SpellingFormType { Outlook, Word }
}

namespace DevExpress.XtraVerticalGrid
{
    /// <summary>A vertical grid: one row per field, caption on the left and the value beside it.</summary>
    public partial class VGridControl : TableLayoutPanel, ISupportInitialize
    {
        private DevExpress.XtraVerticalGrid.Rows.BaseRow focusedRow;

        public VGridControl()
        {
            ColumnCount = 2;
            AutoScroll = true;
            Rows = new DevExpress.XtraVerticalGrid.Rows.VGridRows(this);
        }

        public DevExpress.XtraVerticalGrid.Rows.VGridRows Rows { get; }
        public event DevExpress.XtraVerticalGrid.Events.FocusedRowChangedEventHandler FocusedRowChanged;

        public DevExpress.XtraVerticalGrid.Rows.BaseRow FocusedRow
        {
            get { return focusedRow; }
            set
            {
                if (value == focusedRow || (value != null && !value.OptionsRow.AllowFocus)) return;
                var old = focusedRow;
                focusedRow = value;
                value?.Editor.Focus();
                FocusedRowChanged?.Invoke(this, new DevExpress.XtraVerticalGrid.Events.FocusedRowChangedEventArgs(value, old));
            }
        }

        /// <summary>Widens the caption column to its longest caption.</summary>
        public void BestFit()
        {
            ColumnStyles.Clear();
            ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
        }

        internal void Place(DevExpress.XtraVerticalGrid.Rows.BaseRow row)
        {
            RowCount = Rows.Count;
            Controls.Add(row.CaptionLabel, 0, row.Index);
            Controls.Add(row.Editor, 1, row.Index);
            row.Editor.Enter += (s, e) => FocusedRow = row;
        }

        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout();
    }
}

namespace DevExpress.XtraGauges.Win
{
    public partial class GaugeControl : Control { public GaugeCollection Gauges { get; } }
}

namespace DevExpress.XtraGauges.Win.Gauges.Digital
{
    public partial class DigitalGauge : Component { public string Text { get { return text; } set { text = value; Owner?.Invalidate(); } } public int DigitCount { get; set; } }
}

namespace DevExpress.XtraRichEdit.UI
{
    /// <summary>A ribbon command of the rich text editor; the bar controller's control is its target.</summary>
    public partial class RichEditCommandBarItem : BarButtonItem { }

    /// <summary>Binds the ribbon's commands to one RichEditControl.</summary>
    public partial class RichEditBarController : Component
    {
        public DevExpress.XtraRichEdit.RichEditControl RichEditControl { get; set; }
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
            if (EditValueChanging != null) { var args = new DevExpress.XtraEditors.Controls.ChangingEventArgs(null, Text); EditValueChanging(this, args); e.Cancel = args.Cancel; if (!args.Cancel && !Equals(args.NewValue, Text)) Text = Convert.ToString(args.NewValue); }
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
        public object EditValue { get { return SelectedItem ?? Text; } set { if (value != null && Items.Contains(value)) SelectedItem = value; else Text = Convert.ToString(value); } }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); EditValueChanged?.Invoke(this, EventArgs.Empty); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnView
    {
        int lastFocused = InvalidRowHandle, editedRow = InvalidRowHandle;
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
            // A rich text editor's cell shows the text of its RTF, as the in-place editor does.
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(e.Value is string rtf) || !rtf.StartsWith(@"{\rtf")) return;
                if (Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex])?.ColumnEdit is RepositoryItemRichTextEdit edit)
                { var box = (RichTextBox)edit.OwnerEdit; box.Rtf = rtf; e.Value = box.Text; e.FormattingApplied = true; }
            };
            grid.CellBeginEdit += (s, e) => { if (ShowingEditor != null) { var args = new CancelEventArgs(); ShowingEditor(this, args); e.Cancel = args.Cancel; } };
            // A row whose values were changed is saved and reported once it is left: for another row or out of the grid.
            grid.CellValueChanged += (s, e) => editedRow = e.RowIndex;
            grid.RowLeave += (s, e) => UpdateRow(e.RowIndex);
            grid.Validated += (s, e) => UpdateRow(editedRow);
            grid.DefaultValuesNeeded += (s, e) => InitNewRow?.Invoke(this, new InitNewRowEventArgs(e.Row.Index));
            grid.Scroll += (s, e) => TopRowChanged?.Invoke(this, EventArgs.Empty);
            grid.Sorted += (s, e) => EndSorting?.Invoke(this, EventArgs.Empty);
            // The view tells of the data source it is bound to; unbinding (Nothing) is not a new data source.
            grid.DataSourceChanged += (s, e) => { if (grid.DataSource != null) DataSourceChanged?.Invoke(this, EventArgs.Empty); };
            grid.Layout += (s, e) => Layout?.Invoke(this, EventArgs.Empty);
            grid.MouseMove += (s, e) => MouseMove?.Invoke(this, e);
            grid.MouseDown += (s, e) => MouseDown?.Invoke(this, e);
            grid.Leave += (s, e) => Leave?.Invoke(this, e);
        }
        /// <summary>The changed row, once left, is saved to its data source and reported as updated.</summary>
        void UpdateRow(int rowHandle)
        {
            if (rowHandle != editedRow || !IsValidRowHandle(rowHandle)) return;
            editedRow = InvalidRowHandle;
            (GetRow(rowHandle) as IEditableObject)?.EndEdit();
            RowUpdated?.Invoke(this, new RowObjectEventArgs(rowHandle, GetRow(rowHandle)));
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
            // A double click comes as a click (Clicks 1), then a double click (Clicks 2): both are row clicks.
            DataGridViewCellMouseEventHandler click = (s, e) =>
            {
                // Views of one grid share its DataGridView: only the main view takes the clicks.
                if (e.RowIndex < 0 || GridControl?.MainView != this) return;
                var column = e.ColumnIndex < 0 ? null : Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                RowClick?.Invoke(this, new RowClickEventArgs(e, e.RowIndex));
                RowCellClick?.Invoke(this, new RowCellClickEventArgs(e, e.RowIndex, column, column == null ? null : GetRowCellValue(e.RowIndex, column)));
            };
            grid.CellMouseClick += click;
            grid.CellMouseDoubleClick += click;
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || RowStyle == null) return;
                // The handler gets the row's appearance starting from the cell's font (the grid's), as DevExpress gives it.
                var args = new RowStyleEventArgs(e.RowIndex);
                args.Appearance.Font = e.CellStyle.Font ?? grid.Font;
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
            AttachMore(grid);
            AttachAdministration(grid);
        }
        partial void AttachMore(DataGridView grid);
        partial void AttachAdministration(DataGridView grid);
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
            DataGridViewCellMouseEventHandler click = (s, e) => { if (e.RowIndex >= 0 && GridControl?.MainView == this) CardClick?.Invoke(this, new DevExpress.XtraGrid.Views.Layout.Events.CardClickEventArgs { RowHandle = e.RowIndex, Button = e.Button, Clicks = e.Clicks }); };
            grid.CellMouseClick += click;
            grid.CellMouseDoubleClick += click;
            // A card is a row: its caption, as the handlers give it, shows in the row's header (widened to fit it).
            grid.RowPrePaint += (s, e) =>
            {
                if (e.RowIndex < 0 || GridControl?.MainView != this) return;
                var args = new DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCustomDrawCardCaptionEventArgs { RowHandle = e.RowIndex, CardCaption = string.Empty };
                CustomDrawCardCaption?.Invoke(this, args);
                var header = grid.Rows[e.RowIndex].HeaderCell;
                string caption = args.Handled ? string.Empty : args.CardCaption ?? string.Empty;
                if (!Equals(header.Value, caption)) header.Value = caption;
                int width = TextRenderer.MeasureText(caption, grid.RowHeadersDefaultCellStyle.Font ?? grid.Font).Width + 24;
                if (width > grid.RowHeadersWidth) grid.RowHeadersWidth = width;
            };
            // A field's value shows as its cell's text, as the handlers give it (formatting has no graphics to draw on; a handled value is left blank).
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || GridControl?.MainView != this || CustomDrawCardFieldValue == null) return;
                var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                if (column == null) return;
                string shown = e.Value == null ? string.Empty : TypeDescriptor.GetConverter(e.Value).ConvertToString(e.Value);
                var args = new RowCellCustomDrawEventArgs(e.RowIndex, column, GetRowCellValue(e.RowIndex, column), null, Rectangle.Empty) { DisplayText = shown };
                CustomDrawCardFieldValue(this, args);
                if (!args.Handled && args.DisplayText == shown) return;
                e.Value = args.Handled ? string.Empty : args.DisplayText;
                e.FormattingApplied = true;
            };
        }
    }
}

namespace DevExpress.XtraBars
{
    public partial class PopupMenu { public event CancelEventHandler BeforePopup; internal bool RaiseBeforePopup() { var a = new CancelEventArgs(); BeforePopup?.Invoke(this, a); return !a.Cancel; } }
}

namespace DevExpress.XtraVerticalGrid.Rows
{
    public partial class VGridOptionsRow { public bool AllowFocus { get; set; } = true; }

    public partial class RowProperties
    {
        private readonly BaseRow row;
        internal RowProperties(BaseRow row) { this.row = row; }
        public string Caption { get { return row.CaptionLabel.Text; } set { row.CaptionLabel.Text = value; } }
        public string FieldName { get; set; }
    }

    /// <summary>The look of a row; a reset gives the grid's colors back.</summary>
    public partial class RowAppearance
    {
        private readonly BaseRow row;
        internal RowAppearance(BaseRow row) { this.row = row; }
        public Color BackColor { get { return row.Editor.BackColor; } set { row.Editor.BackColor = value; row.CaptionLabel.BackColor = value; } }
        public void Reset() { row.Editor.ResetBackColor(); row.CaptionLabel.ResetBackColor(); }
    }

    public partial class BaseRow
    {
        public BaseRow() { Properties = new RowProperties(this); Appearance = new RowAppearance(this); }
        internal Label CaptionLabel { get; } = new Label { AutoSize = true, Anchor = AnchorStyles.Left };
        internal TextBox Editor { get; } = new TextBox { Dock = DockStyle.Fill };
        public string Name { get; set; }
        public int Index { get; internal set; } = -1;
        public RowProperties Properties { get; }
        public RowAppearance Appearance { get; }
        public VGridOptionsRow OptionsRow { get; } = new VGridOptionsRow();
    }

    public partial class EditorRow : BaseRow { }

    public partial class VGridRows : Collection<BaseRow>
    {
        private readonly VGridControl grid;
        internal VGridRows(VGridControl grid) { this.grid = grid; }
        public BaseRow this[string name] => this.FirstOrDefault(r => r.Name == name);
        public void AddRange(BaseRow[] rows) { foreach (var r in rows) Add(r); }
        protected override void InsertItem(int index, BaseRow item)
        {
            base.InsertItem(index, item);
            item.Index = index;
            grid.Place(item);
        }
    }
}

namespace DevExpress.XtraVerticalGrid.Events
{
    public partial class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(DevExpress.XtraVerticalGrid.Rows.BaseRow row, DevExpress.XtraVerticalGrid.Rows.BaseRow oldRow) { Row = row; OldRow = oldRow; }
        public DevExpress.XtraVerticalGrid.Rows.BaseRow Row { get; }
        public DevExpress.XtraVerticalGrid.Rows.BaseRow OldRow { get; }
    }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem
    {
        /// <summary>The editor losing focus.</summary>
        public event EventHandler Leave { add { OwnerEdit.Leave += value; } remove { OwnerEdit.Leave -= value; } }
    }

    public partial class RepositoryItemPopupContainerEdit
    {
        /// <summary>The control shown in the drop-down.</summary>
        public Control PopupControl { get; set; }
    }
}

namespace DevExpress.XtraScheduler
{
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
    public delegate void AppointmentFormEventHandler(object sender, AppointmentFormEventArgs e);

    public partial class SchedulerControl
    {
        private ListView list;

        /// <summary>Right click: the menu, after the handlers had it. Double click on an appointment: its edit form.</summary>
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event AppointmentFormEventHandler EditAppointmentFormShowing;

        private ListView List
        {
            get
            {
                if (list != null) return list;
                list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
                list.Columns.Add("Start", 140); list.Columns.Add("End", 140); list.Columns.Add("Subject", 300);
                list.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) ShowMenu(e.Location); };
                list.DoubleClick += (s, e) => { if (list.SelectedItems.Count > 0) ShowEditForm((Appointment)list.SelectedItems[0].Tag); };
                Controls.Add(list);
                return list;
            }
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); RefreshData(); }

        /// <summary>Lists the storage's appointments in start order.</summary>
        public void RefreshData()
        {
            List.BeginUpdate();
            List.Items.Clear();
            if (Storage != null)
                foreach (var apt in Storage.Appointments.Items.OrderBy(a => a.Start))
                    List.Items.Add(new ListViewItem(new[] { apt.Start.ToString("g"), apt.End.ToString("g"), apt.Subject }) { Tag = apt });
            List.EndUpdate();
        }

        private void ShowMenu(Point location)
        {
            var menu = new SchedulerPopupMenu { Id = List.SelectedItems.Count > 0 ? SchedulerMenuItemId.AppointmentMenu : SchedulerMenuItemId.DefaultMenu };
            if (menu.Id == SchedulerMenuItemId.DefaultMenu)
            {
                if (OptionsCustomization.AllowAppointmentCreate != UsedAppointmentType.None)
                {
                    menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.NewAppointment, Caption = "New Appointment" });
                    menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.NewAllDayEvent, Caption = "New All Day Event" });
                    menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.NewRecurringAppointment, Caption = "New Recurring Appointment" });
                }
                menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.GotoToday, Caption = "Go to Today" });
            }
            else
            {
                menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.OpenAppointment, Caption = "Open" });
                if (OptionsCustomization.AllowAppointmentDelete != UsedAppointmentType.None) menu.Items.Add(new SchedulerMenuItem { Id = SchedulerMenuItemId.DeleteAppointment, Caption = "Delete" });
            }
            foreach (SchedulerMenuItem item in menu.Items.OfType<SchedulerMenuItem>().ToList()) item.Click += (s, e) => RunMenuItem(item.Id);
            var args = new PopupMenuShowingEventArgs(menu);
            PopupMenuShowing?.Invoke(this, args);
            if (args.Menu != null && args.Menu.Items.Count > 0) args.Menu.Show(List, location);
        }

        private void RunMenuItem(SchedulerMenuItemId id)
        {
            var selected = List.SelectedItems.Count > 0 ? (Appointment)List.SelectedItems[0].Tag : null;
            switch (id)
            {
                case SchedulerMenuItemId.OpenAppointment: if (selected != null) ShowEditForm(selected); break;
                case SchedulerMenuItemId.DeleteAppointment: if (selected != null) { Storage.Appointments.Remove(selected); RefreshData(); } break;
                case SchedulerMenuItemId.GotoToday: Start = DateTime.Today; break;
                case SchedulerMenuItemId.NewAppointment:
                case SchedulerMenuItemId.NewAllDayEvent:
                case SchedulerMenuItemId.NewRecurringAppointment:
                    var apt = Storage.CreateAppointment(AppointmentType.Normal); apt.Start = Start.Date.AddHours(DateTime.Now.Hour); apt.Duration = TimeSpan.FromMinutes(30); apt.AllDay = id == SchedulerMenuItemId.NewAllDayEvent;
                    ShowEditForm(apt); // the form's OK puts it into the storage; a cancelled one stays out
                    break;
            }
        }

        /// <summary>The edit form of an appointment: the handlers' own when they set Handled, else the stand-in's AppointmentForm.</summary>
        public DialogResult ShowEditForm(Appointment apt)
        {
            var args = new AppointmentFormEventArgs(apt);
            EditAppointmentFormShowing?.Invoke(this, args);
            if (args.Handled) { RefreshData(); return DialogResult.OK; }
            using (var form = new DevExpress.XtraScheduler.UI.AppointmentForm(this, apt))
            {
                var result = form.ShowDialog(this);
                RefreshData();
                return result;
            }
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public enum TimeEditStyle { Default, SpinButtons, TouchUI }

    public partial class RepositoryItem
    {
        /// <summary>How values are shown and how they are written while editing.</summary>
        public DevExpress.Utils.FormatInfo DisplayFormat { get; } = new DevExpress.Utils.FormatInfo();
        public DevExpress.Utils.FormatInfo EditFormat { get; } = new DevExpress.Utils.FormatInfo();
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.XtraEditors.Controls.EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public bool AutoHeight { get; set; } = true;
        public string NullText { get; set; } = string.Empty;
        /// <summary>A read-only editor takes no input.</summary>
        public bool ReadOnly
        {
            get { return OwnerEdit is TextBoxBase t ? t.ReadOnly : !OwnerEdit.Enabled; }
            set { if (OwnerEdit is TextBoxBase t) t.ReadOnly = value; else OwnerEdit.Enabled = !value; }
        }
    }

    public partial class RepositoryItemTextEdit
    {
        /// <summary>The editor's buttons (a plain text editor shows none; date and time editors keep their drop-down here).</summary>
        public DevExpress.XtraEditors.Controls.EditorButtonCollection Buttons { get; } = new DevExpress.XtraEditors.Controls.EditorButtonCollection();
        public TimeEditStyle TimeEditStyle { get; set; }
        public int MaxLength { get { return OwnerEdit is TextBoxBase t ? t.MaxLength : 0; } set { if (OwnerEdit is TextBoxBase t) t.MaxLength = value <= 0 ? 32767 : value; } }
        public char PasswordChar { get { return OwnerEdit is TextBox t ? t.PasswordChar : '\0'; } set { if (OwnerEdit is TextBox t) t.PasswordChar = value; } }
        /// <summary>The time part of a date editor.</summary>
        public RepositoryItemTextEdit CalendarTimeProperties => this;
    }

    public partial class RepositoryItemComboBox
    {
        public DevExpress.XtraEditors.Controls.TextEditStyles TextEditStyle
        {
            get { return OwnerEdit is ComboBox c && c.DropDownStyle == ComboBoxStyle.DropDownList ? DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor : DevExpress.XtraEditors.Controls.TextEditStyles.Standard; }
            set { if (OwnerEdit is ComboBox c) c.DropDownStyle = value == DevExpress.XtraEditors.Controls.TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList; }
        }
        public bool Sorted { get { return OwnerEdit is ComboBox c && c.Sorted; } set { if (OwnerEdit is ComboBox c) c.Sorted = value; } }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum AutoCompleteType { Default, None, Strong, Optimistic }

    public partial class MaskProperties
    {
        public bool BeepOnError { get; set; }
        public AutoCompleteType AutoComplete { get; set; }
        public bool ShowPlaceHolders { get; set; } = true;
        public char PlaceHolder { get; set; } = '_';
        public bool IgnoreMaskBlank { get; set; } = true;
        public bool SaveLiteral { get; set; } = true;
    }
}

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
}

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }
}

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class OptionsColumn
    {
        internal GridColumn Column;
        bool allowEdit = true, allowSize = true, readOnly;
        public bool AllowEdit { get { return allowEdit; } set { allowEdit = value; Column?.ApplyOptions(); } }
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; Column?.ApplyOptions(); } }
        public bool AllowSize { get { return allowSize; } set { allowSize = value; Column?.ApplyOptions(); } }
        public bool AllowFocus { get; set; } = true;
        public DevExpress.Utils.DefaultBoolean AllowGroup { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        public DevExpress.Utils.DefaultBoolean AllowSort { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        public DevExpress.Utils.DefaultBoolean AllowMerge { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        public bool AllowIncrementalSearch { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowShowHide { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
    }

    public partial class OptionsColumnFilter
    {
        public bool AllowAutoFilter { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowFilterModeChanging { get; set; } = true;
        public bool ImmediateUpdateAutoFilter { get; set; } = true;
        public bool ImmediateUpdatePopupDateFilterOnCheck { get; set; } = true;
        public bool ImmediateUpdatePopupDateFilterOnDateChange { get; set; } = true;
        public bool ShowAllTableValuesInCheckedFilterPopup { get; set; } = true;
    }

    public partial class GridColumn
    {
        OptionsColumn optionsColumn;
        DevExpress.Data.ColumnSortOrder sortOrder;
        public OptionsColumn OptionsColumn => optionsColumn ?? (optionsColumn = new OptionsColumn { Column = this });
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public DevExpress.Utils.FormatInfo DisplayFormat { get; } = new DevExpress.Utils.FormatInfo();
        public DevExpress.Utils.AppearanceObject AppearanceCell { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject AppearanceHeader { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.XtraGrid.ColumnSortMode SortMode { get; set; }
        public int SortIndex { get; set; } = -1;
        public int GroupIndex { get; set; } = -1;
        public Type ColumnType => (View?.Grid?.DataSource as DataTable)?.Columns[FieldName]?.DataType ?? typeof(object);
        /// <summary>Sorts the shown rows by this column.</summary>
        public DevExpress.Data.ColumnSortOrder SortOrder
        {
            get { return sortOrder; }
            set
            {
                sortOrder = value;
                if (SortIndex < 0 && value != DevExpress.Data.ColumnSortOrder.None) SortIndex = 0;
                var grid = View?.Grid;
                if (grid != null && Shown != null && Shown.DataGridView == grid && value != DevExpress.Data.ColumnSortOrder.None && grid.DataSource != null)
                    grid.Sort(Shown, value == DevExpress.Data.ColumnSortOrder.Ascending ? ListSortDirection.Ascending : ListSortDirection.Descending);
            }
        }
        public void UnGroup() => GroupIndex = -1;
        public void ClearFilter() { if (View?.Grid?.DataSource is DataTable t) t.DefaultView.RowFilter = string.Empty; else if (View?.Grid?.DataSource is DataView v) v.RowFilter = string.Empty; }
        public void BestFit() => Shown?.DataGridView?.AutoResizeColumn(Shown.Index, DataGridViewAutoSizeColumnMode.AllCells);
        internal void ApplyOptions()
        {
            if (Shown == null) return;
            Shown.ReadOnly = !OptionsColumn.AllowEdit || OptionsColumn.ReadOnly;
            Shown.Resizable = OptionsColumn.AllowSize && !OptionsColumn.FixedWidth ? DataGridViewTriState.True : DataGridViewTriState.False;
            Shown.SortMode = OptionsColumn.AllowSort == DevExpress.Utils.DefaultBoolean.False ? DataGridViewColumnSortMode.NotSortable : DataGridViewColumnSortMode.Automatic;
            if (DisplayFormat.FormatType != DevExpress.Utils.FormatType.None && !string.IsNullOrEmpty(DisplayFormat.FormatString)) Shown.DefaultCellStyle.Format = DisplayFormat.FormatString;
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow, ShowForFocusedCell, ShowOnlyInEditor }

    public partial class ColumnViewOptionsView
    {
        internal ColumnView View;
        bool oddRow, showIndicator = true, columnAutoWidth = true;
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowHeaderPanel { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get { return oddRow; } set { oddRow = value; View?.ApplyOptions(); } }
        public bool ShowIndicator { get { return showIndicator; } set { showIndicator = value; View?.ApplyOptions(); } }
        public bool ColumnAutoWidth { get { return columnAutoWidth; } set { columnAutoWidth = value; View?.ApplyOptions(); } }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool AllowHotTrackFields { get; set; } = true;
        public bool ShowCardExpandButton { get; set; } = true;
        public bool ShowCardLines { get; set; } = true;
        public bool ShowFieldHints { get; set; } = true;
        public object CardArrangeRule { get; set; }
        public object ContentAlignment { get; set; }
        public DevExpress.XtraGrid.Views.Layout.LayoutViewMode ViewMode { get; set; }
    }

    public partial class ColumnViewOptionsBehavior
    {
        internal ColumnView View;
        bool editable = true, readOnly;
        public bool Editable { get { return editable; } set { editable = value; View?.ApplyOptions(); } }
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; View?.ApplyOptions(); } }
        public DevExpress.Utils.DefaultBoolean AllowAddRows { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        public DevExpress.Utils.DefaultBoolean AllowDeleteRows { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        public bool AllowExpandCollapse { get; set; } = true;
        public bool AllowPanCards { get; set; } = true;
        public bool AllowRuntimeCustomization { get; set; } = true;
        public bool AllowSwitchViewModes { get; set; } = true;
        public object EditorShowMode { get; set; }
        public string ClientTimeZoneId { get; set; }
    }

    public partial class ColumnViewOptionsSelection
    {
        internal ColumnView View;
        bool multiSelect;
        public bool MultiSelect { get { return multiSelect; } set { multiSelect = value; View?.ApplyOptions(); } }
        public object MultiSelectMode { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
    }

    public partial class ColumnViewOptionsCustomization
    {
        public bool AllowColumnResizing { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowRowSizing { get; set; }
        public bool AllowSort { get; set; } = true;
    }

    public partial class ColumnViewOptionsFilter
    {
        public bool AllowFilterEditor { get; set; } = true;
        public object DefaultFilterEditorView { get; set; }
    }

    public partial class ColumnViewOptionsFind
    {
        public int FindDelay { get; set; } = 1000;
        public string FindFilterColumns { get; set; } = "*";
        public object FindMode { get; set; }
        public bool ShowFindButton { get; set; } = true;
        public bool ShowClearButton { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
    }

    public partial class ColumnViewOptionsMenu { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; public bool EnableGroupPanelMenu { get; set; } = true; }
    public partial class ColumnViewOptionsDetail { public bool EnableMasterViewMode { get; set; } = true; }

    /// <summary>The view's appearances: rows, cells and headers.</summary>
    public partial class ColumnViewAppearances
    {
        public DevExpress.Utils.AppearanceObject Row { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject EvenRow { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject OddRow { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject FocusedCell { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject FocusedRow { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject SelectedRow { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject HeaderPanel { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject Header { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject HeaderActive { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject HeaderHotTracked { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject GroupRow { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject PageClient { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject Empty { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class ColumnView
    {
        ColumnViewOptionsView optionsView;
        ColumnViewOptionsBehavior optionsBehavior;
        ColumnViewOptionsSelection optionsSelection;
        public ColumnViewOptionsView OptionsView => optionsView ?? (optionsView = new ColumnViewOptionsView { View = this });
        public ColumnViewOptionsBehavior OptionsBehavior => optionsBehavior ?? (optionsBehavior = new ColumnViewOptionsBehavior { View = this });
        public ColumnViewOptionsSelection OptionsSelection => optionsSelection ?? (optionsSelection = new ColumnViewOptionsSelection { View = this });
        public ColumnViewOptionsCustomization OptionsCustomization { get; } = new ColumnViewOptionsCustomization();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public ColumnViewOptionsMenu OptionsMenu { get; } = new ColumnViewOptionsMenu();
        public ColumnViewOptionsDetail OptionsDetail { get; } = new ColumnViewOptionsDetail();
        public ColumnViewAppearances Appearance { get; } = new ColumnViewAppearances();
        public int RowHeight { get { return Grid?.RowTemplate.Height ?? -1; } set { if (Grid != null && value > 0) Grid.RowTemplate.Height = value; } }

        string listFilter;
        IList filtered;
        /// <summary>The row filter, in DataView syntax: of the bound table's view, or of a list's items (see Filtered).</summary>
        public string ActiveFilterString
        {
            get { return (Grid?.DataSource as DataTable)?.DefaultView.RowFilter ?? (Grid?.DataSource as DataView)?.RowFilter ?? listFilter ?? string.Empty; }
            set { if (Grid?.DataSource is DataTable t) t.DefaultView.RowFilter = value ?? string.Empty; else if (Grid?.DataSource is DataView v) v.RowFilter = value ?? string.Empty; else { listFilter = value; GridControl?.RefreshDataSource(); } ShowFilterPanel(); }
        }

        /// <summary>
        /// Under a filter, the list of a list's items (not a table's rows) that it lets through, in their order, filled anew on
        /// each call: as for a table, the filter selects from a table that holds each item's properties as a row. Null without one.
        /// </summary>
        internal IList Filtered(object source)
        {
            if (string.IsNullOrEmpty(listFilter) || !(source is IList items) || source is DataView) return null;
            var all = items.Cast<object>().ToList();
            var type = source.GetType().GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>))?.GetGenericArguments()[0] ?? typeof(object);
            var properties = TypeDescriptor.GetProperties(type).Cast<PropertyDescriptor>().ToList();
            var table = new DataTable();
            foreach (var p in properties) table.Columns.Add(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType);
            foreach (var item in all) table.Rows.Add(properties.Select(p => p.GetValue(item) ?? DBNull.Value).ToArray());
            var passed = new HashSet<DataRow>(table.Select(listFilter));
            if (filtered?.GetType().GetGenericArguments()[0] != type) filtered = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(type));
            filtered.Clear();
            for (int i = 0; i < all.Count; i++) if (passed.Contains(table.Rows[i])) filtered.Add(all[i]);
            return filtered;
        }

        public int ViewRowHandleToDataSourceIndex(int rowHandle) => GetDataSourceRowIndex(rowHandle);

        /// <summary>Writes the columns' order, widths, visibility and sorting as lines of text.</summary>
        public void SaveLayoutToStream(System.IO.Stream stream)
        {
            var w = new System.IO.StreamWriter(stream);
            foreach (var c in Columns) w.WriteLine(string.Join("\t", c.FieldName, c.VisibleIndex, c.Width, c.Visible, (int)c.SortOrder));
            w.Flush();
        }

        /// <summary>Reads what SaveLayoutToStream wrote; columns not named in it stay as they are.</summary>
        public void RestoreLayoutFromStream(System.IO.Stream stream)
        {
            var r = new System.IO.StreamReader(stream);
            string line;
            while ((line = r.ReadLine()) != null)
            {
                var p = line.Split('\t');
                if (p.Length < 5) continue;
                var c = Columns.FirstOrDefault(x => x.FieldName == p[0]);
                if (c == null) continue;
                c.Width = int.Parse(p[2]);
                c.VisibleIndex = int.Parse(p[1]);
                c.Visible = bool.Parse(p[3]);
                c.SortOrder = (DevExpress.Data.ColumnSortOrder)int.Parse(p[4]);
            }
            Bind();
        }

        internal void ApplyOptions()
        {
            var grid = Grid;
            if (grid == null) return;
            grid.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
            grid.MultiSelect = OptionsSelection.MultiSelect;
            grid.RowHeadersVisible = OptionsView.ShowIndicator;
            grid.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            grid.AlternatingRowsDefaultCellStyle.BackColor = OptionsView.EnableAppearanceOddRow && !Appearance.OddRow.BackColor.IsEmpty ? Appearance.OddRow.BackColor : grid.DefaultCellStyle.BackColor;
        }
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public enum LayoutViewMode { SingleRecord, Row, Column, MultiRow, MultiColumn, Carousel }
}

namespace DevExpress.XtraGrid
{
    public partial class ViewRepositoryCollection : Collection<DevExpress.XtraGrid.Views.Base.BaseView>
    {
        public void AddRange(DevExpress.XtraGrid.Views.Base.BaseView[] views) { foreach (var v in views) Add(v); }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public partial class CheckedListBoxItem : ListBoxItem
    {
        public CheckedListBoxItem() { }
        public CheckedListBoxItem(object value, string description = null, CheckState checkState = CheckState.Unchecked) { Value = value; Description = description; CheckState = checkState; }
        public string Description { get; set; }
        public CheckState CheckState { get; set; }
        public bool Enabled { get; set; } = true;
        public override string ToString() => Description ?? Convert.ToString(Value);
    }

    public partial class CheckedListBoxItemCollection : Collection<CheckedListBoxItem>
    {
        public void Add(object value, bool isChecked) => Add(new CheckedListBoxItem(value, null, isChecked ? CheckState.Checked : CheckState.Unchecked));
        public void AddRange(CheckedListBoxItem[] items) { foreach (var i in items) Add(i); }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemCheckedComboBoxEdit : RepositoryItemButtonEdit
    {
        object dataSource;
        public RepositoryItemCheckedComboBoxEdit(Control owner) : base(owner) { }
        public RepositoryItemCheckedComboBoxEdit() : base(new CheckedComboBoxEdit()) { }
        public DevExpress.XtraEditors.Controls.CheckedListBoxItemCollection Items { get; } = new DevExpress.XtraEditors.Controls.CheckedListBoxItemCollection();
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }
        public char SeparatorChar { get; set; } = ',';
        /// <summary>Fills the items from a list: one unchecked item per element (its ValueMember as value, its DisplayMember as text).</summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = value;
                Items.Clear();
                if (value is IEnumerable list)
                    foreach (var o in list)
                    {
                        object v = string.IsNullOrEmpty(ValueMember) ? o : TypeDescriptor.GetProperties(o)[ValueMember]?.GetValue(o) ?? o;
                        string d = string.IsNullOrEmpty(DisplayMember) ? Convert.ToString(o) : Convert.ToString(TypeDescriptor.GetProperties(o)[DisplayMember]?.GetValue(o));
                        Items.Add(new DevExpress.XtraEditors.Controls.CheckedListBoxItem(v, d));
                    }
                (OwnerEdit as CheckedComboBoxEdit)?.ShowChecked();
            }
        }
    }

    public partial class RepositoryItemTrackBar : RepositoryItem
    {
        public RepositoryItemTrackBar(TrackBar owner) : base(owner) { }
        TrackBar Bar => (TrackBar)OwnerEdit;
        public int Maximum { get { return Bar.Maximum; } set { Bar.Maximum = value; } }
        public int Minimum { get { return Bar.Minimum; } set { Bar.Minimum = value; } }
        public int LargeChange { get { return Bar.LargeChange; } set { Bar.LargeChange = value; } }
        public int SmallChange { get { return Bar.SmallChange; } set { Bar.SmallChange = value; } }
        public int TickFrequency { get { return Bar.TickFrequency; } set { Bar.TickFrequency = value; } }
        public Orientation Orientation { get { return Bar.Orientation; } set { Bar.Orientation = value; } }
        public TickStyle TickStyle { get { return Bar.TickStyle; } set { Bar.TickStyle = value; } }
        public bool ShowValueToolTip { get; set; }
        public bool ShowLabels { get; set; }
        public DevExpress.Utils.AppearanceObject LabelAppearance { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class RepositoryItemProgressBar : RepositoryItem
    {
        public RepositoryItemProgressBar(ProgressBar owner) : base(owner) { }
        ProgressBar Bar => (ProgressBar)OwnerEdit;
        public int Maximum { get { return Bar.Maximum; } set { Bar.Maximum = value; } }
        public int Minimum { get { return Bar.Minimum; } set { Bar.Minimum = value; } }
        public int Step { get { return Bar.Step; } set { Bar.Step = value; } }
        public bool ShowTitle { get; set; }
        public bool PercentView { get; set; } = true;
    }

    public partial class RepositoryItemToggleSwitch : RepositoryItem
    {
        string onText = "On", offText = "Off";
        public RepositoryItemToggleSwitch(CheckBox owner) : base(owner) { ShowText(); }
        public string OnText { get { return onText; } set { onText = value; ShowText(); } }
        public string OffText { get { return offText; } set { offText = value; ShowText(); } }
        internal void ShowText() => OwnerEdit.Text = ((CheckBox)OwnerEdit).Checked ? onText : offText;
    }
}

namespace DevExpress.Utils
{
    public partial class SuperToolTip
    {
        /// <summary>The tip's lines as one text.</summary>
        public override string ToString() => string.Join(Environment.NewLine, Items);
        static readonly ToolTip shared = new ToolTip();
        /// <summary>Shows the tip when the mouse rests on the control.</summary>
        internal static void Attach(Control control, Func<SuperToolTip> tip)
        {
            control.MouseHover += (s, e) => { var t = tip(); if (t != null && t.Items.Count > 0) shared.Show(t.ToString(), control, control.Width / 2, control.Height, 4000); };
            control.MouseLeave += (s, e) => shared.Hide(control);
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class SimpleButton
    {
        public SimpleButton() { DevExpress.Utils.SuperToolTip.Attach(this, () => SuperTip); }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.DefaultBoolean ShowFocusRectangle { get { return showFocus; } set { showFocus = value; } }
        DevExpress.Utils.DefaultBoolean showFocus = DevExpress.Utils.DefaultBoolean.Default;
        protected override bool ShowFocusCues => showFocus != DevExpress.Utils.DefaultBoolean.False && base.ShowFocusCues;
        /// <summary>NoBorder gives a flat button without border.</summary>
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get { return borderStyle; } set { borderStyle = value; ApplyBorder(); } }
        public DevExpress.XtraEditors.Controls.BorderStyles ButtonStyle { get { return borderStyle; } set { borderStyle = value; ApplyBorder(); } }
        DevExpress.XtraEditors.Controls.BorderStyles borderStyle;
        void ApplyBorder()
        {
            bool flat = borderStyle == DevExpress.XtraEditors.Controls.BorderStyles.NoBorder || borderStyle == DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat || borderStyle == DevExpress.XtraEditors.Controls.BorderStyles.Flat;
            FlatStyle = flat ? FlatStyle.Flat : FlatStyle.Standard;
            if (flat) FlatAppearance.BorderSize = borderStyle == DevExpress.XtraEditors.Controls.BorderStyles.NoBorder ? 0 : 1;
        }
        /// <summary>Where the image sits on the button.</summary>
        public ImageLocation ImageLocation
        {
            get { return imageLocation; }
            set
            {
                imageLocation = value;
                switch (value)
                {
                    case ImageLocation.MiddleLeft: ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = TextImageRelation.ImageBeforeText; break;
                    case ImageLocation.MiddleRight: ImageAlign = ContentAlignment.MiddleRight; TextImageRelation = TextImageRelation.TextBeforeImage; break;
                    case ImageLocation.TopCenter: ImageAlign = ContentAlignment.TopCenter; TextImageRelation = TextImageRelation.ImageAboveText; break;
                    case ImageLocation.BottomCenter: ImageAlign = ContentAlignment.BottomCenter; TextImageRelation = TextImageRelation.TextAboveImage; break;
                    default: ImageAlign = ContentAlignment.MiddleCenter; TextImageRelation = TextImageRelation.Overlay; break;
                }
            }
        }
        ImageLocation imageLocation;
        protected override void OnPaint(PaintEventArgs e)
        {
            Appearance.ApplyTo(this);
            base.OnPaint(e);
        }
    }

    public enum LabelLineOrientation { Default, Horizontal, Vertical }

    public partial class LabelControl
    {
        public bool AllowHtmlString { get; set; }
        /// <summary>A line label (no text) draws its line across or down.</summary>
        public LabelLineOrientation LineOrientation { get; set; }
    }

    public partial class TextEdit
    {
        static ErrorProvider errors;
        public DevExpress.Utils.SuperToolTip SuperTip { get { return superTip; } set { if (superTip == null && value != null) DevExpress.Utils.SuperToolTip.Attach(this, () => superTip); superTip = value; } }
        DevExpress.Utils.SuperToolTip superTip;
        public ErrorIconAlignment ErrorIconAlignment { get { return errorIconAlignment; } set { errorIconAlignment = value; if (errors != null) errors.SetIconAlignment(this, value); } }
        ErrorIconAlignment errorIconAlignment = ErrorIconAlignment.MiddleRight;
        /// <summary>A text set here shows the error icon beside the editor; an empty text clears it.</summary>
        public string ErrorText
        {
            get { return errors?.GetError(this) ?? string.Empty; }
            set { if (errors == null) errors = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink }; errors.SetIconAlignment(this, errorIconAlignment); errors.SetError(this, value ?? string.Empty); }
        }
    }

    public partial class XtraForm
    {
        private DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel;
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new DevExpress.LookAndFeel.UserLookAndFeel(this));
    }
}

namespace DevExpress.LookAndFeel
{
    public partial class UserLookAndFeel
    {
        /// <summary>The look and feel in force: the parent's unless this one has its own.</summary>
        public UserLookAndFeel ActiveLookAndFeel => UseDefaultLookAndFeel ? ParentLookAndFeel : this;
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public string SkinName { get; set; } = "DevExpress Style";
        public string ActiveSkinName => ActiveLookAndFeel == this ? SkinName : ActiveLookAndFeel.ActiveSkinName;
        public void SetSkinStyle(string skinName) { SkinName = skinName; UseDefaultLookAndFeel = false; }
    }
}

namespace DevExpress.XtraBars.Navigation
{
    public partial class AccordionControlElement
    {
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
        public Image Image { get { return ImageOptions.Image; } set { ImageOptions.Image = value; } }
    }
}

namespace DevExpress.XtraBars
{
    public partial class BarManager
    {
        /// <summary>The dock areas of the form; their bars go to the form's edges.</summary>
        public Collection<BarDockControl> DockControls { get; } = new Collection<BarDockControl>();
        public bool ShowFullMenus { get; set; }
    }
}

namespace DevExpress.XtraScheduler.UI
{
    /// <summary>The resources of an appointment, as a list of check boxes.</summary>
    public partial class AppointmentResourcesEdit : DevExpress.XtraEditors.PanelControl
    {
        public AppointmentResourcesEdit() { Properties = new DevExpress.XtraEditors.Repository.RepositoryItem(this); Controls.Add(ResourcesCheckedListBoxControl); }
        public DevExpress.XtraEditors.Repository.RepositoryItem Properties { get; }
        public DevExpress.XtraEditors.CheckedListBoxControl ResourcesCheckedListBoxControl { get; } = new DevExpress.XtraEditors.CheckedListBoxControl { Dock = DockStyle.Fill };
    }
}


namespace DevExpress.XtraEditors
{
    public partial class XtraUserControl
    {
        /// <summary>The control's colors and font; applied when the control is shown.</summary>
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        protected override void OnCreateControl() { Appearance.ApplyTo(this); base.OnCreateControl(); }
    }
}

namespace DevExpress.Utils
{
    /// <summary>The lines of a tip: titles, texts and separators (a separator is an empty line).</summary>
    public partial class ToolTipItemCollection : List<string>
    {
        public void AddTitle(string title) => Add(title);
        public void AddSeparator() => Add(string.Empty);
    }
}

namespace DevExpress.XtraGrid
{
    public enum ColumnFilterMode { Value, DisplayText }
}

namespace DevExpress.XtraScheduler
{
    public partial class SchedulerPopupMenu
    {
        /// <summary>Takes the item with this ID out of the menu.</summary>
        public bool RemoveMenuItem(SchedulerMenuItemId id)
        {
            var item = Items.OfType<SchedulerMenuItem>().FirstOrDefault(i => i.Id == id);
            return item != null && Items.Remove(item);
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem
    {
        public object Tag { get; set; }
    }

    public partial class RepositoryItemCheckEdit
    {
        public DevExpress.Utils.DefaultBoolean AllowNullInput { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
    }

    public partial class RepositoryItemTextEdit
    {
        public DevExpress.Utils.DefaultBoolean AllowNullInput { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumn
    {
        public DevExpress.XtraGrid.ColumnFilterMode FilterMode { get; set; }
        public DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum ShowButtonMode { get; set; }
        /// <summary>The width that shows the header and every cell in full.</summary>
        public int GetBestWidth() => Shown?.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, true) ?? Width;
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnViewOptionsMenu { public bool ShowGroupSortSummaryItems { get; set; } = true; public bool ShowGroupSummaryEditorItem { get; set; } }
    public partial class ColumnViewOptionsCustomization { public bool AllowColumnMoving { get; set; } = true; public bool AllowQuickHideColumns { get; set; } = true; }
}


namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutType { Horizontal, Vertical }

    /// <summary>The space around an item's control, in pixels.</summary>
    public struct Padding
    {
        public Padding(int all) { Left = Right = Top = Bottom = all; }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int All { get { return Left == Right && Right == Top && Top == Bottom ? Left : -1; } set { Left = Right = Top = Bottom = value; } }
        internal System.Windows.Forms.Padding ToWinForms() => new System.Windows.Forms.Padding(Left, Top, Right, Bottom);
    }
}

namespace DevExpress.XtraLayout
{
    using DevExpress.XtraLayout.Utils;

    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }

    public partial class BaseLayoutItem
    {
        public string CustomizationFormText { get; set; }
        public int X { get { return Location.X; } set { Location = new Point(value, Location.Y); } }
        public int Y { get { return Location.Y; } set { Location = new Point(Location.X, value); } }
        public int Width { get { return Size.Width; } set { Size = new Size(value, Size.Height); OnSizeChanged(); } }
        public int Height { get { return Size.Height; } set { Size = new Size(Size.Width, value); OnSizeChanged(); } }
        protected virtual void OnSizeChanged() { }
    }

    public partial class LayoutControlItem
    {
        Padding padding;
        /// <summary>The space around the control: the control's margin in the layout's panel.</summary>
        public Padding Padding { get { return padding; } set { padding = value; if (control != null) control.Margin = value.ToWinForms(); } }
        public Size MinSize { get { return control?.MinimumSize ?? Size.Empty; } set { if (control != null) control.MinimumSize = value; } }
        public Size MaxSize { get { return control?.MaximumSize ?? Size.Empty; } set { if (control != null) control.MaximumSize = value; } }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        protected override void OnSizeChanged() { if (control != null && Width > 0 && Height > 0) control.Size = Size; }
        /// <summary>Takes the control out of the layout; the item stays.</summary>
        public void RemoveControl() { if (control != null) { control.Parent?.Controls.Remove(control); control = null; } }
    }

    public partial class LayoutControlGroup
    {
        public LayoutType DefaultLayoutType { get; set; } = LayoutType.Vertical;
        public DevExpress.Utils.DefaultBoolean EnableIndentsWithoutBorders { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
    }

    public partial class OptionsCustomizationForm { public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; } }

    public partial class LayoutControl
    {
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public bool AllowCustomization { get; set; } = true;
        /// <summary>Adds an item holding the control to the root group.</summary>
        public LayoutControlItem AddItem(string text, Control control) => Root.AddItem(text, control);
        /// <summary>Takes every item and control out of the layout.</summary>
        public void Clear() { Root.Items.Clear(); Controls.Clear(); }
        /// <summary>Sizes the panel's controls to their preferred sizes.</summary>
        public void BestFit() { foreach (Control c in Controls) if (c.AutoSize == false) c.Size = c.GetPreferredSize(Size.Empty); PerformLayout(); }
        /// <summary>The items changed: lays the panel out again in the items' order.</summary>
        public void LayoutChanged()
        {
            SuspendLayout();
            int i = 0;
            foreach (var item in Root.Items.OfType<LayoutControlItem>()) if (item.Control != null && Controls.Contains(item.Control)) Controls.SetChildIndex(item.Control, i++);
            ResumeLayout();
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public partial class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Glyph) { }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemTextEdit { public RepositoryItemTextEdit() : base(new TextBox()) { } }
    public partial class RepositoryItemComboBox { public RepositoryItemComboBox() : base(new ComboBox()) { } }
}

namespace DevExpress.Utils
{
    public partial class ToolTipController
    {
        public ToolTipController() { }
        public ToolTipController(IContainer container) { container?.Add(this); }
    }
}

namespace DevExpress.XtraScheduler
{
    public partial class SchedulerStorage
    {
        public SchedulerStorage() { }
        public SchedulerStorage(IContainer container) { container?.Add(this); }
    }
}

// What 072's calendars, layouts, card views, gauges, bars and settings pages call beyond the above.

namespace DevExpress.XtraScheduler
{
    public enum UsedAppointmentType { None, Recurring, NonRecurring, All, Custom }
    public enum SchedulerViewType { Day, Week, Month, Timeline, WorkWeek, FullWeek, Gantt, Agenda, Year }

    /// <summary>One time scale shown beside the day columns of a view.</summary>
    public partial class TimeRuler
    {
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
    }

    public partial class SchedulerViewBase
    {
        public SchedulerViewBase(SchedulerViewType type) { Type = type; }
        public SchedulerViewType Type { get; }
        public bool Enabled { get; set; } = true;
        public Collection<TimeRuler> TimeRulers { get; } = new Collection<TimeRuler>();
    }

    public partial class SchedulerViewRepository
    {
        public SchedulerViewBase DayView { get; } = new SchedulerViewBase(SchedulerViewType.Day);
        public SchedulerViewBase WorkWeekView { get; } = new SchedulerViewBase(SchedulerViewType.WorkWeek);
        public SchedulerViewBase FullWeekView { get; } = new SchedulerViewBase(SchedulerViewType.FullWeek);
        public SchedulerViewBase WeekView { get; } = new SchedulerViewBase(SchedulerViewType.Week);
        public SchedulerViewBase MonthView { get; } = new SchedulerViewBase(SchedulerViewType.Month);
        public SchedulerViewBase TimelineView { get; } = new SchedulerViewBase(SchedulerViewType.Timeline);
        public SchedulerViewBase GanttView { get; } = new SchedulerViewBase(SchedulerViewType.Gantt);
    }

    /// <summary>What the user may do with appointments; the menu offers only what is allowed.</summary>
    public partial class SchedulerOptionsCustomization
    {
        public UsedAppointmentType AllowAppointmentCopy { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentCreate { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDelete { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDrag { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDragBetweenResources { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentEdit { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentResize { get; set; } = UsedAppointmentType.All;
    }

    public partial class SchedulerOptionsBehavior { public string ClientTimeZoneId { get; set; } = TimeZoneInfo.Local.Id; }

    public partial class SchedulerControl
    {
        public SchedulerViewRepository Views { get; } = new SchedulerViewRepository();
        public SchedulerOptionsCustomization OptionsCustomization { get; } = new SchedulerOptionsCustomization();
        public SchedulerOptionsBehavior OptionsBehavior { get; } = new SchedulerOptionsBehavior();
        public SchedulerViewType ActiveViewType { get; set; } = SchedulerViewType.Day;
        /// <summary>Shows today.</summary>
        public void GoToToday() => Start = DateTime.Today;
        /// <summary>The appointments selected in the list.</summary>
        public AppointmentBaseCollection SelectedAppointments => new AppointmentBaseCollection(List.SelectedItems.Cast<ListViewItem>().Select(i => (Appointment)i.Tag));
    }

    public partial class DateNavigator : ISupportInitialize
    {
        public DateNavigatorAppearances CalendarAppearance { get; } = new DateNavigatorAppearances();
        public DevExpress.XtraEditors.Repository.RepositoryItemTextEdit CalendarTimeProperties { get; } = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
        public System.Windows.Forms.Padding CellPadding { get; set; }
        /// <summary>The first day of a week row, as a DayOfWeek (the calendar's own Day counts from Monday).</summary>
        public new DayOfWeek FirstDayOfWeek { get { return (DayOfWeek)(((int)base.FirstDayOfWeek + 1) % 7); } set { base.FirstDayOfWeek = (Day)(((int)value + 6) % 7); } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class DateNavigatorAppearances
    {
        /// <summary>Days with appointments: shown bold by the calendar.</summary>
        public DevExpress.Utils.AppearanceObject DayCellSpecial { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class AppointmentCustomFieldMapping
    {
        public AppointmentCustomFieldMapping(string name, string member) : this(name, member, FieldValueType.Object) { }
    }

    public partial class AppointmentStorage
    {
        /// <summary>Reloading from the data source is this storage's own list; kept as a setting.</summary>
        public bool AutoReload { get; set; }
        /// <summary>Takes every appointment out of the storage.</summary>
        public void Clear()
        {
            var removed = Items.ToArray();
            Items.Clear();
            foreach (var a in removed) a.Storage = null;
            if (removed.Length > 0) owner.Raise(owner.appointmentsDeleted, removed);
        }
    }

    public partial class Appointment
    {
        readonly AppointmentBaseCollection exceptions = new AppointmentBaseCollection();

        /// <summary>Takes over the other appointment's times, texts, custom fields and recurrence.</summary>
        public void Assign(Appointment source)
        {
            if (source == null) return;
            start = source.start; duration = source.duration; allDay = source.allDay; subject = source.subject; description = source.description;
            var fields = new CustomFieldCollection();
            foreach (var kv in source.CustomFields.Pairs) fields[kv.Key] = kv.Value;
            CustomFields = fields;
            if (source.RecurrenceInfo != null && RecurrenceInfo != null)
            {
                var r = source.RecurrenceInfo;
                RecurrenceInfo.Type = r.Type; RecurrenceInfo.Periodicity = r.Periodicity; RecurrenceInfo.WeekDays = r.WeekDays; RecurrenceInfo.DayNumber = r.DayNumber;
                RecurrenceInfo.Month = r.Month; RecurrenceInfo.Range = r.Range; RecurrenceInfo.OccurrenceCount = r.OccurrenceCount; RecurrenceInfo.End = r.End;
            }
            Changed();
        }

        /// <summary>The changed or deleted occurrences of a pattern.</summary>
        public AppointmentBaseCollection GetExceptions() => new AppointmentBaseCollection(exceptions);

        /// <summary>Makes the occurrence at recurrenceIndex a changed or deleted one of this pattern.</summary>
        public Appointment CreateException(AppointmentType type, int recurrenceIndex)
        {
            if (Type != AppointmentType.Pattern) return null;
            var occurrence = GetOccurrence(recurrenceIndex);
            var exception = new Appointment(type) { RecurrenceIndex = recurrenceIndex, Storage = Storage };
            if (occurrence != null) { exception.start = occurrence.start; exception.duration = occurrence.duration; exception.allDay = allDay; exception.subject = subject; exception.description = description; }
            exception.RecurrenceInfo = RecurrenceInfo;
            exceptions.RemoveAll(e => e.RecurrenceIndex == recurrenceIndex);
            exceptions.Add(exception);
            return exception;
        }
    }

    public partial class CustomFieldCollection { internal IEnumerable<KeyValuePair<string, object>> Pairs => values; }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GridMultiSelectMode { RowSelect, CellSelect, CheckBoxRowSelect }
    public enum GridMenuType { User, Summary, Column, Group, Row, AutoFilter }

    public partial class PopupMenuShowingEventArgs
    {
        /// <summary>The menu of a column header, or of a row.</summary>
        public GridMenuType MenuType => HitInfo != null && HitInfo.InColumn ? GridMenuType.Column : GridMenuType.Row;
    }

    public partial class RowClickEventArgs
    {
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo HitInfo => new DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo { HitPoint = Location, RowHandle = RowHandle };
    }

    public partial class GridView
    {
        /// <summary>What lies at the point of the grid: row, column or column header.</summary>
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo CalcHitInfo(Point pt)
        {
            var info = new DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo { HitPoint = pt };
            if (Grid == null) return info;
            var hit = Grid.HitTest(pt.X, pt.Y);
            if (hit.RowIndex >= 0) info.RowHandle = hit.RowIndex;
            if (hit.ColumnIndex >= 0) info.Column = Columns.FirstOrDefault(c => c.Shown == Grid.Columns[hit.ColumnIndex]);
            info.InColumn = hit.Type == DataGridViewHitTestType.ColumnHeader;
            return info;
        }
        /// <summary>The rows under a group row; the table view shows no group rows, so none.</summary>
        public int GetChildRowCount(int rowHandle) => 0;

        Form customizationForm;
        /// <summary>The column chooser: a window with a check box per column that shows or hides it.</summary>
        public Form CustomizationForm
        {
            get
            {
                if (customizationForm != null && !customizationForm.IsDisposed) return customizationForm;
                customizationForm = new Form { Text = "Customization", Size = new Size(220, 300), FormBorderStyle = FormBorderStyle.SizableToolWindow };
                var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
                foreach (var c in Columns) list.Items.Add(c, c.Visible);
                list.ItemCheck += (s, e) => ((GridColumn)list.Items[e.Index]).Visible = e.NewValue == CheckState.Checked;
                customizationForm.Controls.Add(list);
                return customizationForm;
            }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    /// <summary>A group row's painting information: its column, value and text.</summary>
    public partial class GridGroupRowInfo
    {
        public GridColumn Column { get; set; }
        public object EditValue { get; set; }
        public string GroupText { get; set; }
    }
}

namespace DevExpress.XtraGrid.Localization
{
    public enum GridStringId
    {
        MenuColumnSortAscending, MenuColumnSortDescending, MenuColumnClearSorting, MenuColumnGroup, MenuColumnUnGroup, MenuColumnColumnCustomization,
        MenuColumnBestFit, MenuColumnFilter, MenuColumnClearFilter, MenuColumnBestFitAllColumns, MenuColumnGroupBox, MenuColumnRemoveColumn,
        MenuColumnFilterEditor, MenuColumnFindFilterShow, MenuColumnFindFilterHide, MenuColumnAutoFilterRowShow, MenuColumnAutoFilterRowHide,
        MenuColumnFilterMode, MenuColumnFilterModeValue, MenuColumnFilterModeDisplayText
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class RowObjectCustomDrawEventArgs
    {
        /// <summary>The painting information of the row (a GridGroupRowInfo for a group row).</summary>
        public object Info { get; set; }
    }

    public partial class DragObjectOverEventArgs
    {
        public DragObjectDropInfo DropInfo { get; } = new DragObjectDropInfo();
    }
    public partial class DragObjectDropInfo { public bool Valid { get; set; } = true; }

    public partial class ColumnViewOptionsFilter
    {
        public bool ShowAllTableValuesInCheckedFilterPopup { get; set; }
    }

    public partial class ColumnView
    {
        bool activeFilterEnabled = true;
        string disabledFilter;
        /// <summary>Off: the filter string is kept but the rows are not filtered.</summary>
        public bool ActiveFilterEnabled
        {
            get { return activeFilterEnabled; }
            set
            {
                if (activeFilterEnabled == value) return;
                activeFilterEnabled = value;
                if (!value) { disabledFilter = ActiveFilterString; ActiveFilterString = string.Empty; }
                else if (disabledFilter != null) { ActiveFilterString = disabledFilter; disabledFilter = null; }
                ShowFilterPanel();
            }
        }

        /// <summary>The grid's filter panel shows the main view's filter while one is set (on or off), unless ShowFilterPanelMode is Never.</summary>
        void ShowFilterPanel()
        {
            if (GridControl?.MainView != this) return;
            var filter = activeFilterEnabled ? ActiveFilterString : disabledFilter;
            GridControl.FilterPanel.Visible = !string.IsNullOrEmpty(filter) && OptionsView.ShowFilterPanelMode != ShowFilterPanelMode.Never;
            GridControl.FilterEnabled.Checked = activeFilterEnabled;
            GridControl.FilterText.Text = filter;
        }

        /// <summary>The filter panel's check box turns the filter off and on.</summary>
        internal void FilterEnabledClicked(bool enabled)
        {
            ActiveFilterEnabled = enabled;
            ColumnFilterChanged?.Invoke(this, EventArgs.Empty);
        }

        GridColumnSortInfoCollection sortInfo;
        public GridColumnSortInfoCollection SortInfo => sortInfo ?? (sortInfo = new GridColumnSortInfoCollection());
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, DevExpress.Data.ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; }
    }

    /// <summary>The sorted columns: adding one sorts its column.</summary>
    public partial class GridColumnSortInfoCollection : Collection<GridColumnSortInfo>
    {
        public GridColumnSortInfo Add(GridColumn column, DevExpress.Data.ColumnSortOrder sortOrder) { var info = new GridColumnSortInfo(column, sortOrder); Add(info); return info; }
        public void AddRange(GridColumnSortInfo[] infos) { foreach (var i in infos) Add(i); }
        protected override void InsertItem(int index, GridColumnSortInfo item) { base.InsertItem(index, item); if (item.Column != null) item.Column.SortOrder = item.SortOrder; }
    }

    public partial class LayoutViewColumn
    {
        public DevExpress.XtraGrid.Views.Layout.LayoutViewField LayoutViewField { get; set; }
    }
}

namespace DevExpress.XtraGrid
{
    public partial class GridControl
    {
        public object MenuManager { get; set; }

        /// <summary>The filter panel below the rows: the main view's filter text and a check box that turns the filter off and on.</summary>
        internal readonly Panel FilterPanel = new Panel { Dock = DockStyle.Bottom, Height = 24, Visible = false };
        internal readonly CheckBox FilterEnabled = new CheckBox { AutoSize = true, Location = new Point(4, 4) };
        internal readonly Label FilterText = new Label { AutoSize = true, Location = new Point(24, 5) };
        void AddFilterPanel()
        {
            FilterPanel.Controls.AddRange(new Control[] { FilterEnabled, FilterText });
            Controls.Add(FilterPanel);
            FilterEnabled.Click += (s, e) => (mainView as ColumnView)?.FilterEnabledClicked(FilterEnabled.Checked);
        }
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public enum LayoutCardArrangeRule { ShowWholeCards, AllowPartialCards }

    public partial class LayoutViewOptionsItemText { public int TextToControlDistance { get; set; } = 5; }

    public partial class LayoutView
    {
        public Size CardMinSize { get; set; }
        public int DetailHeight { get; set; } = 350;
        public LayoutViewOptionsItemText OptionsItemText { get; } = new LayoutViewOptionsItemText();
        public LayoutViewCard TemplateCard { get; set; }

        /// <summary>What lies at the point: the card (row) there.</summary>
        public DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo CalcHitInfo(Point pt)
        {
            var info = new DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo { HitPoint = pt };
            var hit = Grid?.HitTest(pt.X, pt.Y);
            if (hit != null && hit.RowIndex >= 0) info.RowHandle = hit.RowIndex;
            return info;
        }
    }

    public partial class LayoutViewCard
    {
        public DevExpress.Utils.GroupElementLocation HeaderButtonsLocation { get; set; }
        public LayoutViewOptionsItemText OptionsItemText { get; } = new LayoutViewOptionsItemText();
        public Size MinSize { get; set; }
    }

    public partial class LayoutViewField
    {
        public int EditorPreferredWidth { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
{
    public partial class LayoutViewHitInfo { public Point HitPoint { get; set; } }
}

namespace DevExpress.XtraGrid.Views.Layout.Events
{
    public partial class LayoutViewCardCaptionImageEventArgs
    {
        public DevExpress.Utils.GroupElementLocation CaptionImageLocation { get; set; }
        public bool CaptionImageVisible { get; set; }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class HScrollBar : System.Windows.Forms.HScrollBar { }
    public partial class VScrollBar : System.Windows.Forms.VScrollBar { }

    public enum FilterEditorViewMode { Visual, Text, VisualAndText, TextAndVisual }
    public enum FindMode { Default, Always, FindClick }

    public partial class XtraFolderBrowserDialog
    {
        public XtraFolderBrowserDialog() { }
        public XtraFolderBrowserDialog(IContainer container) { container?.Add(this); }
    }

    public static partial class XtraMessageBox
    {
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons) =>
            MessageBox.Show(lookAndFeel?.Owner, text, caption, buttons);
    }

    /// <summary>The image of a button, set on the button itself.</summary>
    public partial class SimpleButtonImageOptions
    {
        readonly SimpleButton button;
        internal SimpleButtonImageOptions(SimpleButton button) { this.button = button; }
        public Image Image { get { return button.Image; } set { button.Image = value; } }
        public ImageLocation Location { get { return button.ImageLocation; } set { button.ImageLocation = value; } }
    }

    public partial class SimpleButton
    {
        SimpleButtonImageOptions imageOptions;
        public SimpleButtonImageOptions ImageOptions => imageOptions ?? (imageOptions = new SimpleButtonImageOptions(this));
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemPictureEdit : RepositoryItem { public RepositoryItemPictureEdit() : base(new PictureBox { SizeMode = PictureBoxSizeMode.Zoom }) { } }
    public partial class RepositoryItemMemoEdit : RepositoryItemTextEdit { public RepositoryItemMemoEdit() : base(new TextBox { Multiline = true, ScrollBars = ScrollBars.Vertical }) { } }

    /// <summary>Shows rich text (RTF or plain) in a cell.</summary>
    public partial class RepositoryItemRichTextEdit : RepositoryItem
    {
        public RepositoryItemRichTextEdit() : base(new RichTextBox { BorderStyle = System.Windows.Forms.BorderStyle.None }) { }
        public bool AutoHeight { get; set; } = true;
        public int CustomHeight { get; set; }
        public bool ReadOnly { get { return ((RichTextBox)OwnerEdit).ReadOnly; } set { ((RichTextBox)OwnerEdit).ReadOnly = value; } }
        public int HorizontalIndent { get { return ((RichTextBox)OwnerEdit).SelectionIndent; } set { ((RichTextBox)OwnerEdit).SelectionIndent = value; } }
        public int VerticalIndent { get; set; }
    }
}

namespace DevExpress.Utils
{
    public enum EditorShowMode { Default, MouseDown, MouseUp, Click, MouseDownFocused }

    /// <summary>A mouse event that handlers can mark handled.</summary>
    public partial class DXMouseEventArgs : MouseEventArgs
    {
        public DXMouseEventArgs(MouseButtons button, int clicks, int x, int y, int delta) : base(button, clicks, x, y, delta) { }
        public bool Handled { get; set; }
        public static DXMouseEventArgs GetMouseArgs(MouseEventArgs e) => e as DXMouseEventArgs ?? new DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
    }

    /// <summary>A line of a tip with an image; in the tip's lines it stands as its text.</summary>
    public partial class ToolTipItem
    {
        public string Text { get; set; }
        public Image Image { get; set; }
        public static implicit operator string(ToolTipItem item) => item?.Text;
    }

    public partial class AppearanceObject
    {
        /// <summary>The style added to the font (bold days, for example).</summary>
        public FontStyle FontStyleDelta { get; set; }
    }
}

namespace DevExpress.XtraTab
{
    /// <summary>The appearances of a tab page: its header in each state and its client area.</summary>
    public partial class PageAppearance : DevExpress.Utils.AppearanceObject
    {
        public DevExpress.Utils.AppearanceObject Header { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject HeaderActive { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject HeaderHotTracked { get; } = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject PageClient { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class XtraTabControl
    {
        /// <summary>True: the tabs fill the width of the control.</summary>
        public DevExpress.Utils.DefaultBoolean HeaderAutoFill
        {
            get { return SizeMode == TabSizeMode.FillToRight ? DevExpress.Utils.DefaultBoolean.True : DevExpress.Utils.DefaultBoolean.Default; }
            set { SizeMode = value == DevExpress.Utils.DefaultBoolean.True ? TabSizeMode.FillToRight : TabSizeMode.Normal; }
        }
        /// <summary>The space inside the control around its pages.</summary>
        public new System.Windows.Forms.Padding Padding { get { return ((Control)this).Padding; } set { ((Control)this).Padding = value; } }
    }
}

namespace DevExpress.Skins
{
    public partial class SkinSize
    {
        public Size MinSize { get; set; }
    }

    public partial class SkinElement
    {
        /// <summary>WinForms draws a form's frame outside its client area, so a skin frame takes no client space.</summary>
        public SkinSize Size { get; } = new SkinSize();
    }

    /// <summary>The named colors of a skin, read from the system colors of the same meaning.</summary>
    public partial class SkinColors
    {
        public Color this[string name]
        {
            get
            {
                switch (name)
                {
                    case "Text": case "ControlText": return SystemColors.ControlText;
                    case "WindowText": return SystemColors.WindowText;
                    case "Window": return SystemColors.Window;
                    case "Control": return SystemColors.Control;
                    case "Highlight": return SystemColors.Highlight;
                    case "HighlightText": return SystemColors.HighlightText;
                    case "DisabledText": return SystemColors.GrayText;
                    case "Critical": return Color.Red;
                    default: return Color.Empty;
                }
            }
        }
    }

    public partial class Skin
    {
        public SkinElement this[string name]
        {
            get
            {
                var element = elements.FirstOrDefault(e => e.Name == name);
                if (element == null) { element = new SkinElement(name); elements.Add(element); }
                return element;
            }
        }
        public SkinColors Colors { get; } = new SkinColors();
    }

    public static class FormSkins
    {
        public const string SkinFormFrameRight = "FormFrameRight";
        public const string SkinFormFrameLeft = "FormFrameLeft";
        public static Skin GetSkin(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel) => new Skin(lookAndFeel?.ActiveSkinName ?? "DevExpress Style", 0);
    }

    public static class CommonSkins
    {
        public static Skin GetSkin(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel) => new Skin(lookAndFeel?.ActiveSkinName ?? "DevExpress Style", 0);
    }
}

namespace DevExpress.XtraPrinting
{
    /// <summary>Report export formats, in the order the server's report renderer reads them (PDF, HTML, MHT, RTF, XLS, XLSX, CSV, text, image).</summary>
    public enum ExportFormat { Pdf, Html, Mht, Rtf, Xls, Xlsx, Csv, Text, Image, NativeFormat }
}

namespace DevExpress.XtraBars
{
    [Flags] public enum BarCanDockStyle { None = 0, Floating = 1, Left = 2, Top = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }

    public partial class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
    }

    /// <summary>The links of a bar: adding one puts its item on the bar.</summary>
    public partial class LinksInfo : Collection<LinkPersistInfo>
    {
        readonly Bar bar;
        internal LinksInfo(Bar bar) { this.bar = bar; }
        public void AddRange(LinkPersistInfo[] links) { foreach (var l in links) Add(l); }
        protected override void InsertItem(int index, LinkPersistInfo item)
        {
            base.InsertItem(index, item);
            if (item.BeginGroup) bar.ToolStrip.Items.Add(new ToolStripSeparator());
            bar.AddItem(item.Item);
        }
    }

    public partial class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
    }

    public partial class Bar
    {
        LinksInfo links;
        BarDockStyle dockStyle = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        /// <summary>The edge of the form the bar sits at.</summary>
        public BarDockStyle DockStyle
        {
            get { return dockStyle; }
            set
            {
                dockStyle = value;
                ToolStrip.Dock = value == BarDockStyle.Bottom ? System.Windows.Forms.DockStyle.Bottom : value == BarDockStyle.Left ? System.Windows.Forms.DockStyle.Left
                    : value == BarDockStyle.Right ? System.Windows.Forms.DockStyle.Right : value == BarDockStyle.Top ? System.Windows.Forms.DockStyle.Top : System.Windows.Forms.DockStyle.None;
            }
        }
        public LinksInfo LinksPersistInfo => links ?? (links = new LinksInfo(this));
        public BarOptions OptionsBar { get; } = new BarOptions();
    }

    public partial class BarManager
    {
        /// <summary>Puts the bars on the form now, at the edges their dock style names.</summary>
        public void ForceInitialize()
        {
            if (form == null) return;
            foreach (var bar in Bars) { if (bar.DockStyle == BarDockStyle.Top) bar.ToolStrip.Dock = System.Windows.Forms.DockStyle.Top; if (!form.Controls.Contains(bar.ToolStrip)) form.Controls.Add(bar.ToolStrip); }
        }
    }

    public partial class BarPropertiesBar
    {
        public Size DefaultGlyphSize { get; set; } = new Size(16, 16);
        public Size DefaultLargeGlyphSize { get; set; } = new Size(32, 32);
    }

    public partial class BarAndDockingController
    {
        public BarPropertiesBar PropertiesBar { get; } = new BarPropertiesBar();
    }

    public partial class PopupMenu
    {
        public string Name { get; set; }
    }
}

namespace DevExpress.XtraBars.Navigation
{
    public enum AnimationType { None, Default, Simple, Spline }

    public partial class AccordionControl
    {
        public AnimationType AnimationType { get; set; }
    }
}

namespace DevExpress.XtraLayout
{
    public partial class BaseItemCollection : Collection<BaseLayoutItem>
    {
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
    }

    public partial class BaseLayoutItem
    {
        public Size TextSize { get; set; }
    }

    /// <summary>An empty place in a layout.</summary>
    public partial class EmptySpaceItem : BaseLayoutItem { }

    public partial class LayoutControlItem
    {
        /// <summary>Whether the control is shown.</summary>
        public bool ContentVisible { get { return control == null || control.Visible; } set { if (control != null) control.Visible = value; } }
        /// <summary>The control fills the whole item.</summary>
        public bool FillControlToClientArea { get { return control != null && control.Dock == DockStyle.Fill; } set { if (control != null) control.Dock = value ? DockStyle.Fill : DockStyle.None; } }
    }

    /// <summary>What lies at a point of a layout: the item, and whether the point is on its sizing edge.</summary>
    public partial class BaseLayoutHitInfo
    {
        public BaseLayoutItem Item { get; set; }
        public bool IsSizing { get; set; }
        public Point HitPoint { get; set; }
    }

    public partial class LayoutControl
    {
        /// <summary>Adds the item to the root group.</summary>
        public void AddItem(BaseLayoutItem item) => Root.AddItem(item);

        /// <summary>The item whose control holds the point; within 4 pixels of its right or bottom edge the point is on the sizing edge.</summary>
        public BaseLayoutHitInfo CalcHitInfo(Point pt)
        {
            var info = new BaseLayoutHitInfo { HitPoint = pt };
            foreach (var item in AllItems(Root).OfType<LayoutControlItem>())
            {
                var c = item.Control;
                if (c == null || !c.Visible || c.Parent != this || !c.Bounds.Contains(pt)) continue;
                info.Item = item;
                info.IsSizing = c.Bounds.Right - pt.X <= 4 || c.Bounds.Bottom - pt.Y <= 4;
                break;
            }
            return info;
        }

        /// <summary>The item that holds the control.</summary>
        public BaseLayoutItem GetItemByControl(Control control) => AllItems(Root).OfType<LayoutControlItem>().FirstOrDefault(i => i.Control == control);

        internal static IEnumerable<BaseLayoutItem> AllItems(LayoutControlGroup group)
        {
            if (group == null) yield break;
            foreach (var item in group.Items)
            {
                yield return item;
                if (item is LayoutControlGroup g) foreach (var sub in AllItems(g)) yield return sub;
            }
        }
    }
}

namespace DevExpress.XtraLayout.Customization
{
    public partial class LayoutItemDragController
    {
        /// <summary>A drop at the point of the group: before the item whose control holds it, else at the end.</summary>
        public LayoutItemDragController(DevExpress.XtraLayout.BaseLayoutItem dragItem, DevExpress.XtraLayout.LayoutControlGroup group, Point pt)
        {
            DragItem = dragItem;
            Group = group;
            Item = DevExpress.XtraLayout.LayoutControl.AllItems(group).OfType<DevExpress.XtraLayout.LayoutControlItem>()
                .FirstOrDefault(i => i.Control != null && i.Control.Visible && i.Control.Bounds.Contains(pt));
        }
        /// <summary>The other controller's drop place, for this item.</summary>
        public LayoutItemDragController(DevExpress.XtraLayout.BaseLayoutItem dragItem, LayoutItemDragController place)
        {
            DragItem = dragItem; Item = place?.Item; Group = place?.Group;
        }
        public DevExpress.XtraLayout.LayoutControlGroup Group { get; }

        /// <summary>Moves the dragged item to the drop place and lays the layout out again.</summary>
        public void Drag()
        {
            var target = (Item?.Parent) ?? Group;
            if (DragItem == null || target == null || DragItem == Item) return;
            DragItem.Parent?.Items.Remove(DragItem);
            int index = Item == null ? target.Items.Count : Math.Max(0, target.Items.IndexOf(Item));
            target.Items.Insert(index, DragItem);
            DragItem.Parent = target;
            var owner = target.Owner ?? DragItem.Owner;
            if (owner != null) { owner.Place(DragItem as DevExpress.XtraLayout.LayoutControlItem); owner.LayoutChanged(); }
        }
    }
}

namespace DevExpress.XtraLayout.Dragging
{
    public partial class DragFrameWindow
    {
        public DevExpress.XtraLayout.Customization.LayoutItemDragController DragController { get; set; }
        /// <summary>Forgets the drop place.</summary>
        public void Reset() => DragController = null;
    }
}

namespace DevExpress.XtraGauges.Base
{
    public interface IGauge { string Name { get; } }
}

namespace DevExpress.XtraGauges.Core.Drawing
{
    /// <summary>A solid brush given as "Color:Name" (or "Color:#RRGGBB").</summary>
    public partial class SolidBrushObject
    {
        public SolidBrushObject(string definition)
        {
            var value = definition != null && definition.StartsWith("Color:") ? definition.Substring(6) : definition;
            Color = string.IsNullOrEmpty(value) ? Color.Empty : ColorTranslator.FromHtml(value);
        }
        public Color Color { get; }
    }
}

namespace DevExpress.XtraGauges.Core.Base
{
    public partial struct TextSpacing
    {
        public TextSpacing(int left, int top, int right, int bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
        public int Left { get; }
        public int Top { get; }
        public int Right { get; }
        public int Bottom { get; }
    }
}

namespace DevExpress.XtraGauges.Core.Model
{
    public enum DigitalGaugeDisplayMode { Default, Matrix5x8, Matrix8x14, FourteenSegment, SevenSegment }
    public partial class DigitalGaugeAppearance { public DevExpress.XtraGauges.Core.Drawing.SolidBrushObject ContentBrush { get; set; } }
}

namespace DevExpress.XtraGauges.Win
{
    /// <summary>The gauges of a control; adding one shows it there.</summary>
    public partial class GaugeCollection : Collection<object>
    {
        readonly GaugeControl owner;
        internal GaugeCollection(GaugeControl owner) { this.owner = owner; }
        public void AddRange(DevExpress.XtraGauges.Base.IGauge[] gauges) { foreach (var g in gauges) Add(g); }
        protected override void InsertItem(int index, object item)
        {
            base.InsertItem(index, item);
            if (item is DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge d) d.Owner = owner;
            Attach(item);
            owner.Invalidate();
        }
        partial void Attach(object item);
    }

    /// <summary>Draws its digital gauges' texts in their bounds.</summary>
    public partial class GaugeControl
    {
        public GaugeControl() { Gauges = new GaugeCollection(this); SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true); }
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        partial void PaintGauges(PaintEventArgs e);
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            PaintGauges(e);
            foreach (var gauge in Gauges.OfType<DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge>())
            {
                // As the gauge control lays its gauge out: the client area less a margin of 6 (the designer's Bounds at design size).
                var bounds = Rectangle.Inflate(ClientRectangle, -6, -6);
                if (gauge.AppearanceOff.ContentBrush != null && !gauge.AppearanceOff.ContentBrush.Color.IsEmpty)
                    using (var back = new SolidBrush(gauge.AppearanceOff.ContentBrush.Color)) e.Graphics.FillRectangle(back, bounds);
                var fore = gauge.AppearanceOn.ContentBrush?.Color ?? ForeColor;
                using (var font = new Font(FontFamily.GenericMonospace, Math.Max(6f, bounds.Height * 0.5f), FontStyle.Bold, GraphicsUnit.Pixel))
                    TextRenderer.DrawText(e.Graphics, gauge.Text ?? string.Empty, font, bounds, fore.IsEmpty ? ForeColor : fore, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
        }
    }
}

namespace DevExpress.XtraGauges.Win.Gauges.Digital
{
    public partial class DigitalGauge : DevExpress.XtraGauges.Base.IGauge
    {
        string text;
        internal Control Owner { get; set; }
        public string Name { get; set; }
        public Rectangle Bounds { get; set; }
        public DevExpress.XtraGauges.Core.Model.DigitalGaugeDisplayMode DisplayMode { get; set; }
        public DevExpress.XtraGauges.Core.Base.TextSpacing Padding { get; set; }
        public DevExpress.XtraGauges.Core.Model.DigitalGaugeAppearance AppearanceOn { get; } = new DevExpress.XtraGauges.Core.Model.DigitalGaugeAppearance();
        public DevExpress.XtraGauges.Core.Model.DigitalGaugeAppearance AppearanceOff { get; } = new DevExpress.XtraGauges.Core.Model.DigitalGaugeAppearance();
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    /// <summary>The edit form of a row: the control shown in it in place of the default one.</summary>
    public partial class GridOptionsEditForm
    {
        public Control CustomEditFormLayout { get; set; }
    }

    /// <summary>A custom edit form: its editors are bound by name to fields of the edited row.</summary>
    public partial class EditFormUserControl : DevExpress.XtraEditors.XtraUserControl
    {
        internal readonly Dictionary<Control, string> BoundFields = new Dictionary<Control, string>();
        internal readonly Dictionary<Control, string> BoundProperties = new Dictionary<Control, string>();
        public void SetBoundFieldName(Control editor, string fieldName) { BoundFields[editor] = fieldName; }
        public void SetBoundPropertyName(Control editor, string propertyName) { BoundProperties[editor] = propertyName; }

        /// <summary>The editor's bound property: the one named, else EditValue where the editor has it, else Text.</summary>
        internal System.Reflection.PropertyInfo BoundProperty(Control editor)
        {
            string name;
            if (!BoundProperties.TryGetValue(editor, out name)) name = editor.GetType().GetProperty("EditValue") != null ? "EditValue" : "Text";
            return editor.GetType().GetProperty(name);
        }
    }

    public partial class GridView
    {
        public GridOptionsEditForm OptionsEditForm { get; } = new GridOptionsEditForm();

        /// <summary>Opens the edit form of the focused row: the custom layout in a dialog with OK and Cancel; OK reports the row as updated.</summary>
        public void ShowEditForm()
        {
            var layout = OptionsEditForm.CustomEditFormLayout;
            if (layout == null || !IsValidRowHandle(FocusedRowHandle)) return;
            using (var form = new Form { Text = GridControl?.FindForm()?.Text ?? string.Empty, StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(Math.Max(300, layout.Width), Math.Max(150, layout.Height) + 40) })
            {
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                buttons.Controls.Add(cancel); buttons.Controls.Add(ok);
                form.AcceptButton = ok; form.CancelButton = cancel;
                var oldParent = layout.Parent;
                var bound = layout as EditFormUserControl;
                int rowHandle = FocusedRowHandle;
                if (bound != null)
                    foreach (var pair in bound.BoundFields)
                    {
                        var value = GetRowCellValue(rowHandle, pair.Value);
                        var property = bound.BoundProperty(pair.Key);
                        property.SetValue(pair.Key, value == null || value is DBNull ? (property.PropertyType == typeof(string) ? string.Empty : null) : value);
                    }
                layout.Dock = DockStyle.Fill;
                form.Controls.Add(layout); form.Controls.Add(buttons);
                var result = form.ShowDialog(GridControl?.FindForm());
                form.Controls.Remove(layout);
                oldParent?.Controls.Add(layout);
                // The grid takes the focus back, also where no window manager activates the owner again.
                Grid?.Focus();
                if (result == DialogResult.OK)
                {
                    if (bound != null)
                        foreach (var pair in bound.BoundFields)
                            if (!(pair.Key is TextBoxBase box && box.ReadOnly)) SetRowCellValue(rowHandle, pair.Value, bound.BoundProperty(pair.Key).GetValue(pair.Key));
                    Grid?.EndEdit(); RefreshData();
                }
            }
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>The items of a combo box editor: its ComboBox's items, also filled from any collection.</summary>
    public partial class ComboBoxItemCollection : IList
    {
        readonly ComboBox.ObjectCollection items;
        internal ComboBoxItemCollection(ComboBox.ObjectCollection items) { this.items = items; }
        public object this[int index] { get { return items[index]; } set { items[index] = value; } }
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public bool IsSynchronized => false;
        public object SyncRoot => items;
        public int Add(object item) => items.Add(item);
        public void AddRange(object[] values) => items.AddRange(values);
        public void AddRange(IEnumerable values) { foreach (var v in values) items.Add(v); }
        public void Clear() => items.Clear();
        public bool Contains(object value) => items.Contains(value);
        public int IndexOf(object value) => items.IndexOf(value);
        public void Insert(int index, object value) => items.Insert(index, value);
        public void Remove(object value) => items.Remove(value);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    /// <summary>Views take part in the designer's BeginInit/EndInit pairs.</summary>
    public partial class BaseView : ISupportInitialize { }
}

namespace DevExpress.XtraLayout
{
    /// <summary>Layout items take part in the designer's BeginInit/EndInit pairs; nothing is deferred.</summary>
    public partial class BaseLayoutItem : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
