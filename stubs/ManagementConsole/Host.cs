// Stands in for MMC 3.0's console (mmc.exe): a window that creates a snap-in by its type name and shows its scope tree, the selected node's result view and its actions.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.ManagementConsole
{
    public static class Program
    {
        /// <summary>Starts the console with the snap-in named by its assembly-qualified type name, as a console file names it.</summary>
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                System.Console.Error.WriteLine("usage: Microsoft.ManagementConsole.exe \"<snap-in class>, <assembly>\"");
                return 2;
            }
            // This host has no binding redirects for the snap-in's dependencies (a snap-in's own
            // config is not read), so a request for another version of an assembly that lies next
            // to the host is answered with that file. Without this, resources written by
            // System.Resources.Extensions 8 (which name version 4.0.0.0) do not load.
            AppDomain.CurrentDomain.AssemblyResolve += ResolveFromBaseDirectory;
            Application.EnableVisualStyles();
            Application.Run(new ConsoleWindow(Type.GetType(args[0], true)));
            return 0;
        }

        private static Assembly ResolveFromBaseDirectory(object sender, ResolveEventArgs e)
        {
            var requested = new AssemblyName(e.Name);
            var path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, requested.Name + ".dll");
            if (!File.Exists(path)) return null;
            var present = AssemblyName.GetAssemblyName(path);
            // Same identity: the normal load already failed for another reason; loading again would not help.
            if (present.FullName == requested.FullName) return null;
            return Assembly.LoadFrom(path);
        }
    }

    /// <summary>The console window: scope tree on the left, result pane in the middle, actions pane on the right.</summary>
    public class ConsoleWindow : Form
    {
        private readonly Type snapInType;
        private readonly ImageList smallImages = new ImageList { ColorDepth = ColorDepth.Depth32Bit, ImageSize = new Size(16, 16) };
        private readonly Dictionary<ScopeNode, TreeNode> treeNodes = new Dictionary<ScopeNode, TreeNode>();
        private readonly Label descriptionBar = new Label { Dock = DockStyle.Top, Height = 22, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ControlLight };
        private readonly Panel resultPane = new Panel { Dock = DockStyle.Fill };
        private readonly Panel actionsPane = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
        private readonly List<object> shownActions = new List<object>();
        private ScopeNode actionsNode;
        private int actionsY;
        private readonly SplitContainer split;
        private bool syncPending;
        private FormView currentView;

        public ConsoleWindow(Type snapInType)
        {
            this.snapInType = snapInType;
            Text = snapInType.GetCustomAttributes(typeof(DisplayNameAttribute), false).OfType<DisplayNameAttribute>().FirstOrDefault()?.DisplayName ?? snapInType.Name;
            Size = new Size(1200, 760);
            ScopeTree = new TreeView { Dock = DockStyle.Fill, ImageList = smallImages, HideSelection = false };
            ScopeTree.AfterSelect += (s, e) => ShowNode(e.Node?.Tag as ScopeNode);
            var actions = new Panel { Dock = DockStyle.Right, Width = 200 };
            actions.Controls.Add(actionsPane);
            actions.Controls.Add(new Label { Dock = DockStyle.Top, Text = "Actions", Font = new Font(Font, FontStyle.Bold), Height = 22 });
            split = new SplitContainer { Dock = DockStyle.Fill };
            split.Panel1.Controls.Add(ScopeTree);
            split.Panel2.Controls.Add(resultPane);
            split.Panel2.Controls.Add(descriptionBar);
            Controls.Add(split);
            Controls.Add(actions);
        }

        /// <summary>The snap-in this console shows.</summary>
        public NamespaceSnapInBase SnapIn { get; private set; }

        /// <summary>The scope tree: one tree node per scope node, the scope node in its Tag.</summary>
        public TreeView ScopeTree { get; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            split.SplitterDistance = 320;
            SnapIn = (NamespaceSnapInBase)Activator.CreateInstance(snapInType);
            SnapIn.Console = this;
            SnapIn.TreeChanged += (s, a) => RequestSync();
            SnapIn.Initialize();
            SyncTree();
            if (ScopeTree.Nodes.Count > 0) ScopeTree.SelectedNode = ScopeTree.Nodes[0];
        }

        /// <summary>F1 is the console's help: a snap-in's registered help callback, else nothing.</summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData != Keys.F1 || SnapIn?.HelpTopicCallback == null) return base.ProcessCmdKey(ref msg, keyData);
            SnapIn.HelpTopicCallback(ScopeTree.SelectedNode?.Tag);
            return true;
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            CloseView();
            SnapIn?.Shutdown();
            base.OnFormClosing(e);
        }

        private void RequestSync()
        {
            if (!IsHandleCreated || IsDisposed || syncPending) return;
            syncPending = true;
            BeginInvoke(new MethodInvoker(() => { syncPending = false; SyncTree(); }));
        }

        /// <summary>Brings the tree in line with the snap-in's nodes, keeping selection and expansion.</summary>
        private void SyncTree()
        {
            if (smallImages.Images.Count != SnapIn.SmallImages.Count)
            {
                smallImages.Images.Clear();
                foreach (var image in SnapIn.SmallImages.Images) smallImages.Images.Add(image);
            }
            var seen = new HashSet<ScopeNode>();
            ScopeTree.BeginUpdate();
            SyncChildren(ScopeTree.Nodes, SnapIn.RootNode == null ? new ScopeNode[0] : new[] { SnapIn.RootNode }, seen);
            ScopeTree.EndUpdate();
            foreach (var gone in treeNodes.Keys.Where(n => !seen.Contains(n)).ToList()) treeNodes.Remove(gone);
            var selected = ScopeTree.SelectedNode?.Tag as ScopeNode;
            if (selected == null) return;
            ShowActions(selected);
            if (currentView == null) ShowChildren(selected);
        }

        private void SyncChildren(TreeNodeCollection target, IList<ScopeNode> nodes, HashSet<ScopeNode> seen)
        {
            var list = nodes.ToList();
            for (int i = 0; i < list.Count; i++)
            {
                var node = list[i];
                seen.Add(node);
                if (!treeNodes.TryGetValue(node, out var treeNode)) treeNodes[node] = treeNode = new TreeNode { Tag = node };
                treeNode.Text = node.DisplayName ?? "";
                treeNode.ImageIndex = node.ImageIndex;
                treeNode.SelectedImageIndex = node.SelectedImageIndex;
                if (i >= target.Count || target[i] != treeNode)
                {
                    treeNode.Remove();
                    target.Insert(i, treeNode);
                }
                SyncChildren(treeNode.Nodes, node.Children, seen);
            }
            while (target.Count > list.Count) target.RemoveAt(target.Count - 1);
        }

        private void ShowNode(ScopeNode node)
        {
            CloseView();
            ShowActions(node);
            descriptionBar.Text = "";
            if (node == null) return;
            var description = node.ViewDescriptions.OfType<FormViewDescription>().FirstOrDefault();
            if (description == null)
            {
                ShowChildren(node);
                return;
            }
            try
            {
                currentView = (FormView)Activator.CreateInstance(description.ViewType);
                currentView.ScopeNode = node;
                currentView.ViewDescriptionTag = description.Tag;
                currentView.Control = (Control)Activator.CreateInstance(description.ControlType);
                currentView.DescriptionBarTextChanged += (s, e) => descriptionBar.Text = currentView?.DescriptionBarText ?? "";
                currentView.Control.Dock = DockStyle.Fill;
                resultPane.Controls.Add(currentView.Control);
                currentView.Initialize();
                currentView.Show();
            }
            catch (Exception ex)
            {
                resultPane.Controls.Clear();
                resultPane.Controls.Add(new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, Text = "The snap-in failed to create the view:\r\n" + ex });
            }
        }

        /// <summary>A node without a view shows its child nodes in the result pane, as MMC does.</summary>
        private void ShowChildren(ScopeNode node)
        {
            foreach (Control c in resultPane.Controls.Cast<Control>().ToList()) c.Dispose();
            resultPane.Controls.Clear();
            var children = new ListView { Dock = DockStyle.Fill, View = System.Windows.Forms.View.List, SmallImageList = smallImages };
            foreach (var child in node.Children.ToList()) children.Items.Add(child.DisplayName, child.ImageIndex);
            resultPane.Controls.Add(children);
        }

        private void CloseView()
        {
            var view = currentView;
            currentView = null;
            if (view != null)
            {
                view.Hide();
                view.Shutdown();
            }
            foreach (Control c in resultPane.Controls.Cast<Control>().ToList()) c.Dispose();
            resultPane.Controls.Clear();
        }

        /// <summary>Lists the node's actions, groups as bold headers with their items indented; rebuilt only when the node or its items changed.</summary>
        private void ShowActions(ScopeNode node)
        {
            var items = new List<object>();
            if (node != null) Collect(node.ActionsPaneItems.ToList(), items);
            if (node == actionsNode && items.SequenceEqual(shownActions)) return;
            actionsNode = node;
            shownActions.Clear();
            shownActions.AddRange(items);
            foreach (Control c in actionsPane.Controls.Cast<Control>().ToList()) c.Dispose();
            actionsPane.Controls.Clear();
            actionsY = 4;
            if (node == null) return;
            foreach (var item in node.ActionsPaneItems.ToList()) AddAction(node, item, 0);
        }

        private static void Collect(IEnumerable<ActionsPaneItem> items, List<object> into)
        {
            foreach (var item in items)
            {
                into.Add(item);
                into.Add(item.DisplayName);
                if (item is ActionGroup group) Collect(group.Items.ToList(), into);
            }
        }

        private void AddAction(ScopeNode node, ActionsPaneItem item, int level)
        {
            int x = 4 + 12 * level;
            Label label;
            if (item is ActionGroup group)
            {
                label = new Label { Text = group.DisplayName, Font = new Font(Font, FontStyle.Bold) };
            }
            else if (item is Action action)
            {
                var link = new LinkLabel { Text = action.DisplayName };
                link.LinkClicked += (s, e) => node.DoAction(action);
                label = link;
            }
            else return;
            label.AutoSize = false;
            label.Bounds = new Rectangle(x, actionsY, Math.Max(20, actionsPane.ClientSize.Width - x - 4), 20);
            label.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right;
            actionsPane.Controls.Add(label);
            actionsY += 22;
            if (item is ActionGroup g) foreach (var child in g.Items.ToList()) AddAction(node, child, level + 1);
        }
    }
}
