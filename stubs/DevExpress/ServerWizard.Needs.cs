// Stands in for DevExpress: the RadioGroup editor the server wizard (046) uses, as radio buttons on a panel, and the list box appearance of 063, the default look and feel component and the nth-weekday recurrence rules.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    /// <summary>One radio button per item, side by side; SelectedIndex is the checked one, -1 before any is chosen.</summary>
    public partial class RadioGroup : Panel
    {
        int selectedIndex = -1;

        public RadioGroup() { Properties = new RepositoryItemRadioGroup(this); }
        public RepositoryItemRadioGroup Properties { get; }
        public event EventHandler SelectedIndexChanged;
        public event EventHandler EditValueChanged;

        public int SelectedIndex
        {
            get { return selectedIndex; }
            set
            {
                if (value == selectedIndex) return;
                selectedIndex = value;
                for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value;
                SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>The value of the checked item.</summary>
        public object EditValue => selectedIndex < 0 ? null : Properties.Items[selectedIndex].Value;

        internal void ShowItems()
        {
            Controls.Clear();
            int x = 0;
            for (int i = 0; i < Properties.Items.Count; i++)
            {
                int index = i;
                var button = new RadioButton { Text = Properties.Items[i].Description, AutoSize = true, Location = new Point(x, 2), Checked = i == selectedIndex };
                button.CheckedChanged += (s, e) => { if (button.Checked) SelectedIndex = index; };
                Controls.Add(button);
                x += button.PreferredSize.Width + 12;
            }
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class XtraForm
    {
        /// <summary>Colors and font of the form, put on it when it is created.</summary>
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        protected override void OnCreateControl() { Appearance.ApplyTo(this); base.OnCreateControl(); }
    }

    public partial class PanelControl : ISupportInitialize
    {
        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout();
    }

    public partial class ProgressBarControl
    {
        DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel;
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new DevExpress.LookAndFeel.UserLookAndFeel(this));
    }

    public partial class ComboBoxEdit
    {
        static ErrorProvider errors;
        /// <summary>A text set here shows the error icon beside the editor; an empty text clears it.</summary>
        public string ErrorText
        {
            get { return errors?.GetError(this) ?? string.Empty; }
            set { if (errors == null) errors = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink }; errors.SetError(this, value ?? string.Empty); }
        }
    }

    public static partial class XtraMessageBox
    {
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
    }

    public partial class ListBoxControl
    {
        /// <summary>Colors and font of the list, put on it when it is created.</summary>
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        protected override void OnCreateControl() { Appearance.ApplyTo(this); base.OnCreateControl(); }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup(RadioGroup owner) : base(owner) { Items = new RadioGroupItemCollection(owner); }
        public RadioGroupItemCollection Items { get; }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public class RadioGroupItem
    {
        public RadioGroupItem(object value, string description) { Value = value; Description = description; }
        public object Value { get; set; }
        public string Description { get; set; }
    }

    /// <summary>The items of a RadioGroup; each change shows them again.</summary>
    public class RadioGroupItemCollection : Collection<RadioGroupItem>
    {
        readonly RadioGroup owner;
        internal RadioGroupItemCollection(RadioGroup owner) { this.owner = owner; }
        public void AddRange(RadioGroupItem[] items) { foreach (var item in items) Add(item); }
        protected override void InsertItem(int index, RadioGroupItem item) { base.InsertItem(index, item); owner.ShowItems(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner.ShowItems(); }
        protected override void ClearItems() { base.ClearItems(); owner.ShowItems(); }
    }
}

namespace DevExpress.LookAndFeel
{
    /// <summary>The form's default look and feel, held as a component of its container.</summary>
    public partial class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel(IContainer container) { container?.Add(this); }
    }
}

namespace DevExpress.XtraScheduler
{
    /// <summary>Which of the matching week days of a month a monthly or yearly rule takes; None takes the day number.</summary>
    public enum WeekOfMonth { None = 0, First = 1, Second = 2, Third = 3, Fourth = 4, Last = 5 }

    public partial class RecurrenceInfo
    {
        public WeekOfMonth WeekOfMonth { get; set; }
        /// <summary>Start, length and all-day flag of the series' occurrences.</summary>
        public DateTime Start { get; set; }
        public TimeSpan Duration { get; set; }
        public bool AllDay { get; set; }

        /// <summary>The day of the month chosen by WeekOfMonth among the days in WeekDays; null where the month has too few.</summary>
        internal DateTime? NthWeekDay(int year, int month)
        {
            var days = Enumerable.Range(1, DateTime.DaysInMonth(year, month)).Select(d => new DateTime(year, month, d))
                .Where(d => ((int)WeekDays & (1 << (int)d.DayOfWeek)) != 0).ToList();
            if (days.Count == 0) return null;
            if (WeekOfMonth == WeekOfMonth.Last) return days[days.Count - 1];
            int n = (int)WeekOfMonth;
            return n <= days.Count ? days[n - 1] : (DateTime?)null;
        }
    }
}
