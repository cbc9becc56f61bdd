// Stands in for Add-in Express for Office (AddinExpress.OL): the Outlook forms manager, which places the add-in's forms in Outlook's explorer windows.
namespace AddinExpress.OL
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Windows.Forms;
    using AddinExpress.MSO;
    using Outlook = Microsoft.Office.Interop.Outlook;

    public enum ADXRegionState { Normal = 0, Minimized = 1, Hidden = 2 }

    [Flags]
    public enum ADXOlExplorerItemTypes { olMailItem = 1, olAppointmentItem = 2, olContactItem = 4, olTaskItem = 8, olJournalItem = 16, olNoteItem = 32, olPostItem = 64, olDistributionListItem = 128 }

    [Flags]
    public enum ADXOlInspectorItemTypes { olMail = 1, olAppointment = 2, olContact = 4, olTask = 8, olJournal = 16, olNote = 32, olPost = 64, olDistributionList = 128 }

    public enum ADXOlCachingStrategy { None = 0, OneInstanceForAllFolders = 1, OneInstanceForSameFolder = 2 }

    public enum ADXOlExplorerLayout { Unknown = 0, FolderView = 1, ReadingPane = 2, BottomReadingPane = 10 }

    public enum ADXOlInspectorLayout { Unknown = 0, InspectorRegion = 1 }

    /// <summary>A form shown in an Outlook window region.</summary>
    public class ADXOlForm : Form
    {
        public delegate void ADXNewInspectorEventHandler(object sender, ADXNewInspectorEventArgs args);

        public class ADXNewInspectorEventArgs : EventArgs
        {
            public ADXNewInspectorEventArgs(object inspectorObj)
            {
                InspectorObj = inspectorObj;
            }

            public object InspectorObj { get; }
        }

        public ADXAddinModule AddinModule { get; internal set; }
        public object ExplorerObj { get; internal set; }
        public object InspectorObj { get; internal set; }

        /// <summary>Hidden: the region is closed; Minimized and Normal show it.</summary>
        public ADXRegionState RegionState
        {
            get { return regionState; }
            set
            {
                regionState = value;
                if (Parent != null) Parent.Visible = value != ADXRegionState.Hidden;
            }
        }

        private ADXRegionState regionState = ADXRegionState.Normal;

        public event ADXNewInspectorEventHandler ADXNewInspector;

        internal void RaiseNewInspector(object inspector) => ADXAddinModule.Guarded("ADXNewInspector", () => ADXNewInspector?.Invoke(this, new ADXNewInspectorEventArgs(inspector)));
    }

    public class BeforeFormInstanceCreateEventArgs : EventArgs
    {
        public BeforeFormInstanceCreateEventArgs(object explorerObj, object inspectorObj)
        {
            ExplorerObj = explorerObj;
            InspectorObj = inspectorObj;
        }

        public object ExplorerObj { get; }
        public object InspectorObj { get; }
        public bool Cancel { get; set; }
    }

    public class FolderSwitchEventArgs : EventArgs
    {
        public FolderSwitchEventArgs(object explorerObj)
        {
            ExplorerObj = explorerObj;
        }

        public object ExplorerObj { get; }
        public bool ShowForm { get; set; } = true;
    }

    public class ReadingPaneHideEventArgs : EventArgs { }

    public class ReadingPaneShowEventArgs : EventArgs { }

    public class ReadingPaneMoveEventArgs : EventArgs { }

    /// <summary>One kind of form: its class, and the explorers' item types it is shown for.</summary>
    public class ADXOlFormsCollectionItem : Component
    {
        private readonly List<ADXOlForm> instances = new List<ADXOlForm>();

        public ADXOlFormsCollectionItem(IContainer container)
        {
            container?.Add(this);
        }

        public ADXOlCachingStrategy Cached { get; set; }
        public ADXOlExplorerItemTypes ExplorerItemTypes { get; set; }
        public ADXOlExplorerLayout ExplorerLayout { get; set; }
        public ADXOlInspectorItemTypes InspectorItemTypes { get; set; }
        public ADXOlInspectorLayout InspectorLayout { get; set; }
        public string FormClassName { get; set; }
        public int Splitter { get; set; }

        public int FormInstanceCount => instances.Count;

        public ADXOlForm FormInstances(int index) => instances[index];

        /// <summary>The form shown in that explorer or inspector window, or null.</summary>
        public ADXOlForm GetForm(object window) => instances.FirstOrDefault(f => f.ExplorerObj == window || f.InspectorObj == window);

        internal bool Shows(Outlook.MAPIFolder folder)
        {
            return folder != null && ((int)ExplorerItemTypes & (1 << (int)folder.DefaultItemType)) != 0;
        }

        /// <summary>Creates the form for an explorer, unless an instance is there or the add-in cancels; it is placed in the explorer's region.</summary>
        internal void Create(ADXOlFormsManager manager, Outlook.Explorer explorer)
        {
            if (GetForm(explorer) != null) return;
            var args = new BeforeFormInstanceCreateEventArgs(explorer, null);
            manager.RaiseBeforeFormInstanceCreate(args);
            if (args.Cancel) return;
            var type = manager.Owner.GetType().Assembly.GetType(FormClassName, true);
            var form = (ADXOlForm)Activator.CreateInstance(type);
            form.AddinModule = manager.Owner;
            form.ExplorerObj = explorer;
            instances.Add(form);
            var region = Control.FromHandle(explorer.Handle);
            form.TopLevel = false;
            form.FormBorderStyle = FormBorderStyle.None;
            form.Dock = DockStyle.Fill;
            region?.Controls.Add(form);
            form.Show();
        }
    }

    /// <summary>The forms manager: creates its items' forms for the host's explorers and tells the add-in of folder switches.</summary>
    public class ADXOlFormsManager : Component
    {
        public delegate void FolderSwitch_EventHandler(object sender, FolderSwitchEventArgs args);
        public delegate void BeforeFormInstanceCreate_EventHandler(object sender, BeforeFormInstanceCreateEventArgs args);
        public delegate void ReadingPaneHide_EventHandler(object sender, ReadingPaneHideEventArgs args);
        public delegate void ReadingPaneShow_EventHandler(object sender, ReadingPaneShowEventArgs args);
        public delegate void ReadingPaneMove_EventHandler(object sender, ReadingPaneMoveEventArgs args);

        public ADXOlFormsManager(IContainer container)
        {
            container?.Add(this);
        }

        public List<ADXOlFormsCollectionItem> Items { get; } = new List<ADXOlFormsCollectionItem>();

        internal ADXAddinModule Owner { get; private set; }

        public event FolderSwitch_EventHandler ADXFolderSwitch;
        public event BeforeFormInstanceCreate_EventHandler ADXBeforeFormInstanceCreate;
        public event ReadingPaneHide_EventHandler ADXReadingPaneHide;
        public event ReadingPaneShow_EventHandler ADXReadingPaneShow;
        public event ReadingPaneMove_EventHandler ADXReadingPaneMove;

        public void SetOwner(ADXAddinModule owner)
        {
            Owner = owner;
        }

        internal void RaiseBeforeFormInstanceCreate(BeforeFormInstanceCreateEventArgs args)
        {
            ADXAddinModule.Guarded("ADXBeforeFormInstanceCreate", () => ADXBeforeFormInstanceCreate?.Invoke(this, args));
        }

        /// <summary>On the module's connection: forms for the host's explorers now and later; folder switches decide their visibility.</summary>
        internal void Connect()
        {
            var app = Owner?.HostApplication as Outlook.Application;
            if (app == null) return;
            foreach (Outlook.Explorer explorer in app.Explorers) Attach(explorer);
            app.Explorers.NewExplorer += Attach;
        }

        private void Attach(Outlook.Explorer explorer)
        {
            foreach (var item in Items.Where(i => i.Shows(explorer.CurrentFolder))) item.Create(this, explorer);
            explorer.FolderSwitch += () =>
            {
                var args = new FolderSwitchEventArgs(explorer);
                ADXAddinModule.Guarded("ADXFolderSwitch", () => ADXFolderSwitch?.Invoke(this, args));
                foreach (var item in Items)
                {
                    if (!item.Shows(explorer.CurrentFolder)) { Hide(item.GetForm(explorer)); continue; }
                    item.Create(this, explorer);
                    if (!args.ShowForm) Hide(item.GetForm(explorer));
                }
            };
        }

        private static void Hide(ADXOlForm form)
        {
            form?.Hide();
        }
    }
}
