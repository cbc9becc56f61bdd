// Stands in for DevExpress: the alert pop-ups, taskbar assistant, large bar buttons, layout customization and editor events that 012 (the agent client, CCAgent) uses, on System.Windows.Forms.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars
{
    public partial class BarLargeButtonItem : BarButtonItem { }
}

namespace DevExpress.XtraBars.Alerter
{
    public enum AlertFormLocation { TopLeft, TopRight, BottomLeft, BottomRight }
    public enum AlertFormDisplaySpeed { Slow, Moderate, Fast }
    public enum AlertFormShowingEffect { FadeIn, SlideHorizontal, SlideVertical, MoveHorizontal, MoveVertical }

    /// <summary>What an alert shows: caption, text, details (the hot-tracked text), image and the caller's tag.</summary>
    public partial class AlertInfo
    {
        public AlertInfo(string caption, string text) { Caption = caption; Text = text; }
        public AlertInfo(string caption, string text, string hotTrackedText, Image image, object tag) : this(caption, text) { Details = hotTrackedText; Image = image; Tag = tag; }
        public string Caption { get; set; }
        public string Text { get; set; }
        public string Details { get; set; }
        public Image Image { get; set; }
        public Image HotTrackedImage { get; set; }
        public object Tag { get; set; }
        public Form DisplayForm { get; set; }
        public bool ShowOptions { get; set; }
        public bool ShowCloseButton { get; set; } = true;
        public bool AllowHtmlTextInCaption { get; set; }
        public bool AllowHtmlTextInText { get; set; }
        public bool AllowHtmlTextInDetails { get; set; }
    }

    /// <summary>The small window an alert is shown in: caption, text and image; a click on it is the alert's click.</summary>
    public partial class AlertForm : Form
    {
        public AlertForm(AlertInfo info)
        {
            Info = info;
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
            TopMost = true;
            StartPosition = FormStartPosition.Manual;
            Text = info.Caption ?? string.Empty;
            Size = new Size(300, 110);
            var picture = new PictureBox { Image = info.Image, Dock = DockStyle.Left, Width = 56, SizeMode = PictureBoxSizeMode.CenterImage };
            var label = new Label { Text = string.IsNullOrWhiteSpace(info.Details) ? info.Text : info.Text + Environment.NewLine + info.Details, Dock = DockStyle.Fill };
            Controls.Add(label);
            Controls.Add(picture);
            label.Click += (s, e) => OnClick(e);
            picture.Click += (s, e) => OnClick(e);
        }
        public AlertInfo Info { get; }
    }

    public partial class AlertClickEventArgs : EventArgs
    {
        public AlertClickEventArgs(AlertInfo info, AlertForm form) { Info = info; AlertForm = form; }
        public AlertInfo Info { get; }
        public AlertForm AlertForm { get; }
    }
    public delegate void AlertClickEventHandler(object sender, AlertClickEventArgs e);

    public partial class AlertFormEventArgs : EventArgs
    {
        public AlertFormEventArgs(AlertForm form) { AlertForm = form; }
        public AlertForm AlertForm { get; }
    }
    public delegate void AlertFormEventHandler(object sender, AlertFormEventArgs e);

    /// <summary>
    /// Shows alerts as small windows at a corner of the owner's screen, one above the other; each closes by itself after
    /// AutoFormDelay milliseconds. BeforeFormShow comes before a window is shown, AlertClick when it is clicked.
    /// </summary>
    public partial class AlertControl : Component
    {
        public AlertControl() { }
        public AlertControl(IContainer container) { container?.Add(this); }
        public AlertFormLocation FormLocation { get; set; } = AlertFormLocation.BottomRight;
        public int AutoFormDelay { get; set; } = 7000;
        public bool AutoHeight { get; set; }
        public AlertFormDisplaySpeed FormDisplaySpeed { get; set; }
        public AlertFormShowingEffect FormShowingEffect { get; set; }
        public event AlertClickEventHandler AlertClick;
        public event AlertFormEventHandler BeforeFormShow;
        readonly System.Collections.Generic.List<AlertForm> open = new System.Collections.Generic.List<AlertForm>();

