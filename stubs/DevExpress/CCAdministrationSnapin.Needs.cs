// Stands in for DevExpress (XtraSpellChecker dictionaries, XtraEditors, XtraGrid members) as the administration (037 AdminAPI, 001 snap-in) calls them; Hunspell dictionaries are read by WeCantSpell.Hunspell.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.XtraSpellChecker
{
    /// <summary>A Hunspell dictionary (.dic word list with its .aff affix rules).</summary>
    public partial class HunspellDictionary
    {
        private readonly string dictionaryPath, grammarPath;
        public HunspellDictionary() { }
        public HunspellDictionary(string dictionaryPath, string grammarPath, CultureInfo culture)
        {
            this.dictionaryPath = dictionaryPath; this.grammarPath = grammarPath; Culture = culture;
        }
        public CultureInfo Culture { get; set; } = CultureInfo.InvariantCulture;
        public bool Loaded => WordList != null;
        public WeCantSpell.Hunspell.WordList WordList { get; private set; }

        /// <summary>Reads the files given to the constructor; a failure leaves the dictionary not loaded.</summary>
        public void Load()
        {
            try { WordList = WeCantSpell.Hunspell.WordList.CreateFromFiles(dictionaryPath, grammarPath); }
            catch (Exception) { WordList = null; }
        }

        public void LoadFromStream(Stream dictionaryStream, Stream grammarStream)
        {
            dictionaryStream.Position = 0; grammarStream.Position = 0;
            WordList = WeCantSpell.Hunspell.WordList.CreateFromStreams(dictionaryStream, grammarStream);
        }
    }

    /// <summary>Dictionaries shared by every spell checker that uses shared dictionaries.</summary>
    public partial class SharedDictionaryStorage : Component
    {
        private static readonly List<HunspellDictionary> shared = new List<HunspellDictionary>();
        public IList<HunspellDictionary> Dictionaries => shared;
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>A list with a check box per item; Items holds the values, CheckedItems the checked ones.</summary>
    public partial class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        private SortOrder sortOrder;
        public SortOrder SortOrder { get { return sortOrder; } set { sortOrder = value; Sorted = value == SortOrder.Ascending; } }
        public void CheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, true); }
        public void UnCheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, false); }
        /// <summary>The checked entries, each as an item holding its value.</summary>
        public new IList<DevExpress.XtraEditors.Controls.CheckedListBoxItem> CheckedItems => base.CheckedItems.Cast<object>().Select(o => new DevExpress.XtraEditors.Controls.CheckedListBoxItem(o, null, CheckState.Checked)).ToList();
    }

    public enum NavigatorButtonType { Custom, First, PrevPage, Prev, Next, NextPage, Last, Append, Remove, Edit, EndEdit, CancelEdit }

    public partial class NavigatorButton
    {
        public NavigatorButton(NavigatorButtonType buttonType) { ButtonType = buttonType; }
        public NavigatorButtonType ButtonType { get; }
    }

    public partial class NavigatorButtonClickEventArgs : EventArgs
    {
        public NavigatorButtonClickEventArgs(NavigatorButton button) { Button = button; }
        public NavigatorButton Button { get; }
        public bool Handled { get; set; }
    }
    public delegate void NavigatorButtonClickEventHandler(object sender, NavigatorButtonClickEventArgs e);

    public partial class DateEdit
    {
        /// <summary>Raised with EditValueChanged when the date changes.</summary>
        public event EventHandler DateTimeChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); DateTimeChanged?.Invoke(this, EventArgs.Empty); }
    }

    public partial class ComboBoxEdit
    {
        /// <summary>Lets the owner give the text shown for the selected value.</summary>
        public event DevExpress.XtraEditors.Controls.CustomDisplayTextEventHandler CustomDisplayText;
        protected override void OnFormat(ListControlConvertEventArgs e)
        {
            base.OnFormat(e);
            if (CustomDisplayText == null) return;
            var args = new DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs(e.ListItem, Convert.ToString(e.Value));
            CustomDisplayText(this, args);
            e.Value = args.DisplayText;
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>Date editor settings for grid columns.</summary>
    public partial class RepositoryItemDateEdit : RepositoryItemButtonEdit { public RepositoryItemDateEdit() : base(new DateEdit()) { } }

    /// <summary>Time editor settings for grid columns.</summary>
    public partial class RepositoryItemTimeEdit : RepositoryItemButtonEdit { public RepositoryItemTimeEdit() : base(new TimeSpanEdit()) { } }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem
    {
        /// <summary>Raised, with the editor as sender, when a grid cell edited with this item changes its value.</summary>
        public event EventHandler EditValueChanged;
        internal virtual void CellValueChanged(object value)
        {
            if (OwnerEdit is CheckBox box) box.Checked = value is bool b ? b : Convert.ToBoolean(value ?? false);
            else OwnerEdit.Text = Convert.ToString(value);
            EditValueChanged?.Invoke(OwnerEdit, EventArgs.Empty);
        }
    }

    public partial class RepositoryItemCheckEdit
    {
        /// <summary>Raised, with the check box as sender, when a grid cell edited with this item is checked or cleared.</summary>
        public event EventHandler CheckStateChanged;
        internal override void CellValueChanged(object value)
        {
            base.CellValueChanged(value);
            CheckStateChanged?.Invoke(OwnerEdit, EventArgs.Empty);
        }
    }
}

namespace DevExpress.XtraBars
{
    /// <summary>A bar item with a checked state; a click toggles it and raises CheckedChanged.</summary>
    public partial class BarCheckItem : BarItem
    {
        private bool isChecked;
        public bool Checked { get { return isChecked; } set { if (isChecked == value) return; isChecked = value; if (ToolStripItem is ToolStripButton b) b.Checked = value; CheckedChanged?.Invoke(this, new ItemClickEventArgs(this)); } }
        public event ItemClickEventHandler CheckedChanged;
        protected override void OnItemClick() { Checked = !Checked; base.OnItemClick(); }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    /// <summary>Shows a report document: a report is built and shown as its plain text (title, parameters, rows).</summary>
    public partial class DocumentViewer : Label
    {
        private object documentSource;
        public object DocumentSource { get { return documentSource; } set { documentSource = value; Text = value == null ? string.Empty : value is DevExpress.XtraReports.UI.XtraReport r ? Built(r) : value.ToString(); } }
        private static string Built(DevExpress.XtraReports.UI.XtraReport report) { report.CreateDocument(); return string.Join(Environment.NewLine, report.Document.Lines()); }
    }
}

namespace DevExpress.XtraGrid
{
    public partial class GridControl
    {
        /// <summary>The embedded navigator's buttons (UseEmbeddedNavigator); a handled Remove is not carried out.</summary>
        public event DevExpress.XtraEditors.NavigatorButtonClickEventHandler ButtonClick;
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class CustomMasterRowEventArgs : EventArgs
    {
        public CustomMasterRowEventArgs(int rowHandle, int relationIndex) { RowHandle = rowHandle; RelationIndex = relationIndex; }
        public int RowHandle { get; }
        public int RelationIndex { get; }
    }
    public delegate void CustomMasterRowEventHandler(object sender, CustomMasterRowEventArgs e);

    public partial class GridView
    {
        /// <summary>Master-detail rows are not shown by the stand-in, so no row is expanded.</summary>
        public event CustomMasterRowEventHandler MasterRowExpanded;
        public event KeyEventHandler KeyUp;
        public event KeyEventHandler KeyDown;
        /// <summary>Asked per data row when the data is bound; a handled row with Visible false is hidden.</summary>
        public event EventHandler<DevExpress.XtraGrid.Views.Base.RowFilterEventArgs> CustomRowFilter;

        partial void AttachAdministration(DataGridView grid)
        {
            grid.KeyUp += (s, e) => KeyUp?.Invoke(this, e);
            grid.KeyDown += (s, e) => KeyDown?.Invoke(this, e);
            grid.DataBindingComplete += (s, e) => ApplyCustomRowFilter(grid);
            grid.CellValueChanged += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var column = Columns.FirstOrDefault(c => c.Shown == grid.Columns[e.ColumnIndex]);
                column?.ColumnEdit?.CellValueChanged(grid[e.ColumnIndex, e.RowIndex].Value);
            };
        }

        private void ApplyCustomRowFilter(DataGridView grid)
        {
            if (CustomRowFilter == null) return;
            var manager = grid.DataSource == null ? null : (CurrencyManager)grid.BindingContext[grid.DataSource, grid.DataMember];
            manager?.SuspendBinding();
            foreach (DataGridViewRow row in grid.Rows)
            {
                var args = new DevExpress.XtraGrid.Views.Base.RowFilterEventArgs(GetDataSourceRowIndex(row.Index));
                CustomRowFilter(this, args);
                if (args.Handled && row.Visible != args.Visible) row.Visible = args.Visible;
            }
            manager?.ResumeBinding();
        }
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>The icon settings of a form.</summary>
    public partial class FormIconOptions
    {
        private readonly Form form;
        internal FormIconOptions(Form form) { this.form = form; }
        public bool ShowIcon { get { return form.ShowIcon; } set { form.ShowIcon = value; } }
    }

    public partial class XtraForm
    {
        private FormIconOptions iconOptions;
        public FormIconOptions IconOptions => iconOptions ?? (iconOptions = new FormIconOptions(this));
    }

    public partial class ComboBoxEdit
    {
        /// <summary>A read-only combo box takes no input.</summary>
        public bool ReadOnly { get { return !Enabled; } set { Enabled = !value; } }
        /// <summary>The menu manager of the editor's context menu; the stand-in shows the system one.</summary>
        public object MenuManager { get; set; }
    }

    public partial class CheckEdit { public object MenuManager { get; set; } }
    public partial class TimeSpanEdit { public object MenuManager { get; set; } }

    public partial class TextEdit
    {
        private ToolTip toolTip;
        private object oldEditValue;
        /// <summary>The hint shown when the pointer rests on the editor.</summary>
        public string ToolTip
        {
            get { return toolTip?.GetToolTip(this) ?? string.Empty; }
            set { (toolTip ?? (toolTip = new ToolTip())).SetToolTip(this, value); }
        }
        /// <summary>The value the editor had when it got the focus.</summary>
        public object OldEditValue => oldEditValue;
        protected override void OnEnter(EventArgs e) { oldEditValue = EditValue; base.OnEnter(e); }
    }

    public partial class GroupControl
    {
        private readonly DevExpress.Utils.AppearanceObject appearance = new DevExpress.Utils.AppearanceObject();
        public DevExpress.Utils.AppearanceObject Appearance => appearance;
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>An item of a list box: its value and the text shown.</summary>
    public partial class ListBoxItem
    {
        public ListBoxItem() { }
        public ListBoxItem(object value) { Value = value; }
        public object Value { get; set; }
        public override string ToString() => Convert.ToString(Value);
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get { return (OwnerEdit as TextBox)?.ScrollBars ?? ScrollBars.None; } set { if (OwnerEdit is TextBox t) t.ScrollBars = value; } }
        /// <summary>The smallest value a date editor takes.</summary>
        public object MinValue { get; set; }
    }

    public partial class RepositoryItemCheckedComboBoxEdit { public int DropDownRows { get; set; } = 7; }
    public partial class RepositoryItemTimeEdit { public string EditMask { get; set; } = string.Empty; }
}

namespace DevExpress.XtraBars
{
    public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4 }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }

    public partial class LinkPersistInfo
    {
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) : this(item) { PaintStyle = paintStyle; }
        public BarItemPaintStyle PaintStyle { get; }
    }

    /// <summary>The link of an item in a menu.</summary>
    public partial class BarItemLink
    {
        public BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
    }

    public partial class MenuAppearanceStates
    {
        public DevExpress.Utils.AppearanceObject Hovered { get; } = new DevExpress.Utils.AppearanceObject();
    }
}

