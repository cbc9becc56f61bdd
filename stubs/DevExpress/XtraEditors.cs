// Stands in for DevExpress XtraEditors: forms, panels and editors on the matching System.Windows.Forms controls.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public partial class XtraForm : Form
    {
        private bool scaled;

        /// <summary>
        /// Mono scales a form before its controls (.NET after them), so the form's SizeChanged of its scaling comes while
        /// they have their old size: it comes again at the form's next layout, when they are scaled.
        /// </summary>
        protected override void ScaleControl(System.Drawing.SizeF factor, BoundsSpecified specified) { base.ScaleControl(factor, specified); scaled = true; }
        protected override void OnLayout(LayoutEventArgs e) { base.OnLayout(e); if (scaled) { scaled = false; OnSizeChanged(EventArgs.Empty); } }
    }

    public partial class XtraUserControl : UserControl
    {
        /// <summary>Scaled with its form, in size too, as in .NET (Mono moves a container control only, leaving its size as set for the unscaled form).</summary>
        protected override void ScaleControl(System.Drawing.SizeF factor, BoundsSpecified specified) => base.ScaleControl(factor, specified == BoundsSpecified.Location ? BoundsSpecified.All : specified);
    }

    public partial class XtraScrollableControl : ScrollableControl { }
    public partial class SimpleButton : Button { }

    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }

    public partial class LabelControl : Label
    {
        LabelAutoSizeMode autoSizeMode;
        public LabelControl() { AutoSize = true; }
        /// <summary>Default and Horizontal size the label to its text; None and Vertical keep the size set.</summary>
        public LabelAutoSizeMode AutoSizeMode
        {
            get { return autoSizeMode; }
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; }
        }
    }

    public partial class TextEdit : TextBox
    {
        public TextEdit() { Properties = new RepositoryItemTextEdit(this); }
        public RepositoryItemTextEdit Properties { get; }
    }

    public partial class ComboBoxEdit : ComboBox
    {
        public ComboBoxEdit() { Properties = new RepositoryItemComboBox(this); }
        public RepositoryItemComboBox Properties { get; }
    }

    public partial class CheckEdit : CheckBox
    {
        public CheckEdit() { Properties = new RepositoryItemCheckEdit(this); }
        public RepositoryItemCheckEdit Properties { get; }
    }

    public partial class ListBoxControl : ListBox, ISupportInitialize
    {
        protected override ObjectCollection CreateItemCollection() => new ItemCollection(this);
        public new ItemCollection Items => (ItemCollection)base.Items;

        /// <summary>The list's items: once it has items, one of them is selected (the first, when none was).</summary>
        public class ItemCollection : ObjectCollection
        {
            private readonly ListBoxControl owner;
            public ItemCollection(ListBoxControl owner) : base(owner) { this.owner = owner; }
            public new int Add(object item) { var index = base.Add(item); owner.SelectFirst(); return index; }
            public new void AddRange(object[] items) { base.AddRange(items); owner.SelectFirst(); }
        }

        private void SelectFirst() { if (SelectedIndex < 0 && SelectionMode != SelectionMode.None && Items.Count > 0) SelectedIndex = 0; }

        SortOrder sortOrder;
        /// <summary>Ascending sorts the items; WinForms' list box knows no descending order, which leaves them unsorted.</summary>
        public SortOrder SortOrder { get { return sortOrder; } set { sortOrder = value; Sorted = value == SortOrder.Ascending; } }
        public void UnSelectAll() => ClearSelected();
        public void BeginInit() => BeginUpdate();
        public void EndInit() => EndUpdate();
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>The settings of an editor; they act on the control that owns them.</summary>
    public partial class RepositoryItem : ISupportInitialize
    {
        public RepositoryItem(Control owner) { OwnerEdit = owner; }
        public Control OwnerEdit { get; }
        public void BeginInit() => OwnerEdit.SuspendLayout();
        public void EndInit() => OwnerEdit.ResumeLayout();
    }

    public partial class RepositoryItemTextEdit : RepositoryItem { public RepositoryItemTextEdit(Control owner) : base(owner) { } }

    public partial class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        public RepositoryItemButtonEdit(Control owner) : base(owner) { }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
    }

    public partial class RepositoryItemComboBox : RepositoryItemButtonEdit { public RepositoryItemComboBox(Control owner) : base(owner) { } }

    public partial class RepositoryItemCheckEdit : RepositoryItem
    {
        public RepositoryItemCheckEdit(CheckBox owner) : base(owner) { }
        /// <summary>The text beside the box, the same as the editor's Text.</summary>
        public string Caption { get { return OwnerEdit.Text; } set { OwnerEdit.Text = value; } }
        public bool AutoWidth { get { return ((CheckBox)OwnerEdit).AutoSize; } set { ((CheckBox)OwnerEdit).AutoSize = value; } }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Glyph, Combo, Ellipsis }

    public partial class EditorButton
    {
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; set; }
    }

    public partial class EditorButtonCollection : Collection<EditorButton>
    {
        public void AddRange(EditorButton[] buttons) { foreach (var b in buttons) Add(b); }
    }
}
