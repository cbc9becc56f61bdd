// Stands in for Microsoft Outlook's object model (Microsoft.Office.Interop.Outlook): the application, its explorer and inspector windows and their events.
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);
    public delegate void ApplicationEvents_11_OptionsPagesAddEventHandler(PropertyPages Pages);
    public delegate void ExplorerEvents_10_EventHandler();
    public delegate void InspectorEvents_10_EventHandler();
    public delegate void ExplorersEvents_NewExplorerEventHandler(Explorer Explorer);
    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);

    /// <summary>The pages of the Options dialog; Add takes a property page control and its caption.</summary>
    public class PropertyPages
    {
        public List<Tuple<object, string>> Pages { get; } = new List<Tuple<object, string>>();

        public void Add(object Page, string Title)
        {
            Pages.Add(Tuple.Create(Page, Title));
        }
    }

    /// <summary>An Options page, as Outlook calls it.</summary>
    public interface PropertyPage
    {
        void Apply();
        bool Dirty { get; }
    }

    public interface _Application
    {
        Explorer ActiveExplorer();
        Inspector ActiveInspector();
        NameSpace GetNamespace(string Type);
        NameSpace Session { get; }
        _Explorers Explorers { get; }
        string Version { get; }
    }

    /// <summary>Outlook: one MAPI session, its explorer windows and item inspectors.</summary>
    public class Application : _Application
    {
        private readonly NameSpace session = new NameSpace();

        public Application(string version)
        {
            Version = version;
        }

        public string Version { get; }
        public NameSpace Session => session;
        public _Explorers Explorers { get; } = new _Explorers();
        public Inspectors Inspectors { get; } = new Inspectors();
        /// <summary>The Office language settings (Microsoft.Office.Core), read late-bound.</summary>
        public Microsoft.Office.Core.LanguageSettings LanguageSettings { get; } = new Microsoft.Office.Core.LanguageSettings();

        public event ApplicationEvents_11_ItemSendEventHandler ItemSend;
        public event ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd;
        public event Action Quit;

        public NameSpace GetNamespace(string Type) => session;

        public Explorer ActiveExplorer() => Explorers.Active;

        public Inspector ActiveInspector() => Inspectors.Active;

        /// <summary>Sends an item: ItemSend first, which may cancel; a sent item goes to no folder here.</summary>
        public bool Send(object item)
        {
            bool cancel = false;
            ItemSend?.Invoke(item, ref cancel);
            return !cancel;
        }

        /// <summary>Opens the Options dialog's pages: add-ins add theirs.</summary>
        public PropertyPages CollectOptionsPages()
        {
            var pages = new PropertyPages();
            OptionsPagesAdd?.Invoke(pages);
            return pages;
        }

        public void RaiseQuit() => Quit?.Invoke();
    }

    public class _Explorers : OneBasedList<Explorer>
    {
        public event ExplorersEvents_NewExplorerEventHandler NewExplorer;

        internal Explorer Active { get; set; }

        public Explorer Open(Explorer explorer)
        {
            Add(explorer);
            Active = explorer;
            NewExplorer?.Invoke(explorer);
            return explorer;
        }
    }

    public class Inspectors : OneBasedList<Inspector>
    {
        public event InspectorsEvents_NewInspectorEventHandler NewInspector;

        internal Inspector Active { get; set; }

        public Inspector Open(Inspector inspector)
        {
            Add(inspector);
            Active = inspector;
            NewInspector?.Invoke(inspector);
            inspector.RaiseActivate();
            return inspector;
        }

        public void Close(Inspector inspector)
        {
            inspector.RaiseClose();
            Remove(inspector);
            if (Active == inspector) Active = Count > 0 ? this[Count] : null;
        }
    }

    public interface _Explorer
    {
        MAPIFolder CurrentFolder { get; }
        Selection Selection { get; }
        string Caption { get; }
    }

    /// <summary>
    /// A folder window. Its window handle (IWin32Window) is the region beside the item list that add-in forms are placed in.
    /// </summary>
    public class Explorer : _Explorer, System.Windows.Forms.IWin32Window
    {
        private MAPIFolder currentFolder;

        public Explorer(MAPIFolder folder, IntPtr regionHandle)
        {
            currentFolder = folder;
            Handle = regionHandle;
        }

        public IntPtr Handle { get; }
        public string Caption => currentFolder.Name + " - Outlook";
        public Selection Selection { get; private set; } = new Selection();

        public MAPIFolder CurrentFolder
        {
            get { return currentFolder; }
            set
            {
                currentFolder = value;
                Selection = new Selection();
                FolderSwitch?.Invoke();
                SelectionChange?.Invoke();
            }
        }

        public event ExplorerEvents_10_EventHandler Activate;
        public event ExplorerEvents_10_EventHandler FolderSwitch;
        public event ExplorerEvents_10_EventHandler SelectionChange;
        public event ExplorerEvents_10_EventHandler ViewSwitch;
        public event ExplorerEvents_10_EventHandler Close;

        /// <summary>Selects these items of the current folder.</summary>
        public void Select(params object[] items)
        {
            var selection = new Selection();
            foreach (var item in items.Where(i => currentFolder.Items.OfType<object>().Contains(i))) selection.Add(item);
            Selection = selection;
            SelectionChange?.Invoke();
        }

        public void RaiseActivate() => Activate?.Invoke();

        public void RaiseViewSwitch() => ViewSwitch?.Invoke();

        public void RaiseClose() => Close?.Invoke();
    }

    public interface _Inspector
    {
        object CurrentItem { get; }
        string Caption { get; }
    }

    /// <summary>An item's window.</summary>
    public class Inspector : _Inspector
    {
        public Inspector(object item)
        {
            CurrentItem = item;
        }

        public object CurrentItem { get; }
        public string Caption => ((item as OutlookItem)?.Subject ?? (item as ContactItem)?.FileAs ?? string.Empty);
        private object item => CurrentItem;

        public event InspectorEvents_10_EventHandler Activate;
        public event InspectorEvents_10_EventHandler Close;

        internal void RaiseActivate() => Activate?.Invoke();

        internal void RaiseClose() => Close?.Invoke();
    }
}

