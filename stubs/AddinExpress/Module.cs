// Stands in for Add-in Express for Office (AddinExpress.MSO): the add-in module that Office connects to, its ribbon and its error handling.
namespace AddinExpress.MSO
{
    using System;
    using System.ComponentModel;
    using System.Linq;
    using System.Reflection;
    using System.Text;
    using System.Xml.Linq;
    using Extensibility;

    public delegate void ADXEvents_EventHandler(object sender, EventArgs e);
    public delegate void ADXRibbonBeforeLoad_EventHandler(object sender, ADXRibbonBeforeLoadEventArgs e);

    [Flags]
    public enum ADXOfficeHostApp { ohaNone = 0, ohaExcel = 1, ohaWord = 2, ohaOutlook = 4, ohaPowerPoint = 8 }

    /// <summary>The ribbon XML of one ribbon ID, which the add-in may change before Office loads it.</summary>
    public class ADXRibbonBeforeLoadEventArgs : EventArgs
    {
        public ADXRibbonBeforeLoadEventArgs(string ribbonId, string xml)
        {
            RibbonID = ribbonId;
            Xml = xml;
        }

        public string RibbonID { get; }
        public string Xml { get; set; }
    }

    /// <summary>
    /// The add-in module: Office connects to it (IDTExtensibility2) and loads its ribbon (IRibbonExtensibility). The module's
    /// components (ribbon tabs, Outlook events, forms managers) are those in its container. An exception that escapes one of
    /// the add-in's handlers is reported, as Add-in Express reports it, and the host goes on.
    /// </summary>
    public class ADXAddinModule : Component, IDTExtensibility2, Microsoft.Office.Core.IRibbonExtensibility
    {
        private static ADXAddinModule current;

        public ADXAddinModule()
        {
            current = this;
        }

        public static ADXAddinModule CurrentInstance => current;

        public object HostApplication { get; private set; }

        /// <summary>The major version of the host (from its Version, "16.0…" gives 16); 0 before the connection.</summary>
        public int HostMajorVersion
        {
            get
            {
                string version = (HostApplication as Microsoft.Office.Interop.Outlook._Application)?.Version;
                int major;
                return version != null && int.TryParse(version.Split('.')[0], out major) ? major : 0;
            }
        }

        public bool RegisterForAllUsers { get; set; }
        public ADXOfficeHostApp SupportedApps { get; set; }

        public event ADXEvents_EventHandler AddinInitialize;
        public event ADXEvents_EventHandler AddinStartupComplete;
        public event ADXEvents_EventHandler AddinBeginShutdown;
        public event ADXEvents_EventHandler AddinFinalize;
        public event ADXRibbonBeforeLoad_EventHandler OnRibbonBeforeLoad;

        public virtual IContainer GetContainer() => null;

        /// <summary>COM registration of the add-in: Office add-ins are registered in the Windows registry, which Office reads; there is none here.</summary>
        public static void ADXRegister(Type t)
        {
            throw new PlatformNotSupportedException("Add-in registration needs Office on Windows.");
        }

        public static void ADXUnregister(Type t)
        {
            throw new PlatformNotSupportedException("Add-in registration needs Office on Windows.");
        }

        protected virtual void OnHostApplicationInitialized()
        {
        }

        /// <summary>Runs one of the add-in's handlers; what escapes it is reported (to standard error and the trace) and the host goes on.</summary>
        protected internal static void Guarded(string what, Action handler)
        {
            try
            {
                handler();
            }
            catch (Exception e)
            {
                string report = "Add-in Express: the add-in's " + what + " failed: " + e;
                Console.Error.WriteLine(report);
                System.Diagnostics.Trace.WriteLine(report);
            }
        }

        internal System.Collections.Generic.IEnumerable<T> ComponentsOf<T>()
        {
            var container = GetContainer();
            return container == null ? Enumerable.Empty<T>() : container.Components.OfType<T>().ToList();
        }

        public void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom)
        {
            HostApplication = Application;
            Guarded("host initialization", OnHostApplicationInitialized);
            Guarded("AddinInitialize", () => AddinInitialize?.Invoke(this, EventArgs.Empty));
            foreach (var events in ComponentsOf<ADXOutlookAppEvents>()) events.Connect(this);
            foreach (var manager in ComponentsOf<AddinExpress.OL.ADXOlFormsManager>()) manager.Connect();
        }

        public void OnStartupComplete(ref Array custom)
        {
            Guarded("AddinStartupComplete", () => AddinStartupComplete?.Invoke(this, EventArgs.Empty));
        }

        public void OnBeginShutdown(ref Array custom)
        {
            Guarded("AddinBeginShutdown", () => AddinBeginShutdown?.Invoke(this, EventArgs.Empty));
        }

        public void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom)
        {
            Guarded("AddinFinalize", () => AddinFinalize?.Invoke(this, EventArgs.Empty));
            HostApplication = null;
        }

        public void OnAddInsUpdate(ref Array custom)
        {
        }

        /// <summary>
        /// The ribbon XML for a ribbon ID (e.g. Microsoft.Outlook.Explorer): the module's tabs and context menus whose Ribbons
        /// include it, with their groups and buttons; the add-in sees and may change it in OnRibbonBeforeLoad.
        /// </summary>
        public string GetCustomUI(string RibbonID)
        {
            var ribbon = ADXRibbonControl.RibbonOf(RibbonID);
            XNamespace ns = "http://schemas.microsoft.com/office/2009/07/customui";
            var tabs = ComponentsOf<ADXRibbonTab>().Where(t => (t.Ribbons & ribbon) != 0).Select(t => t.ToXml(ns, ribbon));
            var menus = ComponentsOf<ADXRibbonContextMenu>().Where(m => (m.Ribbons & ribbon) != 0).SelectMany(m => m.MenusXml(ns, ribbon));
            var xml = new XElement(ns + "customUI", new XAttribute("onLoad", "ribbonLoaded_Callback"),
                new XElement(ns + "ribbon", new XElement(ns + "tabs", tabs)),
                new XElement(ns + "contextMenus", menus)).ToString();
            var args = new ADXRibbonBeforeLoadEventArgs(RibbonID, xml);
            Guarded("OnRibbonBeforeLoad", () => OnRibbonBeforeLoad?.Invoke(this, args));
            return args.Xml;
        }

        /// <summary>Ribbon callback of a button (onAction).</summary>
        public void OnAction_Callback(Microsoft.Office.Core.IRibbonControl control)
        {
            Button(control)?.RaiseClick(control, false);
        }

        /// <summary>Ribbon callback of a toggle button (onAction with its new state).</summary>
        public void OnToggleAction_Callback(Microsoft.Office.Core.IRibbonControl control, bool pressed)
        {
            Button(control)?.RaiseClick(control, pressed);
        }

        /// <summary>Ribbon callback of a toggle button's state (getPressed).</summary>
        public bool getPressed_Callback(Microsoft.Office.Core.IRibbonControl control) => Button(control)?.Pressed ?? false;

        /// <summary>Ribbon callback of a control's visibility (getVisible).</summary>
        public bool getVisible_Callback(Microsoft.Office.Core.IRibbonControl control)
        {
            return ComponentsOf<ADXRibbonControl>().FirstOrDefault(c => c.Id == control.Id)?.Visible ?? true;
        }

        private ADXRibbonButton Button(Microsoft.Office.Core.IRibbonControl control)
        {
            return ComponentsOf<ADXRibbonButton>().FirstOrDefault(b => b.Id == control.Id);
        }
    }
}
