// Stands in for MMC 3.0 (Microsoft.ManagementConsole): the snap-in base classes, their attributes, image lists and help callback.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.ManagementConsole
{
    /// <summary>A snap-in with a scope tree. The console sets the control whose thread is the snap-in's thread.</summary>
    public abstract class NamespaceSnapInBase
    {
        private ScopeNode rootNode;

        /// <summary>The console window; Invoke and BeginInvoke run on its thread.</summary>
        internal Control Console { get; set; }

        /// <summary>Raised when the root node is replaced or a node below it changes (added, removed, renamed).</summary>
        internal event EventHandler TreeChanged;

        public ScopeNode RootNode
        {
            get => rootNode;
            set
            {
                if (rootNode != null) rootNode.OwnerSnapIn = null;
                rootNode = value;
                if (rootNode != null) rootNode.OwnerSnapIn = this;
                NotifyTreeChanged();
            }
        }

        public SnapInImageList SmallImages { get; } = new SnapInImageList();
        public SnapInImageList LargeImages { get; } = new SnapInImageList();

        public bool InvokeRequired => Console != null && Console.InvokeRequired;

        public object Invoke(Delegate method, params object[] args)
        {
            if (!InvokeRequired) return method.DynamicInvoke(args);
            return Console.Invoke(method, args);
        }

        public IAsyncResult BeginInvoke(Delegate method, params object[] args)
        {
            if (Console == null) throw new ObjectDisposedException(nameof(NamespaceSnapInBase));
            return Console.BeginInvoke(method, args);
        }

        protected virtual void OnInitialize() { }
        protected virtual void OnShutdown(AsyncStatus status) { }
        protected virtual bool OnShowInitializationWizard() => false;

        /// <summary>What the console runs when the user asks for help (SnapInCallbackService).</summary>
        internal SnapInHelpTopicCallback HelpTopicCallback { get; set; }

        internal void Initialize() => OnInitialize();
        internal void Shutdown() => OnShutdown(new AsyncStatus());
        internal void NotifyTreeChanged() => TreeChanged?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Runs the snap-in's own help; given the scope node that was selected when help was asked for.</summary>
    public delegate void SnapInHelpTopicCallback(object helpTopic);

    /// <summary>The callbacks a snap-in hands to the console.</summary>
    public static class SnapInCallbackService
    {
        /// <summary>The console's help (F1) runs the callback instead of its own help.</summary>
        public static void RegisterSnapInHelpTopicCallback(NamespaceSnapInBase snapIn, SnapInHelpTopicCallback callback) => snapIn.HelpTopicCallback = callback;
    }

    /// <summary>The class MMC creates for a snap-in.</summary>
    public abstract class SnapIn : NamespaceSnapInBase { }

    /// <summary>Images of the scope tree, addressed by ImageIndex.</summary>
    public class SnapInImageList
    {
        private readonly List<Image> images = new List<Image>();
        public int Count => images.Count;
        public void AddRange(Image[] images) => this.images.AddRange(images);
        internal IList<Image> Images => images;
    }

    /// <summary>The snap-in's identity as MMC registers it.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class SnapInSettingsAttribute : Attribute
    {
        public SnapInSettingsAttribute(string guid) { Guid = new Guid(guid); }
        public Guid Guid { get; }
        public bool UseCustomHelp { get; set; }
    }

    /// <summary>What MMC's About box shows for the snap-in.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class SnapInAboutAttribute : Attribute
    {
        public SnapInAboutAttribute(string description) { Description = description; }
        public string Description { get; }
    }

    /// <summary>A node type the snap-in publishes for extension snap-ins.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public sealed class PublishesNodeTypeAttribute : Attribute
    {
        public PublishesNodeTypeAttribute(string guid) { Guid = new Guid(guid); }
        public Guid Guid { get; }
    }

    /// <summary>Registers a snap-in with MMC when run by installutil; the stand-in host needs no registration.</summary>
    public class SnapInInstaller : System.Configuration.Install.Installer { }
}

namespace Microsoft.ManagementConsole.Advanced
{
    /// <summary>A node type that the snap-in extends.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public sealed class ExtendsNodeTypeAttribute : Attribute
    {
        public ExtendsNodeTypeAttribute(string guid) { Guid = new Guid(guid); }
        public Guid Guid { get; }
    }
}
