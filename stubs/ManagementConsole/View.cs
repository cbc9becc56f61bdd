// Stands in for MMC 3.0 (Microsoft.ManagementConsole): result-pane views and form views.
using System;
using System.Windows.Forms;

namespace Microsoft.ManagementConsole
{
    /// <summary>A view in the result pane, created for a scope node's view description.</summary>
    public abstract class View
    {
        private string descriptionBarText;

        public ScopeNode ScopeNode { get; internal set; }
        public NamespaceSnapInBase SnapIn => ScopeNode?.SnapIn;
        public object ViewDescriptionTag { get; internal set; }

        /// <summary>Shown above the result pane.</summary>
        public string DescriptionBarText
        {
            get => descriptionBarText;
            set { descriptionBarText = value; DescriptionBarTextChanged?.Invoke(this, EventArgs.Empty); }
        }

        internal event EventHandler DescriptionBarTextChanged;

        protected virtual void OnInitialize(AsyncStatus status) { }
        protected virtual void OnShow() { }
        protected virtual void OnHide() { }
        protected virtual void OnShutdown(SyncStatus status) { }

        internal void Initialize() => OnInitialize(new AsyncStatus());
        internal void Show() => OnShow();
        internal void Hide() => OnHide();
        internal void Shutdown() => OnShutdown(new SyncStatus());
    }

    /// <summary>A view that hosts the control its FormViewDescription names.</summary>
    public class FormView : View
    {
        public Control Control { get; internal set; }
    }
}