namespace DevExpress.LookAndFeel
{
    public partial class DefaultLookAndFeel { public bool EnableBonusSkins { get; set; } }
}

namespace DevExpress.Utils.Menu
{
    public partial class DXPopupMenu : IDisposable
    {
        public void Dispose() => HidePopup();
    }
}

namespace DevExpress.XtraRichEdit
{
    public partial class RulerOptions
    {
        public bool ShowLeftIndent { get; set; } = true;
        public bool ShowRightIndent { get; set; } = true;
        public bool ShowTabs { get; set; } = true;
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumn
    {
        private DevExpress.XtraEditors.Repository.RepositoryItem defaultEdit;
        /// <summary>The editor the column edits with: its own ColumnEdit, else a text editor.</summary>
        public DevExpress.XtraEditors.Repository.RepositoryItem RealColumnEdit => ColumnEdit ?? (defaultEdit ?? (defaultEdit = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()));
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public partial class GridHitInfo
    {
        public bool InGroupPanel { get; set; }
        public bool InColumnPanel => InColumn;
        public bool InFilterPanel { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum RowVisibleState { Hidden, Visible, Partially }

    public partial class GridView
    {
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new System.Drawing.Point(x, y));

        /// <summary>The handle of the visible row at the index (rows hidden by a filter are skipped).</summary>
        public int GetVisibleRowHandle(int rowVisibleIndex)
        {
            if (Grid == null) return DevExpress.XtraGrid.Views.Base.ColumnView.InvalidRowHandle;
            var rows = Grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).ToList();
            return rowVisibleIndex >= 0 && rowVisibleIndex < rows.Count ? rows[rowVisibleIndex].Index : DevExpress.XtraGrid.Views.Base.ColumnView.InvalidRowHandle;
        }

        /// <summary>Whether the row is shown in the grid's scrolled area, wholly or in part.</summary>
        public RowVisibleState IsRowVisible(int rowHandle)
        {
            if (Grid == null || !IsValidRowHandle(rowHandle) || !Grid.Rows[rowHandle].Visible) return RowVisibleState.Hidden;
            var shown = Grid.GetRowDisplayRectangle(rowHandle, false);
            if (shown.Height == 0) return RowVisibleState.Hidden;
            return shown.Height < Grid.Rows[rowHandle].Height ? RowVisibleState.Partially : RowVisibleState.Visible;
        }

        /// <summary>The detail view of a master row; the stand-in shows no details.</summary>
        public DevExpress.XtraGrid.Views.Base.BaseView GetDetailView(int rowHandle, int relationIndex) => null;

        public GridDataController DataController => dataController ?? (dataController = new GridDataController(this));
        private GridDataController dataController;

        /// <summary>Keeps the columns' order, width and visibility under the registry path (HKCU).</summary>
        public void SaveLayoutToRegistry(string path)
        {
            using (var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(path))
                foreach (var c in Columns)
                    key.SetValue(c.FieldName ?? c.Name, string.Format("{0};{1};{2}", c.Visible ? 1 : 0, c.Width, c.VisibleIndex));
        }

        /// <summary>Gives the columns the layout saved under the registry path, where there is one.</summary>
        public void RestoreLayoutFromRegistry(string path)
        {
            using (var key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path))
            {
                if (key == null) return;
                foreach (var c in Columns)
                {
                    var parts = (key.GetValue(c.FieldName ?? c.Name) as string)?.Split(';');
                    if (parts == null || parts.Length < 3) continue;
                    c.Visible = parts[0] == "1";
                    if (int.TryParse(parts[1], out var width)) c.Width = width;
                }
            }
        }
    }

