// Stands in for DevExpress (WinForms): the editors, tabs, grid, bar and layout members the wallboard elements and designer (041) and the wallboard (003) call, on the System.Windows.Forms controls the other parts of this stand-in use.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Layout;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemColorEdit : RepositoryItemButtonEdit
    {
        public RepositoryItemColorEdit() : base(new TextBox()) { }
        public RepositoryItemColorEdit(Control owner) : base(owner) { }
    }

    public partial class RepositoryItemColorPickEdit : RepositoryItemColorEdit
    {
        public RepositoryItemColorPickEdit(Control owner) : base(owner) { }
        /// <summary>The color shown for an empty value.</summary>
        public Color AutomaticColor { get; set; } = Color.Black;
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>A color editor: the color's name on a read-only box filled with it; a click opens the color dialog.</summary>
    public partial class ColorEdit : TextEdit
    {
        Color color = Color.Empty;
        public ColorEdit() { ReadOnly = true; Properties = CreateProperties(); }
        protected virtual RepositoryItemColorEdit CreateProperties() => new RepositoryItemColorEdit(this);
        public new RepositoryItemColorEdit Properties { get; }
        public Color Color
        {
            get { return color; }
            set { color = value; base.Text = value.IsEmpty ? string.Empty : value.Name; BackColor = value.IsEmpty || value.A == 0 ? SystemColors.Window : value; RaiseEditValueChanged(); }
        }
        public override object EditValue { get { return Color; } set { Color = value is Color c ? c : Color.Empty; } }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            using (var dialog = new ColorDialog { Color = color })
                if (dialog.ShowDialog(FindForm()) == DialogResult.OK) Color = dialog.Color;
        }
    }

    public partial class ColorPickEdit : ColorEdit
    {
        protected override RepositoryItemColorEdit CreateProperties() => new RepositoryItemColorPickEdit(this);
        public new RepositoryItemColorPickEdit Properties => (RepositoryItemColorPickEdit)base.Properties;
    }

    /// <summary>A font editor: a combo box of the installed font families.</summary>
    public partial class FontEdit : ComboBoxEdit
    {
        public FontEdit() { foreach (var f in FontFamily.Families) Items.Add(f.Name); }
    }
}

namespace DevExpress.XtraTab
{
    public partial class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);

    public partial class XtraTabControl
    {
        XtraTabPage shownPage;
        public event TabPageChangedEventHandler SelectedPageChanged;
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var previous = shownPage;
            shownPage = SelectedTabPage;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(previous, shownPage));
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    using DevExpress.XtraGrid.Columns;

    public partial class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Grid
{
    using DevExpress.XtraGrid.Columns;
    using DevExpress.XtraGrid.Views.Base;

    public partial class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, object cellValue) { RowHandle = rowHandle; Column = column; CellValue = cellValue; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
    }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);

    public partial class GridView
    {
        /// <summary>A cell's value is being edited (raised with the value the editor holds).</summary>
        public event CellValueChangedEventHandler CellValueChanging;
        /// <summary>Each cell before it is drawn: its colors and font.</summary>
        public event RowCellStyleEventHandler RowCellStyle;
        /// <summary>The grid holds no rows: drawn over the empty area.</summary>
        public event EventHandler<CustomDrawEventArgs> CustomDrawEmptyForeground;

        partial void AttachMore(DataGridView grid)
        {
            grid.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || RowCellStyle == null) return;
                var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                if (column == null) return;
                var args = new RowCellStyleEventArgs(e.RowIndex, column, e.Value);
                RowCellStyle(this, args);
                if (!args.Appearance.BackColor.IsEmpty) e.CellStyle.BackColor = args.Appearance.BackColor;
                if (!args.Appearance.ForeColor.IsEmpty) e.CellStyle.ForeColor = args.Appearance.ForeColor;
                if (args.Appearance.Font != null) e.CellStyle.Font = args.Appearance.Font;
            };
            grid.EditingControlShowing += (s, e) =>
            {
                var editor = e.Control;
                EventHandler changed = null;
                changed = (s2, e2) =>
                {
                    if (grid.CurrentCell == null || !ReferenceEquals(grid.EditingControl, editor)) { editor.TextChanged -= changed; return; }
                    var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[grid.CurrentCell.ColumnIndex]);
                    CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(grid.CurrentCell.RowIndex, column, editor.Text));
                };
                editor.TextChanged += changed;
            };
            grid.Paint += (s, e) =>
            {
                if (grid.Rows.Count == 0) CustomDrawEmptyForeground?.Invoke(this, new CustomDrawEventArgs(e.Graphics, grid.ClientRectangle));
            };
        }
    }
}

