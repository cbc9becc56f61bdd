// Stands in for MMC 3.0 (Microsoft.ManagementConsole): scope nodes, their children, view descriptions and actions.
using System;
using System.Collections.ObjectModel;

namespace Microsoft.ManagementConsole
{
    /// <summary>A node of the scope tree.</summary>
    public class ScopeNode
    {
        private string displayName;
        private int imageIndex, selectedImageIndex;

        public ScopeNode() : this(false) { }

        public ScopeNode(bool hideExpandIcon)
        {
            HideExpandIcon = hideExpandIcon;
            Children = new ScopeNodeCollection(this);
            ActionsPaneItems = new ActionsPaneItemCollection(this);
        }

        public bool HideExpandIcon { get; }
        public string DisplayName { get => displayName; set { displayName = value; Changed(); } }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Changed(); } }
        public int SelectedImageIndex { get => selectedImageIndex; set { selectedImageIndex = value; Changed(); } }
        public object Tag { get; set; }
        public ScopeNode Parent { get; internal set; }
        public ScopeNodeCollection Children { get; }
        public ViewDescriptionCollection ViewDescriptions { get; } = new ViewDescriptionCollection();
        public ActionsPaneItemCollection ActionsPaneItems { get; }

        /// <summary>Set on the root node; the other nodes take it from their root.</summary>
        internal NamespaceSnapInBase OwnerSnapIn { get; set; }

        public NamespaceSnapInBase SnapIn
        {
            get
            {
                var node = this;
                while (node.Parent != null) node = node.Parent;
                return node.OwnerSnapIn;
            }
        }

        /// <summary>Called when the user runs one of the node's actions.</summary>
        protected virtual void OnAction(Action action, AsyncStatus status) { }

        internal void DoAction(Action action) => OnAction(action, new AsyncStatus());

        internal void Changed() => SnapIn?.NotifyTreeChanged();
    }

    /// <summary>The child nodes of a scope node.</summary>
    public class ScopeNodeCollection : Collection<ScopeNode>
    {
        private readonly ScopeNode owner;
        internal ScopeNodeCollection(ScopeNode owner) { this.owner = owner; }

        protected override void InsertItem(int index, ScopeNode item)
        {
            item.Parent = owner;
            base.InsertItem(index, item);
            owner.Changed();
        }

        protected override void SetItem(int index, ScopeNode item)
        {
            this[index].Parent = null;
            item.Parent = owner;
            base.SetItem(index, item);
            owner.Changed();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
            owner.Changed();
        }

        protected override void ClearItems()
        {
            foreach (var n in this) n.Parent = null;
            base.ClearItems();
            owner.Changed();
        }
    }

    /// <summary>Describes a view of the result pane: which View class shows it and what it is given.</summary>
    public abstract class ViewDescription
    {
        public string DisplayName { get; set; }
        public object Tag { get; set; }
        public Type ViewType { get; set; }
    }

    /// <summary>A result view that shows a WinForms control.</summary>
    public class FormViewDescription : ViewDescription
    {
        public Type ControlType { get; set; }
    }

    /// <summary>A result view that shows MMC's list view.</summary>
    public class MmcListViewDescription : ViewDescription { }

    public class ViewDescriptionCollection : Collection<ViewDescription> { }
}