        public void Show(Form owner, AlertInfo info)
        {
            var form = new AlertForm(info);
            var area = (owner != null ? Screen.FromControl(owner) : Screen.PrimaryScreen).WorkingArea;
            int offset = open.Count * (form.Height + 4);
            bool left = FormLocation == AlertFormLocation.TopLeft || FormLocation == AlertFormLocation.BottomLeft;
            bool top = FormLocation == AlertFormLocation.TopLeft || FormLocation == AlertFormLocation.TopRight;
            form.Location = new Point(left ? area.Left : area.Right - form.Width, top ? area.Top + offset : area.Bottom - form.Height - offset);
            form.Click += (s, e) => AlertClick?.Invoke(this, new AlertClickEventArgs(info, form));
            form.FormClosed += (s, e) => open.Remove(form);
            var timer = new Timer { Interval = Math.Max(1, AutoFormDelay) };
            timer.Tick += (s, e) => { timer.Dispose(); if (!form.IsDisposed) form.Close(); };
            BeforeFormShow?.Invoke(this, new AlertFormEventArgs(form));
            open.Add(form);
            form.Show();
            timer.Start();
        }

        public void Show(Form owner, string caption, string text, string details, Image image, Image hotTrackedImage, Form displayForm, object tag,
            bool showOptions, bool showCloseButton, bool allowHtmlTextInCaption, bool allowHtmlTextInText, bool allowHtmlTextInDetails)
        {
            Show(owner, new AlertInfo(caption, text, details, image, tag)
            {
                HotTrackedImage = hotTrackedImage, DisplayForm = displayForm, ShowOptions = showOptions, ShowCloseButton = showCloseButton,
                AllowHtmlTextInCaption = allowHtmlTextInCaption, AllowHtmlTextInText = allowHtmlTextInText, AllowHtmlTextInDetails = allowHtmlTextInDetails,
            });
        }
    }
}

namespace DevExpress.Utils.Taskbar.Core
{
    public enum TaskbarButtonProgressMode { NoProgress, Indeterminate, Normal, Error, Paused }
}

namespace DevExpress.Utils.Taskbar
{
    using DevExpress.Utils.Taskbar.Core;

    /// <summary>The form's taskbar button: overlay icon and progress. There is no shell taskbar here, so it keeps the values.</summary>
    public partial class TaskbarAssistant : Component
    {
        public TaskbarAssistant() { }
        public TaskbarAssistant(IContainer container) { container?.Add(this); }
        public Control ParentControl { get; set; }
        public Image OverlayIcon { get; set; }
        public int ProgressMaximumValue { get; set; } = 100;
        public int ProgressCurrentValue { get; set; }
        public TaskbarButtonProgressMode ProgressMode { get; set; }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public partial class CustomDisplayTextEventArgs : EventArgs
    {
        public CustomDisplayTextEventArgs(object value, string displayText) { Value = value; DisplayText = displayText; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }
    public delegate void CustomDisplayTextEventHandler(object sender, CustomDisplayTextEventArgs e);
}

namespace DevExpress.XtraEditors
{
    using DevExpress.XtraEditors.Controls;

    public partial class ProgressBarControl
    {
        /// <summary>Lets the owner give the text drawn on the bar (the position by default).</summary>
        public event CustomDisplayTextEventHandler CustomDisplayText;
        const int WM_PAINT = 0x000F;
        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg != WM_PAINT || CustomDisplayText == null) return;
            var e = new CustomDisplayTextEventArgs(Position, Position.ToString());
            CustomDisplayText(this, e);
            using (var g = CreateGraphics())
                TextRenderer.DrawText(g, e.DisplayText, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}

namespace DevExpress.XtraLayout
{
    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(DevExpress.Utils.Menu.DXPopupMenu menu) { Menu = menu; }
        public DevExpress.Utils.Menu.DXPopupMenu Menu { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
}

namespace DevExpress.XtraLayout
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml.Linq;
    using DevExpress.XtraLayout.Utils;

    public partial class OptionsCustomizationForm { public bool ShowPropertyGrid { get; set; } }
    public partial class LayoutControlOptionsView { public bool ShareLookAndFeelWithChildren { get; set; } }

    public partial class BaseLayoutItem
    {
        /// <summary>Puts an item the user hid back into the layout.</summary>
        public void RestoreFromCustomization()
        {
            Visibility = LayoutVisibility.Always;
            if (Owner != null) { Owner.HiddenItems.Remove(this); if (Parent == null) Owner.Root.AddItem(this); Owner.LayoutChanged(); }
        }
    }