namespace DevExpress.XtraBars
{
    public partial class BarCustomDrawEventArgs : EventArgs
    {
        public BarCustomDrawEventArgs(Graphics graphics, Rectangle bounds) { Graphics = graphics; Bounds = bounds; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public bool Handled { get; set; }
    }
    public delegate void BarCustomDrawEventHandler(object sender, BarCustomDrawEventArgs e);

    public partial class PopupMenu
    {
        /// <summary>The menu's bar is being drawn.</summary>
        public event BarCustomDrawEventHandler PaintMenuBar;
        internal void RaisePaintMenuBar(Graphics graphics, Rectangle bounds) => PaintMenuBar?.Invoke(this, new BarCustomDrawEventArgs(graphics, bounds));
    }
}

namespace DevExpress.XtraLayout
{
    /// <summary>How a layout sizes its items: AutoSize flows them; the others keep each item's saved place and size, scaled to the layout.</summary>
    public enum AutoSizeModes { AutoSize = 0, ResizeToMinSize = 1, UseMinAndMaxSize = 2, UseMinSizeAndGrow = 3 }

    public partial class LayoutControlOptionsView
    {
        public AutoSizeModes AutoSizeInLayoutControl { get; set; }
    }

    /// <summary>The pages of a tabbed group, each a group of items.</summary>
    public partial class TabbedGroupsCollection : Collection<LayoutControlGroup>
    {
        public int ItemCount => Count;
        public List<BaseLayoutItem> ConvertToTypedList() => this.Cast<BaseLayoutItem>().ToList();
    }

    /// <summary>A group of layout items, as a tab page is seen.</summary>
    public interface LayoutGroup
    {
        BaseItemCollection Items { get; }
        void AddItem(BaseLayoutItem item);
    }

    public partial class LayoutControlGroup : LayoutGroup
    {
        /// <summary>Takes the item out of the group and its control out of the layout.</summary>
        public void Remove(BaseLayoutItem item)
        {
            Items.Remove(item);
            if (item is LayoutControlItem c && c.Control != null) c.Control.Parent?.Controls.Remove(c.Control);
            item.Parent = null;
        }
    }

    /// <summary>A group whose items sit on tab pages.</summary>
    public partial class TabbedControlGroup : LayoutControlGroup
    {
        public TabbedGroupsCollection TabPages { get; } = new TabbedGroupsCollection();
        public LayoutControlGroup AddTabPage() => AddTabPage(string.Empty);
        public LayoutControlGroup AddTabPage(string text)
        {
            var page = new LayoutControlGroup { Text = text, Parent = this, Owner = Owner };
            TabPages.Add(page);
            return page;
        }
    }

    public partial class BaseItemCollection
    {
        public List<BaseLayoutItem> ConvertToTypedList() => this.ToList();
    }

    public partial class BaseLayoutItem
    {
        public bool ShowInCustomizationForm { get; set; } = true;
        /// <summary>The space kept around the item's content.</summary>
        public DevExpress.XtraLayout.Utils.Padding Padding { get; set; }
    }

    public partial class LayoutControlItem
    {
        public bool AllowHotTrack { get; set; }
    }

    public partial class LayoutControlOptionsView
    {
        public bool AllowHotTrack { get; set; }
        public bool HighlightFocusedItem { get; set; }
    }

    public partial class OptionsCustomizationForm
    {
        public bool ShowLayoutTreeView { get; set; } = true;
        public bool ShowRedoButton { get; set; } = true;
        public bool ShowUndoButton { get; set; } = true;
        public bool ShowSaveButton { get; set; } = true;
        public bool ShowLoadButton { get; set; } = true;
        public bool AllowHandleDeleteKey { get; set; }
        public bool EnableUndoManager { get; set; } = true;
    }

    public partial class LayoutControl
    {
        DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel;
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new DevExpress.LookAndFeel.UserLookAndFeel(this));
        /// <summary>Lays the items out again for the layout's present size.</summary>
        public void PerformAutoScale() { LayoutChanged(); PerformLayout(); }

