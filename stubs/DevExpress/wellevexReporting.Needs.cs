// Stands in for DevExpress: what 059 wellevexReporting uses: the skin model (containers, skins, elements with colours and images), ISkinProvider, combo box items, mask types, label appearance, XtraPanel, look and feel and XtraMessageBox.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;

namespace DevExpress.Skins
{
    public interface ISkinProvider
    {
        string SkinName { get; }
    }

    public partial class SkinManager
    {
        /// <summary>The skins known to the manager; WinForms paints none, so only skins added here are listed.</summary>
        public SkinContainerCollection Skins { get; } = new SkinContainerCollection();
    }

    public class SkinContainerCollection : Collection<SkinContainer> { }

    /// <summary>A named skin with its variants (one per product).</summary>
    public class SkinContainer
    {
        private readonly List<Skin> skins = new List<Skin>();

        public SkinContainer(string skinName) { SkinName = skinName; }

        public string SkinName { get; }

        public List<Skin> GetSkins() => skins;
    }

    public partial class Skin
    {
        private readonly List<SkinElement> elements = new List<SkinElement>();

        public Skin(string name, int productId) { Name = name; ProductId = productId; }

        public string Name { get; }
        public int ProductId { get; }

        public object GetProductId() => ProductId;

        public List<SkinElement> GetElements() => elements;
    }

    /// <summary>One painted element of a skin: its colours and, if it has them, its glyph and image.</summary>
    public partial class SkinElement
    {
        public SkinElement(string name) { Name = name; }

        public string Name { get; }
        public SkinColor Color { get; } = new SkinColor();
        public SkinImage Glyph { get; set; }
        public SkinImage Image { get; set; }
    }

    public class SkinColor
    {
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.White;
    }

    public class SkinImage
    {
        public SkinImage(Image image) { Image = image; }

        public Image Image { get; }
    }
}

namespace DevExpress.LookAndFeel
{
    /// <summary>A control's look and feel; WinForms paints no skins, so it only links to the parent's.</summary>
    public partial class UserLookAndFeel
    {
        public UserLookAndFeel(Control owner) { Owner = owner; }
        public Control Owner { get; }
        /// <summary>The look and feel of the nearest DevExpress parent control, else the application's default one.</summary>
        public UserLookAndFeel ParentLookAndFeel
        {
            get
            {
                for (Control c = Owner?.Parent; c != null; c = c.Parent)
                    if (c is DevExpress.XtraEditors.XtraUserControl x) return x.LookAndFeel;
                return Default;
            }
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class XtraUserControl
    {
        private UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    public class XtraPanel : Panel { }

    public partial class LabelControl
    {
        private DevExpress.Utils.AppearanceObject appearance;
        /// <summary>The label's appearance; its font and text alignment act on the label when it is painted.</summary>
        public DevExpress.Utils.AppearanceObject Appearance => appearance ?? (appearance = new DevExpress.Utils.AppearanceObject());

        protected override void OnPaint(PaintEventArgs e)
        {
            if (appearance != null)
            {
                if (appearance.Font != null && !Equals(Font, appearance.Font)) Font = appearance.Font;
                ContentAlignment align = ToContentAlignment(appearance.TextOptions.HAlignment, appearance.TextOptions.VAlignment);
                if (TextAlign != align) TextAlign = align;
            }
            base.OnPaint(e);
        }

        private static ContentAlignment ToContentAlignment(DevExpress.Utils.HorzAlignment h, DevExpress.Utils.VertAlignment v)
        {
            int col = h == DevExpress.Utils.HorzAlignment.Center ? 1 : h == DevExpress.Utils.HorzAlignment.Far ? 2 : 0;
            int row = v == DevExpress.Utils.VertAlignment.Center ? 1 : v == DevExpress.Utils.VertAlignment.Bottom ? 2 : 0;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }

    public static partial class XtraMessageBox
    {
        public static bool AllowCustomLookAndFeel { get; set; }

        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text) => MessageBox.Show(lookAndFeel?.Owner, text);

        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) =>
            MessageBox.Show(lookAndFeel?.Owner, text, caption, buttons, icon);
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemComboBox
    {
        /// <summary>The items of the combo box that owns these settings.</summary>
        public DevExpress.XtraEditors.Controls.ComboBoxItemCollection Items => new DevExpress.XtraEditors.Controls.ComboBoxItemCollection(((ComboBox)OwnerEdit).Items);
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom }

    public partial class MaskProperties
    {
        public MaskType MaskType { get; set; }
    }
}

namespace DevExpress.Utils
{
    public enum VertAlignment { Default, Top, Center, Bottom }

    public partial class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
    }

    public partial class AppearanceObject
    {
        public TextOptions TextOptions { get; } = new TextOptions();
    }
}
