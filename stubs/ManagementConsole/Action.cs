// Stands in for MMC 3.0 (Microsoft.ManagementConsole): the actions pane items and the status objects of callbacks.
using System;
using System.Collections.ObjectModel;

namespace Microsoft.ManagementConsole
{
    public abstract class ActionsPaneItem
    {
        public string DisplayName { get; set; }
        public string Description { get; set; }
        public object Tag { get; set; }
    }

    /// <summary>An entry of the actions pane; running it calls the node's OnAction.</summary>
    public class Action : ActionsPaneItem
    {
        public int ImageIndex { get; set; }
    }

    /// <summary>A group of actions shown as a submenu.</summary>
    public class ActionGroup : ActionsPaneItem
    {
        public ActionGroup() { Items = new ActionsPaneItemCollection(null); }
        public ActionGroup(string displayName, string description) : this() { DisplayName = displayName; Description = description; }
        public ActionsPaneItemCollection Items { get; }
    }

    /// <summary>The items of an actions pane; a change is shown at once for the owning node.</summary>
    public class ActionsPaneItemCollection : Collection<ActionsPaneItem>
    {
        private readonly ScopeNode owner;
        internal ActionsPaneItemCollection(ScopeNode owner) { this.owner = owner; }
        protected override void InsertItem(int index, ActionsPaneItem item) { base.InsertItem(index, item); owner?.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner?.Changed(); }
        protected override void ClearItems() { base.ClearItems(); owner?.Changed(); }
        protected override void SetItem(int index, ActionsPaneItem item) { base.SetItem(index, item); owner?.Changed(); }
    }

    /// <summary>Status of a callback that may finish later (the snap-in reports no progress here).</summary>
    public class AsyncStatus : SyncStatus { }

    /// <summary>Status of a callback that finishes before it returns.</summary>
    public class SyncStatus { }
}