        /// <summary>An item's control was placed in the layout.</summary>
        public event EventHandler ItemAdded;
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            ItemAdded?.Invoke(GetItemByControl(e.Control) ?? (object)e.Control, EventArgs.Empty);
        }

        SavedPlacesEngine savedPlaces;
        /// <summary>With AutoSizeInLayoutControl set to a mode other than AutoSize and the items' sizes known, the items keep their places, scaled to the layout.</summary>
        public override LayoutEngine LayoutEngine
        {
            get
            {
                if (OptionsView.AutoSizeInLayoutControl == AutoSizeModes.AutoSize) return base.LayoutEngine;
                return savedPlaces ?? (savedPlaces = new SavedPlacesEngine(this, base.LayoutEngine));
            }
        }

        sealed class SavedPlacesEngine : LayoutEngine
        {
            readonly LayoutControl owner;
            readonly LayoutEngine flow;
            public SavedPlacesEngine(LayoutControl owner, LayoutEngine flow) { this.owner = owner; this.flow = flow; }
            public override bool Layout(object container, LayoutEventArgs layoutEventArgs)
            {
                var items = AllItems(owner.Root).OfType<LayoutControlItem>().Where(i => i.Control != null && i.Control.Parent == owner && i.Visibility != DevExpress.XtraLayout.Utils.LayoutVisibility.Never).ToList();
                if (items.Count == 0 || items.Any(i => i.Size.Width <= 0 || i.Size.Height <= 0)) return flow.Layout(container, layoutEventArgs);
                int right = items.Max(i => i.Location.X + i.Size.Width), bottom = items.Max(i => i.Location.Y + i.Size.Height);
                var area = owner.DisplayRectangle;
                double sx = right > 0 ? area.Width / (double)right : 1, sy = bottom > 0 ? area.Height / (double)bottom : 1;
                foreach (var i in items)
                    i.Control.SetBounds(area.X + (int)(i.Location.X * sx), area.Y + (int)(i.Location.Y * sy), Math.Max(1, (int)(i.Size.Width * sx)), Math.Max(1, (int)(i.Size.Height * sy)));
                return false;
            }
        }
    }
}

namespace DevExpress.XtraLayout.Customization
{
    public partial class LayoutItemDragController
    {
        /// <summary>Drops an item that is not in the layout yet (a new or copied one) at the drop place.</summary>
        public void DragWildItem() => Drag();
    }
}

namespace DevExpress.XtraLayout
{
    /// <summary>Hit information of a layout item; the layout's hit information is one.</summary>
    public partial class BaseLayoutItemHitInfo
    {
        public BaseLayoutItem Item => ((BaseLayoutHitInfo)this).Item;
        public bool IsSizing => ((BaseLayoutHitInfo)this).IsSizing;
    }
    public partial class BaseLayoutHitInfo : BaseLayoutItemHitInfo { }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemCheckEdit
    {
        public RepositoryItemCheckEdit() : this(new CheckBox()) { }
    }

    public partial class RepositoryItemTextEdit
    {
        public DevExpress.Utils.AppearanceObject AppearanceFocused { get; } = new DevExpress.Utils.AppearanceObject();
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public partial class ComboBoxItemCollection
    {
        int updating;
        /// <summary>Marks a batch of changes to the items; EndUpdate ends it.</summary>
        public void BeginUpdate() => updating++;
        public void EndUpdate() { if (updating > 0) updating--; }
    }
}

namespace DevExpress.Utils
{
    public partial class AppearanceObject
    {
        public static Font DefaultFont => DevExpress.XtraEditors.WindowsFormsSettings.DefaultFont;
    }

