/*
 * Shows an Outlook options page where the user picks which contact folders are searched when
 * resolving names, and whether the UseGlobalAddressBook flag is set. On Load it copies the
 * add-in's shared options into a local working copy, pushes them into the check box, and builds a
 * folder tree through the MAPI namespace. Child nodes are filled only when a node is expanded.
 * Clicking a contact folder's state image adds or removes it in the local contact-folder map and
 * marks the add-in dirty. UpdateSettings writes the check box back and assigns the working copy to
 * the shared options. Each COM object that a method fetches while walking folders is released in
 * that method's finally block.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AddinExpress.MSO;
using IpPbx.Client.Plugin.Outlook.RegistrySettings;
using SWConfigDataSharedLib.Tracing;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace IpPbxOutlookAddin
{
    [Guid("22ADE63D-36DC-41D4-8A59-87422AF0141D")]
    [ProgId("VelvodexOutlookAddin.PropertyPageNameResolution")]
    public class PropertyPageNameResolution : ADXOlPropertyPage, IOutlookAddinPropertyPage
    {
        private static readonly STraceInfo Log = new STraceInfo(new System.Diagnostics.TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(PropertyPageNameResolution), false);

        /// <summary>
        /// Entry and store IDs of the default contacts folder, cached by BuildTree before any node
        /// is added so that AddTreeItem can recognise that folder. If they stay null or empty, no
        /// folder is treated as the default.
        /// </summary>
        private string defaultContactFolderStoreId;
        private string defaultContactFolderFolderId;
        private IContainer components;
        private GroupBox groupBoxNameResolution;
        private TreeView treeViewContactFolders;
        private Label labelContactFolders;
        private CheckBox checkBoxUseOutlookAB;
        private ImageList imageListCheckedState;
        private ImageList imageListFolders;
        private TableLayoutPanel tableLayoutPanelResolution;
        /// <summary>
        /// Working copy edited by this page; the add-in's shared options change only when
        /// UpdateSettings assigns this copy back.
        /// </summary>
        private readonly OutlookAddinOptions locOptions = new OutlookAddinOptions();

        public PropertyPageNameResolution()
        {
            InitializeComponent();
        }

        public string PageCaption
        {
            get { return "VelvodexIt! Name Resolution"; }
        }

        public void UpdateSettings()
        {
            // The check box is copied into the working copy first, so the assignment below carries
            // its current state along with the folder choices made by clicking.
            ControlsToOptions();
            AddinModule.CurrentInstance?.Options?.Assign(locOptions, true);
        }

        /// <summary>
        /// Rebuilds only the top level from the namespace's root folders; each root that qualifies
        /// gets a placeholder child, and deeper levels are loaded in
        /// TreeViewContactFoldersBeforeExpand.
        /// </summary>
        private void BuildTree()
        {
            Log.TraceVerbose("BuildTree is called");
            Outlook.NameSpace nameSpace = null;
            Outlook.Folders folders = null;
            Outlook.MAPIFolder defaultContactFolder = null;
            try
            {
                // Clearing first keeps a repeated Load from duplicating roots and removes the node
                // loaded from the resources.
                treeViewContactFolders.Nodes.Clear();
                nameSpace = AddinModule.CurrentInstance?.OutlookApp?.GetNamespace("MAPI");
                folders = nameSpace != null ? nameSpace.Folders : null;
                // The default folder's IDs must be known before AddTreeItem runs, because that
                // method compares each folder against them.
                defaultContactFolder = nameSpace != null ? nameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts) : null;
                if (defaultContactFolder != null)
                {
                    defaultContactFolderFolderId = defaultContactFolder.EntryID;
                    defaultContactFolderStoreId = defaultContactFolder.StoreID;
                }
                if (folders != null && folders.Count > 0)
                {
                    // Outlook collections are indexed from 1, so the loop runs 1..Count inclusive.
                    for (int i = 1; i <= folders.Count; i++)
                    {
                        Outlook.MAPIFolder folder = folders[i];
                        AddTreeItem(treeViewContactFolders.Nodes, folder, "");
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure is only logged, so the tree may stay partly built with the roots added
                // so far.
                Log.TraceException(ex, true);
            }
            finally
            {
                if (defaultContactFolder != null)
                {
                    Marshal.ReleaseComObject(defaultContactFolder);
                }
                if (folders != null)
                {
                    Marshal.ReleaseComObject(folders);
                }
                if (nameSpace != null)
                {
                    Marshal.ReleaseComObject(nameSpace);
                }
            }
            // Runs after the finally block, so the first root is also selected when building
            // stopped on an exception.
            if (treeViewContactFolders.Nodes.Count > 0)
            {
                treeViewContactFolders.SelectedNode = treeViewContactFolders.Nodes[0];
            }
        }

        /// <summary>
        /// Maps a folder's default item type to an index in imageListFolders, e.g. olContactItem
        /// gives 2 and olNoteItem gives 3. Mail and post share 1, and any other type falls back to
        /// 0.
        /// </summary>
        private int ImageIndexFromFolderItemType(Outlook.OlItemType folderItemType)
        {
            switch (folderItemType)
            {
                case Outlook.OlItemType.olAppointmentItem:
                    return 4;
                case Outlook.OlItemType.olContactItem:
                    return 2;
                case Outlook.OlItemType.olTaskItem:
                    return 5;
                case Outlook.OlItemType.olJournalItem:
                    return 6;
                case Outlook.OlItemType.olNoteItem:
                    return 3;
                case Outlook.OlItemType.olMailItem:
                case Outlook.OlItemType.olPostItem:
                    return 1;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Adds a node only for a folder that holds contacts or has subfolders, so non-contact
        /// branches remain only to reach contact folders further down. The state image is 2 for
        /// non-contact folders, which cannot be toggled. For contact folders it is 1 when the
        /// options enable the folder or it is the default contacts folder, otherwise 0.
        /// </summary>
        private void AddTreeItem(TreeNodeCollection nodesToAddTo, Outlook.MAPIFolder outlookFolder, string parentPathFromRoot)
        {
            if (outlookFolder == null || nodesToAddTo == null)
            {
                return;
            }
            Outlook.Folders subFolders = null;
            try
            {
                subFolders = outlookFolder.Folders;
                bool isContactFolder = outlookFolder.DefaultItemType == Outlook.OlItemType.olContactItem;
                // A null Folders collection counts as having no subfolders.
                bool hasSubFolders = (subFolders != null ? subFolders.Count : 0) > 0;
                if (!(isContactFolder | hasSubFolders))
                {
                    return;
                }
                string folderId = outlookFolder.EntryID;
                string storeId = outlookFolder.StoreID;
                // The default folder matches only when both the store ID and the entry ID are
                // non-empty and equal.
                bool isDefaultContactFolder = !string.IsNullOrEmpty(defaultContactFolderStoreId) && storeId == defaultContactFolderStoreId
                    && !string.IsNullOrEmpty(defaultContactFolderFolderId) && folderId == defaultContactFolderFolderId;
                string folderName = OutlookAddinOptions.AdjustContactFolderName(outlookFolder.Name, isDefaultContactFolder);
                // Paths join adjusted names with an underscore, e.g. parent path "Mailbox" and
                // folder "Contacts" give "Mailbox_Contacts"; this path is the key into the
                // options' contact-folder map.
                string pathFromRoot = string.IsNullOrEmpty(parentPathFromRoot) ? folderName : string.Concat(parentPathFromRoot, "_", folderName);
                Log.TraceVerbose("Assigning Checked status for folder Path=<" + pathFromRoot + ">, StoreId=<" + storeId + ">, FolderId=<" + folderId + ">");
                OutlookAddinOptions options = locOptions;
                // Only OptionSearchResult.Enabled counts as checked; every other search result
                // leaves the folder unchecked.
                bool isEnabled = options != null && options.IsOutlookFolderEnabled(pathFromRoot, storeId, folderId) == OptionSearchResult.Enabled;
                // The wrapper keeps the IDs and path, so later handlers can reopen the folder
                // without holding its COM object.
                OutlookFolderWrapper wrapper = new OutlookFolderWrapper(folderId, storeId, outlookFolder.DefaultItemType, pathFromRoot);
                int stateImageIndex = 2;
                if (isContactFolder)
                {
                    stateImageIndex = isEnabled | isDefaultContactFolder ? 1 : 0;
                }
                int imageIndex = ImageIndexFromFolderItemType(outlookFolder.DefaultItemType);
                // The node shows the folder's raw Name, while the path above uses the adjusted
                // name.
                TreeNode node = new TreeNode(outlookFolder.Name)
                {
                    Tag = wrapper,
                    ImageIndex = imageIndex,
                    StateImageIndex = stateImageIndex,
                    SelectedImageIndex = imageIndex
                };
                if (hasSubFolders)
                {
                    // The empty placeholder child makes the tree draw an expand glyph;
                    // BeforeExpand replaces it with the real subfolders.
                    node.Nodes.Add("");
                }
                nodesToAddTo.Add(node);
            }
            catch (Exception ex)
            {
                Log.TraceException(ex, true);
            }
            finally
            {
                if (subFolders != null)
                {
                    Marshal.ReleaseComObject(subFolders);
                }
            }
        }

        /// <summary>
        /// Reopens the expanded node's folder from its stored IDs and rebuilds its children on
        /// every expand. Check states are read again from the working copy, so toggles made earlier
        /// survive a collapse and re-expand.
        /// </summary>
        private void TreeViewContactFoldersBeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            OutlookFolderWrapper wrapper = e?.Node?.Tag as OutlookFolderWrapper;
            if (wrapper == null)
            {
                return;
            }
            Outlook.NameSpace nameSpace = null;
            Outlook.MAPIFolder folder = null;
            Outlook.Folders subFolders = null;
            try
            {
                nameSpace = AddinModule.CurrentInstance?.OutlookApp?.GetNamespace("MAPI");
                folder = nameSpace != null ? nameSpace.GetFolderFromID(wrapper.EntryIdFolder, wrapper.EntryIdStore) : null;
                subFolders = folder != null ? folder.Folders : null;
                if (subFolders == null)
                {
                    // If the folder cannot be reopened, the placeholder stays and the node expands
                    // to one empty child.
                    return;
                }
                try
                {
                    // Removes the placeholder or the children built by an earlier expand before
                    // adding fresh ones.
                    e.Node.Nodes.Clear();
                    if (subFolders.Count <= 0)
                    {
                        return;
                    }
                    for (int i = 1; i <= subFolders.Count; i++)
                    {
                        Outlook.MAPIFolder subFolder = null;
                        try
                        {
                            subFolder = subFolders[i];
                            AddTreeItem(e.Node.Nodes, subFolder, wrapper.PathFromRoot);
                        }
                        finally
                        {
                            if (subFolder != null)
                            {
                                // Each subfolder is released right after AddTreeItem has copied
                                // what it needs into the node.
                                Marshal.ReleaseComObject(subFolder);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // An error inside the loop is logged here, keeping the children added so far,
                    // and the outer finally still releases the folder objects.
                    Log.TraceException(ex, true);
                }
            }
            catch (Exception ex)
            {
                Log.TraceException(ex, true);
            }
            finally
            {
                if (subFolders != null)
                {
                    Marshal.ReleaseComObject(subFolders);
                }
                if (folder != null)
                {
                    Marshal.ReleaseComObject(folder);
                }
                if (nameSpace != null)
                {
                    Marshal.ReleaseComObject(nameSpace);
                }
            }
        }

        private void PropertyPageNameResolution_Dirty(object sender, ADXDirtyEventArgs e)
        {
            // Dirtiness is taken from the add-in-wide flag, which this page sets when either
            // control changes.
            e.Dirty = AddinModule.CurrentInstance?.IsDirty ?? false;
        }

        private void PropertyPageNameResolution_Apply(object sender, EventArgs e)
        {
            // Apply hands saving to the add-in.
            AddinModule.CurrentInstance?.SaveSettings();
        }

        private void CheckBoxUseOutlookAbCheckedChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void ControlsToOptions()
        {
            if (locOptions == null)
            {
                return;
            }
            // Only the check box maps into options here; the folder choices are written straight
            // into the working copy on each click.
            locOptions.UseGlobalAddressBook = checkBoxUseOutlookAB.Checked;
        }

        private void OptionsToControls()
        {
            if (locOptions == null)
            {
                return;
            }
            checkBoxUseOutlookAB.Checked = locOptions.UseGlobalAddressBook;
        }

        private void PropertyPageNameResolution_Load(object sender, EventArgs e)
        {
            Log.TraceVerbose("NameResolutionForm_LoadEvent");
            // Refreshing the working copy must come first, because both OptionsToControls and
            // BuildTree read it.
            locOptions.Assign(AddinModule.CurrentInstance?.Options, false);
            OptionsToControls();
            BuildTree();
        }

        private void TreeViewContactFoldersNodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            if (e?.Node == null)
            {
                return;
            }
            // Only a click on the check image toggles; a click on the label or the icon just
            // selects the node.
            if (e.Node.TreeView.HitTest(e.Location).Location != TreeViewHitTestLocations.StateImage)
            {
                return;
            }
            // State 2 marks folders that do not hold contacts, which cannot be checked.
            if (e.Node.StateImageIndex >= 2)
            {
                return;
            }
            // Flips between 0 (unchecked) and 1 (checked).
            e.Node.StateImageIndex = 1 - e.Node.StateImageIndex;
            OutlookFolderWrapper wrapper = e.Node.Tag as OutlookFolderWrapper;
            if (wrapper == null)
            {
                Log.TraceWarning("Clicked tree node without a wrapper: <" + e.Node.Name + ">");
                return;
            }
            if (e.Node.StateImageIndex != 0)
            {
                Log.TraceVerbose("Adding new selected ContactFolder[" + wrapper.PathFromRoot + "] = <" + e.Node.Text + ">");
                // The entry stores the folder IDs and display text under the node's path, the same
                // key AddTreeItem looks up.
                locOptions.EnsureContactFolders().Add(wrapper.PathFromRoot, new OutlookFolderIdPack(wrapper.EntryIdFolder, wrapper.EntryIdStore, e.Node.Text));
            }
            else
            {
                Log.TraceVerbose("Unselecting ContactFolder[" + wrapper.PathFromRoot + "]");
                // With no map yet there is nothing to remove.
                locOptions.ContactFolders?.Remove(wrapper.PathFromRoot);
            }
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void PropertyPageNameResolution_VisibleChanged(object sender, EventArgs e)
        {
            Log.TraceVerbose(string.Format("NameResolutionPage: VisibleChanged to {0}", Visible));
            if (!Visible)
            {
                // Hiding the page makes the add-in release its property pages.
                AddinModule.CurrentInstance.ReleasePropertyPages();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                // components owns the two image lists, so disposing it frees them.
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the page and wires its events. The three state images line up with the values
        /// 0, 1 and 2 used above. The seven folder images line up with the indices returned by
        /// ImageIndexFromFolderItemType.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(PropertyPageNameResolution));
            groupBoxNameResolution = new GroupBox();
            tableLayoutPanelResolution = new TableLayoutPanel();
            treeViewContactFolders = new TreeView();
            imageListFolders = new ImageList(components);
            imageListCheckedState = new ImageList(components);
            labelContactFolders = new Label();
            checkBoxUseOutlookAB = new CheckBox();
            groupBoxNameResolution.SuspendLayout();
            tableLayoutPanelResolution.SuspendLayout();
            SuspendLayout();
            // 
            // groupBoxNameResolution
            // 
            resources.ApplyResources(groupBoxNameResolution, "groupBoxNameResolution");
            groupBoxNameResolution.Controls.Add(tableLayoutPanelResolution);
            groupBoxNameResolution.Name = "groupBoxNameResolution";
            groupBoxNameResolution.TabStop = false;
            // 
            // tableLayoutPanelResolution
            // 
            resources.ApplyResources(tableLayoutPanelResolution, "tableLayoutPanelResolution");
            tableLayoutPanelResolution.Controls.Add(treeViewContactFolders, 0, 2);
            tableLayoutPanelResolution.Controls.Add(labelContactFolders, 0, 1);
            tableLayoutPanelResolution.Controls.Add(checkBoxUseOutlookAB, 0, 0);
            tableLayoutPanelResolution.Name = "tableLayoutPanelResolution";
            // 
            // treeViewContactFolders
            // 
            resources.ApplyResources(treeViewContactFolders, "treeViewContactFolders");
            treeViewContactFolders.ImageList = imageListFolders;
            treeViewContactFolders.Name = "treeViewContactFolders";
            treeViewContactFolders.Nodes.AddRange(new TreeNode[] { (TreeNode)resources.GetObject("treeViewContactFolders.Nodes") });
            treeViewContactFolders.StateImageList = imageListCheckedState;
            treeViewContactFolders.BeforeExpand += new TreeViewCancelEventHandler(TreeViewContactFoldersBeforeExpand);
            treeViewContactFolders.NodeMouseClick += new TreeNodeMouseClickEventHandler(TreeViewContactFoldersNodeMouseClick);
            // 
            // imageListFolders
            // 
            imageListFolders.ImageStream = (ImageListStreamer)resources.GetObject("imageListFolders.ImageStream");
            imageListFolders.TransparentColor = System.Drawing.Color.Transparent;
            imageListFolders.Images.SetKeyName(0, "folder0.ico");
            imageListFolders.Images.SetKeyName(1, "folder1.ico");
            imageListFolders.Images.SetKeyName(2, "folder2.ico");
            imageListFolders.Images.SetKeyName(3, "folder3.ico");
            imageListFolders.Images.SetKeyName(4, "folder4.ico");
            imageListFolders.Images.SetKeyName(5, "folder5.ico");
            imageListFolders.Images.SetKeyName(6, "folder6.ico");
            // 
            // imageListCheckedState
            // 
            imageListCheckedState.ImageStream = (ImageListStreamer)resources.GetObject("imageListCheckedState.ImageStream");
            imageListCheckedState.TransparentColor = System.Drawing.Color.Transparent;
            imageListCheckedState.Images.SetKeyName(0, "check1.png");
            imageListCheckedState.Images.SetKeyName(1, "check2.png");
            imageListCheckedState.Images.SetKeyName(2, "check3.png");
            // 
            // labelContactFolders
            // 
            resources.ApplyResources(labelContactFolders, "labelContactFolders");
            labelContactFolders.Name = "labelContactFolders";
            // 
            // checkBoxUseOutlookAB
            // 
            resources.ApplyResources(checkBoxUseOutlookAB, "checkBoxUseOutlookAB");
            checkBoxUseOutlookAB.Name = "checkBoxUseOutlookAB";
            checkBoxUseOutlookAB.UseVisualStyleBackColor = true;
            checkBoxUseOutlookAB.CheckedChanged += new EventHandler(CheckBoxUseOutlookAbCheckedChanged);
            // 
            // PropertyPageNameResolution
            // 
            resources.ApplyResources(this, "$this");
            Controls.Add(groupBoxNameResolution);
            Name = "PropertyPageNameResolution";
            Dirty += new ADXDirty_EventHandler(PropertyPageNameResolution_Dirty);
            Apply += new EventHandler(PropertyPageNameResolution_Apply);
            Load += new EventHandler(PropertyPageNameResolution_Load);
            VisibleChanged += new EventHandler(PropertyPageNameResolution_VisibleChanged);
            groupBoxNameResolution.ResumeLayout(false);
            groupBoxNameResolution.PerformLayout();
            tableLayoutPanelResolution.ResumeLayout(false);
            tableLayoutPanelResolution.PerformLayout();
            ResumeLayout(false);
        }
    }
}