    public partial class LayoutControlGroup
    {
        /// <summary>Takes every item out of the group.</summary>
        public void Clear()
        {
            foreach (var item in Items.OfType<LayoutControlItem>().ToList()) item.Control?.Parent?.Controls.Remove(item.Control);
            Items.Clear();
        }
    }

    /// <summary>A layout's hidden items: an item added belongs to the layout, and its control is not shown.</summary>
    public partial class HiddenItemsCollection : BaseItemCollection
    {
        readonly LayoutControl owner;
        internal HiddenItemsCollection(LayoutControl owner) { this.owner = owner; }
        protected override void InsertItem(int index, BaseLayoutItem item)
        {
            item.Owner = owner;
            if (item is LayoutControlItem c && c.Control != null) c.Control.Visible = false;
            base.InsertItem(index, item);
        }
    }

    public partial class LayoutControl
    {
        Type customizationFormType;
        Form customizationForm;

        public event PopupMenuShowingEventHandler LayoutTreeViewPopupMenuShowing;
        public event EventHandler HideCustomization;
        public LayoutControlOptionsView OptionsView { get; } = new LayoutControlOptionsView();
        HiddenItemsCollection hiddenItems;
        /// <summary>Items taken out of the layout by the user; the customization form lists them.</summary>
        public HiddenItemsCollection HiddenItems => hiddenItems ?? (hiddenItems = new HiddenItemsCollection(this));
        /// <summary>Every item of the layout, in its groups, and the hidden ones.</summary>
        public IEnumerable<BaseLayoutItem> Items => AllItems(Root).Concat(HiddenItems).ToList();

        /// <summary>
        /// The layout arranges its items whenever they change, as the real one does: WinForms' suspension is not taken, since
        /// its callers leave it suspended (the agent's SerializedLayout) and rely on the items being arranged afterwards.
        /// </summary>
        public new void SuspendLayout() { }

        /// <summary>The form ShowCustomizationForm opens (made with the layout control as its argument, or without one).</summary>
        public void RegisterUserCustomizationForm(Type formType) { customizationFormType = formType; }

        /// <summary>Opens the customization form (an open one shows the layout as it is now); closing it ends customization (HideCustomization).</summary>
        public void ShowCustomizationForm()
        {
            if (customizationForm != null && !customizationForm.IsDisposed)
            {
                if (customizationForm is DevExpress.XtraLayout.Customization.CustomizationForm open) open.LayoutControl = this;
                customizationForm.Activate();
                return;
            }
            var type = customizationFormType ?? typeof(DevExpress.XtraLayout.Customization.CustomizationForm);
            customizationForm = (Form)Activator.CreateInstance(type);
            if (customizationForm is DevExpress.XtraLayout.Customization.CustomizationForm cf) cf.LayoutControl = this;
            customizationForm.FormClosed += (s, e) => { customizationForm = null; HideCustomization?.Invoke(this, EventArgs.Empty); };
            customizationForm.Show(FindForm());
        }

        /// <summary>Raised by the customization form's tree view before its context menu opens.</summary>
        internal void RaiseLayoutTreeViewPopupMenuShowing(PopupMenuShowingEventArgs e) => LayoutTreeViewPopupMenuShowing?.Invoke(this, e);

        /// <summary>Writes the items' names, visibility, places and sizes as XML.</summary>
        public void SaveLayoutToStream(System.IO.Stream stream)
        {
            var doc = new XElement("Layout", Items.Where(i => !string.IsNullOrEmpty(i.Name)).Select(i => new XElement("Item",
                new XAttribute("Name", i.Name), new XAttribute("Visibility", i.Visibility),
                new XAttribute("X", i.Location.X), new XAttribute("Y", i.Location.Y),
                new XAttribute("Width", i.Size.Width), new XAttribute("Height", i.Size.Height))));
            doc.Save(stream);
        }