    public partial class FormatInfo
    {
        /// <summary>Values are written with the culture of the thread that writes them.</summary>
        public static bool AlwaysUseThreadFormat { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    using DevExpress.XtraGrid.Columns;

    /// <summary>A cell: its row and column.</summary>
    public partial class GridCell
    {
        public GridCell(int rowHandle, GridColumn column) { RowHandle = rowHandle; Column = column; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
    }

    public partial class ColumnViewOptionsDetail
    {
        public bool AllowZoomDetail { get; set; } = true;
        public bool ShowDetailTabs { get; set; } = true;
        public bool SmartDetailExpand { get; set; } = true;
    }

    public partial class ColumnView
    {
        public void SaveLayoutToStream(System.IO.Stream stream, object options) => SaveLayoutToStream(stream);
        public void RestoreLayoutFromStream(System.IO.Stream stream, object options) => RestoreLayoutFromStream(stream);
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    using DevExpress.XtraGrid.Views.Base;

    public partial class GridOptionsNavigation
    {
        public bool AutoFocusNewRow { get; set; }
        public bool AutoMoveRowFocus { get; set; } = true;
        public bool EnterMoveNextColumn { get; set; }
        public bool UseTabKey { get; set; } = true;
    }

    public partial class GridView
    {
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle
        {
            get { return Grid?.BorderStyle == System.Windows.Forms.BorderStyle.None ? DevExpress.XtraEditors.Controls.BorderStyles.NoBorder : DevExpress.XtraEditors.Controls.BorderStyles.Default; }
            set { if (Grid != null) Grid.BorderStyle = value == DevExpress.XtraEditors.Controls.BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public GridCell[] GetSelectedCells() =>
            Grid == null ? new GridCell[0] : Grid.SelectedCells.Cast<DataGridViewCell>().Select(c => new GridCell(c.RowIndex, Columns.FirstOrDefault(x => x.Shown == Grid.Columns[c.ColumnIndex]))).ToArray();
        public void UnselectCell(GridCell cell)
        {
            var column = cell?.Column?.Shown;
            if (Grid != null && column != null && cell.RowHandle >= 0 && cell.RowHandle < Grid.Rows.Count) Grid.Rows[cell.RowHandle].Cells[column.Index].Selected = false;
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    /// <summary>The part of a grid at a point.</summary>
    public enum GridHitTest { None = 0, Column = 1, ColumnEdge = 2, RowCell = 3, RowIndicator = 4, HScrollBar = 18, VScrollBar = 19, EmptyRow = 20 }

    public partial class GridHitInfo
    {
        /// <summary>Header, cell, row indicator, or the empty area below the rows.</summary>
        public GridHitTest HitTest => InColumn ? GridHitTest.Column : InRowCell ? GridHitTest.RowCell : InRow ? GridHitTest.RowIndicator : GridHitTest.EmptyRow;
    }
}

namespace DevExpress.XtraBars
{
    public partial class BarAndDockingController : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) { container?.Add(this); }
        public string PaintStyleName { get; set; } = "Skin";
    }

    public partial class BarPropertiesBar
    {
        public bool AllowLinkLighting { get; set; } = true;
    }

    /// <summary>The items of a pop-up menu, as the designer lists them.</summary>
    public partial class PopupLinksInfo : Collection<LinkPersistInfo>
    {
        readonly PopupMenu menu;
        internal PopupLinksInfo(PopupMenu menu) { this.menu = menu; }
        public void AddRange(LinkPersistInfo[] links) { foreach (var l in links) Add(l); }
        protected override void InsertItem(int index, LinkPersistInfo item) { base.InsertItem(index, item); menu.AddItem(item.Item); }
    }

    public partial class BarMenuAppearance
    {
        public DevExpress.Utils.AppearanceObject MenuBar { get; } = new DevExpress.Utils.AppearanceObject();
        public MenuAppearanceStates AppearanceMenu { get; } = new MenuAppearanceStates();
    }

    public partial class MenuAppearanceStates
    {
        public DevExpress.Utils.AppearanceObject Normal { get; } = new DevExpress.Utils.AppearanceObject();
    }

    public partial class PopupMenu : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        PopupLinksInfo links;
        ContextMenuStrip shownStrip;
        public PopupLinksInfo LinksPersistInfo => links ?? (links = new PopupLinksInfo(this));
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();
        /// <summary>Closes the menu if it is open.</summary>
        public void HidePopup() { shownStrip?.Close(); shownStrip = null; }
        partial void Shown(ContextMenuStrip strip)
        {
            shownStrip = strip;
            strip.Paint += (s, e) => RaisePaintMenuBar(e.Graphics, strip.ClientRectangle);
        }
    }

    public partial class BarManager
    {
        /// <summary>The pop-up menu opens where the control is right-clicked.</summary>
        public void SetPopupContextMenu(Control control, PopupMenu menu)
        {
            control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) menu.ShowPopup(Control.MousePosition); };
            // A right click on a control inside the container shows the menu too.
            foreach (Control child in control.Controls) SetPopupContextMenu(child, menu);
        }
    }
}