    /// <summary>Finds rows of a view by a column's value.</summary>
    public partial class GridDataController
    {
        private readonly GridView view;
        internal GridDataController(GridView view) { this.view = view; }
        public int FindRowByValue(DevExpress.XtraGrid.Columns.GridColumn column, object value)
        {
            for (int i = 0; i < view.RowCount; i++) if (Equals(view.GetRowCellValue(i, column), value)) return i;
            return DevExpress.XtraGrid.Views.Base.ColumnView.InvalidRowHandle;
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnViewOptionsBehavior { public bool ImmediateUpdateRowPosition { get; set; } = true; }
}

namespace DevExpress.XtraGrid
{
    /// <summary>The levels of a grid's master-detail tree; the stand-in keeps them but shows no details.</summary>
    public partial class GridLevelNode
    {
        public GridLevelNodeCollection Nodes { get; } = new GridLevelNodeCollection();
        public string RelationName { get; set; }
        public DevExpress.XtraGrid.Views.Base.BaseView LevelTemplate { get; set; }
    }

    public partial class GridLevelNodeCollection : System.Collections.ObjectModel.Collection<GridLevelNode>
    {
        public GridLevelNode Add(string relationName, DevExpress.XtraGrid.Views.Base.BaseView template)
        {
            var node = new GridLevelNode { RelationName = relationName, LevelTemplate = template };
            Add(node);
            return node;
        }
    }