        /// <summary>
        /// Reads what SaveLayoutToStream wrote and applies it to the items of the same name (items of this layout, or
        /// controls' items not yet in it, which are then added); items it names in the order given are placed in that order.
        /// </summary>
        public void RestoreLayoutFromStream(System.IO.Stream stream)
        {
            var doc = XElement.Load(stream);
            var known = Items.Where(i => !string.IsNullOrEmpty(i.Name)).GroupBy(i => i.Name).ToDictionary(g => g.Key, g => g.First());
            foreach (var e in doc.Elements("Item"))
            {
                if (!known.TryGetValue((string)e.Attribute("Name") ?? string.Empty, out var item)) continue;
                item.Location = new Point((int?)e.Attribute("X") ?? 0, (int?)e.Attribute("Y") ?? 0);
                item.Size = new Size((int?)e.Attribute("Width") ?? item.Size.Width, (int?)e.Attribute("Height") ?? item.Size.Height);
                Enum.TryParse((string)e.Attribute("Visibility"), out LayoutVisibility visibility);
                HiddenItems.Remove(item);
                item.Parent?.Items.Remove(item);
                if (visibility == LayoutVisibility.Never) { item.Owner = this; HiddenItems.Add(item); }
                else Root.AddItem(item);
                item.Visibility = visibility;
            }
            LayoutChanged();
        }
    }
}

namespace DevExpress.XtraLayout.Customization
{
    /// <summary>The layout's customization window; LayoutControl is the layout it customizes.</summary>
    public partial class CustomizationForm : DevExpress.XtraEditors.XtraForm
    {
        public CustomizationForm() { FormBorderStyle = FormBorderStyle.SizableToolWindow; ShowInTaskbar = false; Size = new Size(250, 350); }
        public virtual DevExpress.XtraLayout.LayoutControl LayoutControl { get; set; }
    }
}

namespace DevExpress.XtraLayout.Customization.Controls
{
    using System.Linq;

    /// <summary>The customization form's tree of the layout: its items under the root group, and the hidden items (after the items every layout offers).</summary>
    public partial class LayoutTreeView : TreeView
    {
        static readonly string[] DefaultItems = { "Empty Space Item", "Label", "Separator", "Splitter" };
        public LayoutTreeView() { ImageList = new ImageList(); }
        public DevExpress.XtraLayout.LayoutControl LayoutControl { get; set; }

        /// <summary>Fills the tree anew from the layout.</summary>
        public void UpdateTreeView() => UpdateCoreTreeView(LayoutControl?.Root, true);

        protected virtual void UpdateCoreTreeView(object baseItem, bool includeHiddenItems)
        {
            Nodes.Clear();
            var root = baseItem as DevExpress.XtraLayout.LayoutControlGroup;
            var rootNode = Nodes.Add(root?.Text ?? "Root");
            if (root != null) foreach (var item in DevExpress.XtraLayout.LayoutControl.AllItems(root)) rootNode.Nodes.Add(Caption(item)).Tag = item;
            if (includeHiddenItems && LayoutControl != null)
            {
                var hidden = Nodes.Add("Hidden Items");
                foreach (var name in DefaultItems) hidden.Nodes.Add(name);
                foreach (var item in LayoutControl.HiddenItems) hidden.Nodes.Add(Caption(item)).Tag = item;
            }
            ExpandAll();
        }

        static string Caption(DevExpress.XtraLayout.BaseLayoutItem item) =>
            (item as DevExpress.XtraLayout.LayoutControlItem)?.CustomizationFormText ?? item.Text ?? item.Name ?? string.Empty;
    }
}

namespace DevExpress.XtraBars
{
    public enum PopupShowMode { Default, Classic, Inplace }
    public enum BarAutoPopupMode { Default, All, OnlyMenu, None }

    public partial class BarItem
    {
        /// <summary>The item's image, shown on its tool strip item.</summary>
        public Image Glyph { get { return ToolStripItem.Image; } set { ToolStripItem.Image = value; } }
    }

    public partial class BarManager
    {
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public PopupShowMode PopupShowMode { get; set; }
        public bool ShowFullMenusAfterDelay { get; set; } = true;
        public bool UseAltKeyForMenu { get; set; } = true;
        public bool UseF10KeyForMenu { get; set; } = true;
    }

    public partial class BarOptions
    {
        public BarAutoPopupMode AutoPopupMode { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool MultiLine { get; set; }
    }
}

namespace DevExpress.LookAndFeel
{
    public partial class UserLookAndFeel
    {
        /// <summary>The application's look and feel, which controls without their own follow.</summary>
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel(null);
    }

