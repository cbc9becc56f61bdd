// Stands in for Add-in Express for Office (AddinExpress.MSO): ribbon tabs, groups, buttons and context menus as ribbon XML, and the Office 2007 command bars.
namespace AddinExpress.MSO
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using System.Xml.Linq;

    public delegate void ADXRibbonOnAction_EventHandler(object sender, IRibbonControl control, bool pressed);
    public delegate void ADXClick_EventHandler(object sender);

    [Flags]
    public enum ADXRibbons
    {
        msrOutlookMailRead = 1, msrOutlookMailCompose = 2, msrOutlookAppointment = 4, msrOutlookContact = 8, msrOutlookJournal = 16,
        msrOutlookTask = 32, msrOutlookExplorer = 64, msrOutlookMeetingRequestRead = 128, msrOutlookResponseRead = 256
    }

    public enum ADXRibbonXControlSize { Regular = 0, Large = 1 }

    /// <summary>A ribbon control as the add-in's handlers get it.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        object Context { get; }
        string Tag { get; }
    }

    internal sealed class RibbonControl : IRibbonControl
    {
        private readonly Microsoft.Office.Core.IRibbonControl inner;

        public RibbonControl(Microsoft.Office.Core.IRibbonControl inner)
        {
            this.inner = inner;
        }

        public string Id => inner.Id;
        public object Context => inner.Context;
        public string Tag => inner.Tag;
    }

    /// <summary>Controls of a ribbon control, in order.</summary>
    public class ADXRibbonControls : List<ADXRibbonControl>
    {
    }

    /// <summary>A ribbon control; it adds itself to the module's container.</summary>
    public abstract class ADXRibbonControl : Component
    {
        protected ADXRibbonControl(IContainer container)
        {
            container?.Add(this);
        }

        public string Id { get; set; }
        public string Caption { get; set; }
        public ADXRibbons Ribbons { get; set; }
        public Color ImageTransparentColor { get; set; }
        public bool Visible { get; set; } = true;
        public ADXRibbonControls Controls { get; } = new ADXRibbonControls();

        private static readonly Dictionary<string, ADXRibbons> RibbonIds = new Dictionary<string, ADXRibbons>
        {
            { "Microsoft.Outlook.Explorer", ADXRibbons.msrOutlookExplorer },
            { "Microsoft.Outlook.Mail.Read", ADXRibbons.msrOutlookMailRead },
            { "Microsoft.Outlook.Mail.Compose", ADXRibbons.msrOutlookMailCompose },
            { "Microsoft.Outlook.Appointment", ADXRibbons.msrOutlookAppointment },
            { "Microsoft.Outlook.Contact", ADXRibbons.msrOutlookContact },
            { "Microsoft.Outlook.Journal", ADXRibbons.msrOutlookJournal },
            { "Microsoft.Outlook.Task", ADXRibbons.msrOutlookTask },
            { "Microsoft.Outlook.MeetingRequest.Read", ADXRibbons.msrOutlookMeetingRequestRead },
            { "Microsoft.Outlook.Response.Read", ADXRibbons.msrOutlookResponseRead },
        };

        internal static ADXRibbons RibbonOf(string ribbonId)
        {
            ADXRibbons ribbon;
            return RibbonIds.TryGetValue(ribbonId ?? string.Empty, out ribbon) ? ribbon : 0;
        }

        internal abstract XElement ToXml(XNamespace ns, ADXRibbons ribbon);

        protected IEnumerable<XElement> Children(XNamespace ns, ADXRibbons ribbon)
        {
            return Controls.Where(c => (c.Ribbons & ribbon) != 0).Select(c => c.ToXml(ns, ribbon));
        }

        /// <summary>id, label and the visibility callback, as Add-in Express writes them.</summary>
        protected IEnumerable<XAttribute> Common()
        {
            yield return new XAttribute("id", Id ?? string.Empty);
            if (Caption != null) yield return new XAttribute("label", Caption);
            yield return new XAttribute("getVisible", "getVisible_Callback");
        }
    }

    public class ADXRibbonTab : ADXRibbonControl
    {
        public ADXRibbonTab(IContainer container) : base(container) { }

        /// <summary>A built-in tab (TabMail, TabContacts …) that the groups are added to.</summary>
        public string IdMso { get; set; }

        internal override XElement ToXml(XNamespace ns, ADXRibbons ribbon)
        {
            var tab = new XElement(ns + "tab", string.IsNullOrEmpty(IdMso) ? Common() : new object[] { new XAttribute("idMso", IdMso) });
            tab.Add(Children(ns, ribbon));
            return tab;
        }
    }

    public class ADXRibbonGroup : ADXRibbonControl
    {
        public ADXRibbonGroup(IContainer container) : base(container) { }

        internal override XElement ToXml(XNamespace ns, ADXRibbons ribbon) => new XElement(ns + "group", Common(), Children(ns, ribbon));
    }

    public class ADXRibbonMenuSeparator : ADXRibbonControl
    {
        public ADXRibbonMenuSeparator(IContainer container) : base(container) { }

        internal override XElement ToXml(XNamespace ns, ADXRibbons ribbon) => new XElement(ns + "menuSeparator", new XAttribute("id", Id ?? string.Empty));
    }

    public class ADXRibbonButton : ADXRibbonControl
    {
        public ADXRibbonButton(IContainer container) : base(container) { }

        public ImageList ImageList { get; set; }
        public int Image { get; set; } = -1;
        public ADXRibbonXControlSize Size { get; set; }
        public string ScreenTip { get; set; }
        public string SuperTip { get; set; }
        public bool ToggleButton { get; set; }
        public bool Pressed { get; set; }

        public event ADXRibbonOnAction_EventHandler OnClick;

        internal override XElement ToXml(XNamespace ns, ADXRibbons ribbon)
        {
            var button = new XElement(ns + (ToggleButton ? "toggleButton" : "button"), Common(),
                new XAttribute("size", Size == ADXRibbonXControlSize.Large ? "large" : "normal"),
                new XAttribute("onAction", ToggleButton ? "OnToggleAction_Callback" : "OnAction_Callback"));
            if (ToggleButton) button.Add(new XAttribute("getPressed", "getPressed_Callback"));
            if (ScreenTip != null) button.Add(new XAttribute("screentip", ScreenTip));
            if (SuperTip != null) button.Add(new XAttribute("supertip", SuperTip));
            return button;
        }

        internal void RaiseClick(Microsoft.Office.Core.IRibbonControl control, bool pressed)
        {
            if (ToggleButton) Pressed = pressed;
            ADXAddinModule.Guarded("click handler of " + Id, () => OnClick?.Invoke(this, new RibbonControl(control), pressed));
        }
    }

    /// <summary>The add-in's items of built-in context menus (ContextMenuNames).</summary>
    public class ADXRibbonContextMenu : ADXRibbonControl
    {
        public ADXRibbonContextMenu(IContainer container) : base(container) { }

        public List<string> ContextMenuNames { get; } = new List<string>();

        internal override XElement ToXml(XNamespace ns, ADXRibbons ribbon) => MenusXml(ns, ribbon).First();

        /// <summary>One contextMenu element per built-in menu name (its last part, e.g. ContextMenuContactItem).</summary>
        internal IEnumerable<XElement> MenusXml(XNamespace ns, ADXRibbons ribbon)
        {
            return ContextMenuNames.Select(name => new XElement(ns + "contextMenu", new XAttribute("idMso", name.Split('.').Last()), Children(ns, ribbon)));
        }
    }

    public enum ADXMsoButtonStyle { adxMsoButtonAutomatic = 0, adxMsoButtonIcon = 1, adxMsoButtonCaption = 2, adxMsoButtonIconAndCaption = 3 }

    [Flags]
    public enum ADXOlExplorerItemTypes { olMailItem = 1, olAppointmentItem = 2, olContactItem = 4, olTaskItem = 8, olJournalItem = 16, olNoteItem = 32, olPostItem = 64, olDistributionListItem = 128 }

    public enum ADXOLItemTypeAction { Hide = 0, Disable = 1 }

    /// <summary>Office 2007's command bars (toolbars and context menus); later Office versions show the ribbon, and so does the host here.</summary>
    public class ADXCommandBar : Component
    {
        public ADXCommandBar(IContainer container)
        {
            container?.Add(this);
        }

        public string CommandBarName { get; set; }
        public string CommandBarTag { get; set; }
        public string Description { get; set; }
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public bool UseForRibbon { get; set; } = true;
        public ADXOfficeHostApp SupportedApps { get; set; }
        public List<ADXCommandBarButton> Controls { get; } = new List<ADXCommandBarButton>();
    }

    public class ADXOlExplorerCommandBar : ADXCommandBar
    {
        public ADXOlExplorerCommandBar(IContainer container) : base(container) { }
    }

    public class ADXContextMenu : ADXCommandBar
    {
        public ADXContextMenu(IContainer container) : base(container) { }

        public new ADXOfficeHostApp SupportedApp { get; set; }
    }

    public class ADXCommandBarButton : Component
    {
        public ADXCommandBarButton(IContainer container)
        {
            container?.Add(this);
        }

        public string Caption { get; set; }
        public string ControlTag { get; set; }
        public bool BeginGroup { get; set; }
        public ImageList ImageList { get; set; }
        public int Image { get; set; } = -1;
        public Color ImageTransparentColor { get; set; }
        public ADXMsoButtonStyle Style { get; set; }
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public ADXOlExplorerItemTypes OlExplorerItemTypes { get; set; }
        public ADXOlExplorerItemTypes OlInspectorItemTypes { get; set; }
        public ADXOLItemTypeAction OlItemTypeAction { get; set; }

        public event ADXClick_EventHandler Click;

        /// <summary>A click on the button (Office 2007 only).</summary>
        public void RaiseClick() => ADXAddinModule.Guarded("click handler of " + ControlTag, () => Click?.Invoke(this));
    }
}
