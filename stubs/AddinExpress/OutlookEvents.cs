// Stands in for Add-in Express for Office (AddinExpress.MSO): Outlook's application, explorer and inspector events, item events and Options pages.
namespace AddinExpress.MSO
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;
    using Outlook = Microsoft.Office.Interop.Outlook;

    public delegate void ADXOlItemSend_EventHandler(object sender, ADXOlItemSendEventArgs e);
    public delegate void ADXOlOptionPages_EventHandler(object sender, object pages);
    public delegate void ADXOlInspector_EventHandler(object sender, object inspector, string folderName);
    public delegate void ADXOlExplorer_EventHandler(object sender, object explorer);
    public delegate void ADXDirty_EventHandler(object sender, ADXDirtyEventArgs e);

    public class ADXOlItemSendEventArgs : EventArgs
    {
        public ADXOlItemSendEventArgs(object item)
        {
            Item = item;
        }

        public object Item { get; }
        public bool Cancel { get; set; }
    }

    /// <summary>
    /// Outlook's events as one component: it subscribes to the application, every explorer and every inspector of the host
    /// once the module is connected, and raises them with the explorer or inspector concerned.
    /// </summary>
    public class ADXOutlookAppEvents : Component
    {
        public ADXOutlookAppEvents(IContainer container)
        {
            container?.Add(this);
        }

        public event ADXOlItemSend_EventHandler ItemSend;
        public event ADXOlOptionPages_EventHandler OptionPagesAdd;
        public event EventHandler Quit;
        public event ADXOlInspector_EventHandler NewInspector;
        public event ADXOlInspector_EventHandler InspectorActivate;
        public event ADXOlInspector_EventHandler InspectorClose;
        public event ADXOlExplorer_EventHandler ExplorerActivate;
        public event ADXOlExplorer_EventHandler ExplorerFolderSwitch;
        public event ADXOlExplorer_EventHandler ExplorerClose;
        public event ADXOlExplorer_EventHandler ExplorerViewSwitch;
        public event ADXOlExplorer_EventHandler ExplorerSelectionChange;

        internal void Connect(ADXAddinModule module)
        {
            var app = module.HostApplication as Outlook.Application;
            if (app == null) return;
            app.ItemSend += (object item, ref bool cancel) =>
            {
                var args = new ADXOlItemSendEventArgs(item);
                ADXAddinModule.Guarded("ItemSend", () => ItemSend?.Invoke(this, args));
                cancel = args.Cancel;
            };
            app.OptionsPagesAdd += pages => ADXAddinModule.Guarded("OptionPagesAdd", () => OptionPagesAdd?.Invoke(this, pages));
            app.Quit += () => ADXAddinModule.Guarded("Quit", () => Quit?.Invoke(this, EventArgs.Empty));
            foreach (Outlook.Explorer explorer in app.Explorers) Watch(explorer);
            app.Explorers.NewExplorer += Watch;
            app.Inspectors.NewInspector += inspector =>
            {
                string folder = FolderName(app, inspector.CurrentItem);
                ADXAddinModule.Guarded("NewInspector", () => NewInspector?.Invoke(this, inspector, folder));
                inspector.Activate += () => ADXAddinModule.Guarded("InspectorActivate", () => InspectorActivate?.Invoke(this, inspector, folder));
                inspector.Close += () => ADXAddinModule.Guarded("InspectorClose", () => InspectorClose?.Invoke(this, inspector, folder));
            };
        }

        private void Watch(Outlook.Explorer explorer)
        {
            explorer.Activate += () => ADXAddinModule.Guarded("ExplorerActivate", () => ExplorerActivate?.Invoke(this, explorer));
            explorer.FolderSwitch += () => ADXAddinModule.Guarded("ExplorerFolderSwitch", () => ExplorerFolderSwitch?.Invoke(this, explorer));
            explorer.SelectionChange += () => ADXAddinModule.Guarded("ExplorerSelectionChange", () => ExplorerSelectionChange?.Invoke(this, explorer));
            explorer.ViewSwitch += () => ADXAddinModule.Guarded("ExplorerViewSwitch", () => ExplorerViewSwitch?.Invoke(this, explorer));
            explorer.Close += () => ADXAddinModule.Guarded("ExplorerClose", () => ExplorerClose?.Invoke(this, explorer));
        }

        /// <summary>The name of the folder that holds the item, or empty.</summary>
        private static string FolderName(Outlook.Application app, object item)
        {
            foreach (Outlook.MAPIFolder root in app.Session.Folders)
                foreach (Outlook.MAPIFolder folder in root.Folders)
                    foreach (object i in folder.Items)
                        if (i == item) return folder.Name;
            return string.Empty;
        }
    }

    public class ADXDirtyEventArgs : EventArgs
    {
        public bool Dirty { get; set; }
    }

    /// <summary>
    /// A page of Outlook's Options dialog (Outlook's PropertyPage): Outlook asks it whether it is dirty and tells it to apply;
    /// OnStatusChange makes Outlook ask again (it enables the dialog's Apply button).
    /// </summary>
    public class ADXOlPropertyPage : UserControl, Outlook.PropertyPage
    {
        public event ADXDirty_EventHandler Dirty;
        public event EventHandler Apply;

        /// <summary>Raised to the Options dialog when the page's status changed.</summary>
        public event EventHandler StatusChanged;

        bool Outlook.PropertyPage.Dirty
        {
            get
            {
                var args = new ADXDirtyEventArgs();
                ADXAddinModule.Guarded("Dirty", () => Dirty?.Invoke(this, args));
                return args.Dirty;
            }
        }

        void Outlook.PropertyPage.Apply()
        {
            ADXAddinModule.Guarded("Apply", () => Apply?.Invoke(this, EventArgs.Empty));
        }

        public void OnStatusChange()
        {
            StatusChanged?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnLoad(EventArgs e)
        {
            ADXAddinModule.Guarded("Load", () => base.OnLoad(e));
        }
    }

    /// <summary>The events of one Outlook item: the derived class connects to an item and drops the connection again.</summary>
    public class ADXOutlookItemEvents : IDisposable
    {
        public ADXOutlookItemEvents(ADXAddinModule module)
        {
            Module = module;
        }

        protected ADXAddinModule Module { get; }

        /// <summary>The item connected to, or null.</summary>
        public object ItemObj { get; private set; }

        public void ConnectTo(object item, bool eventClassReleasesItem)
        {
            RemoveConnection();
            ItemObj = item;
        }

        public void RemoveConnection()
        {
            ItemObj = null;
        }

        public void Dispose()
        {
            RemoveConnection();
        }
    }
}