    /// <summary>The navigator under a grid (UseEmbeddedNavigator): buttons to append and remove rows.</summary>
    public partial class GridControlNavigator : ToolStrip
    {
        internal GridControlNavigator(GridControl grid)
        {
            Dock = DockStyle.Bottom;
            GripStyle = ToolStripGripStyle.Hidden;
            foreach (var type in new[] { DevExpress.XtraEditors.NavigatorButtonType.Append, DevExpress.XtraEditors.NavigatorButtonType.Remove })
            {
                var button = new ToolStripButton(type == DevExpress.XtraEditors.NavigatorButtonType.Append ? "+" : "-");
                button.Click += (s, e) => grid.NavigatorClicked(type);
                Items.Add(button);
            }
        }
    }

    public partial class GridControl
    {
        private GridControlNavigator navigator;
        public GridLevelNode LevelTree { get; } = new GridLevelNode();
        public GridControlNavigator EmbeddedNavigator
        {
            get
            {
                if (navigator == null) { navigator = new GridControlNavigator(this); Controls.Add(navigator); navigator.Visible = UseEmbeddedNavigator; }
                return navigator;
            }
        }
        /// <summary>Binds the main view to the data source now.</summary>
        public void ForceInitialize() => RefreshDataSource();

        internal void NavigatorClicked(DevExpress.XtraEditors.NavigatorButtonType type)
        {
            var args = new DevExpress.XtraEditors.NavigatorButtonClickEventArgs(new DevExpress.XtraEditors.NavigatorButton(type));
            ButtonClick?.Invoke(this, args);
            if (args.Handled || !(MainView is DevExpress.XtraGrid.Views.Base.ColumnView view)) return;
            if (type == DevExpress.XtraEditors.NavigatorButtonType.Remove) view.DeleteRow(view.FocusedRowHandle);
            else if (DataSource is System.Data.DataTable table) { table.Rows.Add(table.NewRow()); RefreshDataSource(); }
        }
    }
}

namespace DevExpress.XtraCharts
{
    public enum RangeBarLabelKind { MinValueLabel, MaxValueLabel }
    public enum RangeBarLabelPosition { Inside }