namespace Microsoft.Office.Core
{
    using System.Collections.Generic;
    using System.Globalization;

    public enum MsoAppLanguageID { msoLanguageIDInstall = 1, msoLanguageIDUI = 2, msoLanguageIDHelp = 3, msoLanguageIDExeMode = 4, msoLanguageIDUIPrevious = 5 }

    /// <summary>The Office languages: each one the user interface culture of this machine (LCID).</summary>
    public class LanguageSettings
    {
        public IReadOnlyDictionary<MsoAppLanguageID, int> LanguageID { get; } = new Dictionary<MsoAppLanguageID, int>
        {
            { MsoAppLanguageID.msoLanguageIDInstall, CultureInfo.InstalledUICulture.LCID },
            { MsoAppLanguageID.msoLanguageIDUI, CultureInfo.CurrentUICulture.LCID },
            { MsoAppLanguageID.msoLanguageIDHelp, CultureInfo.CurrentUICulture.LCID },
        };
    }

    /// <summary>The add-in's part of the ribbon: its XML for a ribbon ID.</summary>
    public interface IRibbonExtensibility
    {
        string GetCustomUI(string RibbonID);
    }

    /// <summary>A ribbon control, as callbacks get it.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        object Context { get; }
        string Tag { get; }
    }
}

namespace Extensibility
{
    using System;

    public enum ext_ConnectMode { ext_cm_AfterStartup = 0, ext_cm_Startup = 1 }

    public enum ext_DisconnectMode { ext_dm_HostShutdown = 0, ext_dm_UserClosed = 1 }

    /// <summary>The Office add-in interface the host calls.</summary>
    public interface IDTExtensibility2
    {
        void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom);
        void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom);
        void OnAddInsUpdate(ref Array custom);
        void OnStartupComplete(ref Array custom);
        void OnBeginShutdown(ref Array custom);
    }
}