    public partial class DefaultLookAndFeel
    {
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }
}

namespace DevExpress.XtraEditors
{
    public static partial class XtraMessageBox
    {
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
    }
}

namespace DevExpress.XtraBars
{
    public partial class BarButtonItem
    {
        /// <summary>Whether the (check) button is pressed: its tool strip button is checked.</summary>
        public bool Down
        {
            get { return (ToolStripItem as ToolStripButton)?.Checked ?? false; }
            set { if (ToolStripItem is ToolStripButton b) b.Checked = value; }
        }
    }
}

namespace DevExpress.XtraLayout
{
    using System.Linq;
    using DevExpress.XtraLayout.Utils;

    public partial class LayoutControlItem
    {
        /// <summary>The image beside the item's caption.</summary>
        public Image Image { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
        public int TextToControlDistance { get; set; }
        /// <summary>Whether the user took the item out of the layout (it is among the layout's hidden items).</summary>
        public bool IsHidden => Owner != null && Owner.HiddenItems.Contains(this);
    }

    public partial class LayoutControlGroup
    {
        /// <summary>Whether the user may move and size the group's items.</summary>
        public bool AllowCustomizeChildren { get; set; } = true;
        public DevExpress.XtraLayout.Utils.Padding Padding { get; set; }

        /// <summary>Puts the item into this group (at its end) if it is elsewhere, shown.</summary>
        public void MoveItem(BaseLayoutItem item)
        {
            if (item.Parent == this && Items.Contains(item)) return;
            item.Parent?.Items.Remove(item);
            Owner?.HiddenItems.Remove(item);
            AddItem(item);
            item.Visibility = LayoutVisibility.Always;
        }

        /// <summary>Moves the item to just after the base item of this group, and lays the layout out again.</summary>
        public void Move(BaseLayoutItem item, BaseLayoutItem baseItem)
        {
            if (item == baseItem || !Items.Contains(baseItem)) return;
            item.Parent?.Items.Remove(item);
            Items.Insert(Items.IndexOf(baseItem) + 1, item);
            item.Parent = this;
            Owner?.LayoutChanged();
        }
    }
}

namespace DevExpress.XtraBars
{
    public partial class BarManager : ISupportInitialize { }
}

namespace DevExpress.XtraEditors
{
    /// <summary>The editors take their designer's BeginInit/EndInit; WinForms has nothing to defer for them.</summary>
    public partial class TextEdit : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public partial class CheckEdit : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public partial class ComboBoxEdit : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public partial class ProgressBarControl : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
}

namespace DevExpress.XtraTab
{
    public partial class XtraTabControl : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
}

namespace DevExpress.XtraBars
{
    public partial class BarAndDockingController : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public partial class PopupMenu : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
}

namespace DevExpress.XtraBars.Navigation
{
    /// <summary>The designer's EndInit, called through the interface, makes the nodes as the public one does.</summary>
    public partial class AccordionControl : ISupportInitialize { void ISupportInitialize.BeginInit() => BeginInit(); void ISupportInitialize.EndInit() => EndInit(); }
}

namespace DevExpress.XtraEditors
{
    public partial class GroupControl : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
}

namespace DevExpress.XtraScheduler
{
    public partial class SchedulerControl : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public partial class SchedulerStorage : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnView
    {
        /// <summary>A column for each field of the grid's data source (a table or view, or the properties of a list's items); a view without columns gets them when the data source is set.</summary>
        public void PopulateColumns()
        {
            var table = GridControl?.DataSource as System.Data.DataTable ?? (GridControl?.DataSource as System.Data.DataView)?.Table;
            if (table == null && GridControl?.DataSource != null)
            {
                foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(GridControl.DataSource))
                    if (Columns[p.Name] == null) Columns.Add(new DevExpress.XtraGrid.Columns.GridColumn { FieldName = p.Name, Caption = p.DisplayName, Name = "col" + p.Name, Visible = true });
                return;
            }
            if (table == null) return;
            foreach (System.Data.DataColumn c in table.Columns)
                if (Columns[c.ColumnName] == null) Columns.Add(new DevExpress.XtraGrid.Columns.GridColumn { FieldName = c.ColumnName, Caption = c.Caption, Name = "col" + c.ColumnName, Visible = true });
        }
    }
}