    public partial class RangeBarSeriesLabel : SeriesLabelBase
    {
        public RangeBarLabelKind Kind { get; set; }
        public RangeBarLabelPosition Position { get; set; }
    }

    /// <summary>A Gantt view: each point a bar from its first date value to its second.</summary>
    public partial class OverlappedGanttSeriesView : SeriesViewBase, ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }

    public abstract partial class AxisXBase : Axis2D { }

    public partial class NumericScaleOptions { public bool AutoGrid { get; set; } = true; }

    public abstract partial class AxisBase
    {
        public NumericScaleOptions NumericScaleOptions { get; } = new NumericScaleOptions();
        public int MinorCount { get; set; } = 1;
    }

    public partial class AxisRange
    {
        public bool Auto { get; set; } = true;
        public object MinValue { get; set; }
        public object MaxValue { get; set; }
        public string MinValueSerializable { get { return Convert.ToString(MinValue, CultureInfo.InvariantCulture); } set { MinValue = value; } }
        public string MaxValueSerializable { get { return Convert.ToString(MaxValue, CultureInfo.InvariantCulture); } set { MaxValue = value; } }
    }

    public partial class GanttDiagram
    {
        public bool EnableAxisXScrolling { get; set; }
        public bool EnableAxisXZooming { get; set; }
    }

    public partial class Legend { public DevExpress.Utils.DefaultBoolean Visibility { get; set; } = DevExpress.Utils.DefaultBoolean.Default; }

    public partial class Series { public ScaleType ValueScaleType { get; set; } = ScaleType.Numerical; }

    /// <summary>The series by name (Nothing where none has it).</summary>
    public partial class SeriesCollection { public Series this[string name] => this.FirstOrDefault(s => s.Name == name); }

    public partial class SeriesPoint
    {
        /// <summary>A point with date values (a Gantt bar's start and end); its values are the dates' OLE numbers.</summary>
        public SeriesPoint(object argument, DateTime[] dateTimeValues) : this(argument, dateTimeValues.Select(d => d.ToOADate()).ToArray()) { DateTimeValues = dateTimeValues; }
        public DateTime[] DateTimeValues { get; } = new DateTime[0];
    }

    public partial class ChartControl
    {
        public DevExpress.Utils.DefaultBoolean CrosshairEnabled { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
        /// <summary>The chart's data bindings (the designer clears them); the chart binds through DataSource.</summary>
        public new object DataBindings { get; set; }
    }
}

namespace DevExpress.XtraScheduler
{
    public partial class Appointment
    {
        /// <summary>Whether the appointment has a reminder; clearing it clears the reminders.</summary>
        public bool HasReminder { get { return Reminders.Count > 0; } set { if (!value) Reminders.Clear(); } }
    }

    public partial class AppointmentStorage
    {
        /// <summary>The appointments in the interval, pattern occurrences expanded.</summary>
        public AppointmentBaseCollection GetAppointmentsExpandingPatterns(TimeInterval interval) => owner.GetAppointments(interval, false);
    }

    public partial class SchedulerStorageBase
    {
        private int updates;
        /// <summary>Between BeginUpdate and EndUpdate the storage is being changed as a whole.</summary>
        public void BeginUpdate() => updates++;
        public void EndUpdate() { if (updates > 0) updates--; }
    }
}

namespace DevExpress.Schedule
{
    /// <summary>A holiday of an Outlook holidays file: its date, name and location (country).</summary>
    public partial class Holiday
    {
        public Holiday(DateTime date, string displayName, string location) { Date = date; DisplayName = displayName; Location = location; }
        public DateTime Date { get; }
        public string DisplayName { get; }
        public string Location { get; }
    }

    public partial class HolidayBaseCollection : System.Collections.ObjectModel.Collection<Holiday> { }
}

namespace DevExpress.XtraScheduler
{
    /// <summary>
    /// Reads an Outlook holidays file (.hol): sections "[Location] count" followed by lines "Name,yyyy/mm/dd".
    /// Only the sections of the given locations are read (all when none is given).
    /// </summary>
    public partial class OutlookHolidaysLoader
    {
        public DevExpress.Schedule.HolidayBaseCollection FromFile(string path, string[] locations)
        {
            var result = new DevExpress.Schedule.HolidayBaseCollection();
            string location = null;
            foreach (var raw in File.ReadAllLines(path, System.Text.Encoding.Default))
            {
                var line = raw.Trim();
                if (line.StartsWith("["))
                {
                    var end = line.IndexOf(']');
                    location = end > 0 ? line.Substring(1, end - 1) : null;
                    continue;
                }
                if (location == null || line.Length == 0) continue;
                if (locations != null && locations.Length > 0 && !locations.Contains(location, StringComparer.OrdinalIgnoreCase)) continue;
                var comma = line.LastIndexOf(',');
                if (comma <= 0) continue;
                if (DateTime.TryParseExact(line.Substring(comma + 1).Trim(), "yyyy/M/d", CultureInfo.InvariantCulture, DateTimeStyles.None, out var date))
                    result.Add(new DevExpress.Schedule.Holiday(date, line.Substring(0, comma).Trim(), location));
            }
            return result;
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class XtraMessageBox
    {
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
    }
}

namespace DevExpress.XtraEditors
{
    public partial class XtraForm
    {
        /// <summary>The form's background image as the designer stores it.</summary>
        public System.Drawing.Image BackgroundImageStore { get { return BackgroundImage; } set { BackgroundImage = value; } }
        public ImageLayout BackgroundImageLayoutStore { get { return BackgroundImageLayout; } set { BackgroundImageLayout = value; } }
    }
}

namespace DevExpress.XtraTab
{
    public partial class XtraTabControl
    {
        protected override Control.ControlCollection CreateControlsInstance() { return new PageCollection(this); }

        /// <summary>Adding a page the control already holds leaves it where it is (WinForms would hide the shown page).</summary>
        class PageCollection : TabControl.ControlCollection
        {
            public PageCollection(TabControl owner) : base(owner) { }
            public override void Add(Control value) { if (!Contains(value)) base.Add(value); }
        }
    }
}
