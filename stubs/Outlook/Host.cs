// Stands in for Microsoft Outlook: the host program that does Outlook's part for an add-in (connects it, shows its ribbon buttons, hands it the selected item, its Options pages).
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using System.Xml.Linq;
    using Extensibility;
    using Microsoft.Office.Core;

    /// <summary>
    /// Outlook with one explorer window: the folder list (Inbox, Contacts), the items of the current folder, the add-in's ribbon
    /// buttons of the folder's tab and the region below where add-in forms are placed. The add-in is the type with a ProgId in the
    /// given assembly that implements IDTExtensibility2, as Outlook creates it from the registry.
    /// </summary>
    public class OutlookHost : Form
    {
        private static readonly Dictionary<OlItemType, string> Tabs = new Dictionary<OlItemType, string>
        {
            { OlItemType.olMailItem, "TabMail" }, { OlItemType.olContactItem, "TabContacts" }, { OlItemType.olAppointmentItem, "TabCalendar" },
            { OlItemType.olTaskItem, "TabTasks" }, { OlItemType.olJournalItem, "TabJournals" },
        };

        private readonly ListBox folderList = new ListBox { Dock = DockStyle.Left, Width = 120 };
        private readonly ListBox itemList = new ListBox { Dock = DockStyle.Fill };
        private readonly ToolStrip ribbon = new ToolStrip { Dock = DockStyle.Top };
        private readonly Panel region = new Panel { Dock = DockStyle.Bottom, Height = 90 };
        private XDocument customUI;
        private Array custom = new object[0];

        public OutlookHost()
        {
            Text = "Outlook";
            Width = 760;
            Height = 420;
            App = new Application("16.0");
            Controls.Add(itemList);
            Controls.Add(region);
            Controls.Add(folderList);
            Controls.Add(ribbon);
            var options = new ToolStripButton("Options…") { Alignment = ToolStripItemAlignment.Right };
            options.Click += (s, e) => ShowOptions();
            ribbon.Items.Add(options);
            foreach (var folder in new[] { OlDefaultFolders.olFolderInbox, OlDefaultFolders.olFolderContacts }) folderList.Items.Add(App.Session.GetDefaultFolder(folder).Name);
            folderList.SelectedIndexChanged += (s, e) => Explorer.CurrentFolder = App.Session.GetDefaultFolder(folderList.SelectedIndex == 0 ? OlDefaultFolders.olFolderInbox : OlDefaultFolders.olFolderContacts);
            itemList.SelectedIndexChanged += (s, e) => { if (itemList.SelectedIndex >= 0) Explorer.Select(Explorer.CurrentFolder.Items[itemList.SelectedIndex + 1]); };
            Explorer = App.Explorers.Open(new Explorer(App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox), region.Handle));
            Explorer.FolderSwitch += ShowFolder;
            ShowFolder();
        }

        public Application App { get; }
        public Explorer Explorer { get; }
        public IDTExtensibility2 Addin { get; private set; }

        /// <summary>A contact in the Contacts folder, with a business number and an SMTP address.</summary>
        public ContactItem AddContact(string fileAs, string businessNumber, string email = null)
        {
            var contact = new ContactItem { FileAs = fileAs, FullName = fileAs, BusinessTelephoneNumber = businessNumber, Email1Address = email, Email1AddressType = email == null ? null : "SMTP" };
            if (email != null) contact.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001F", email);
            App.Session.GetDefaultFolder(OlDefaultFolders.olFolderContacts).Items.Add(contact);
            ShowFolder();
            return contact;
        }

        /// <summary>
        /// A voicemail in the Inbox as the PBX mails it: the wave file attached and the X-IpPbx headers (length mm:ss, sender) in
        /// the transport headers.
        /// </summary>
        public MailItem AddVoicemail(string waveFile, string callerNumber, string callerName)
        {
            var seconds = (int)Math.Round(WaveSeconds(waveFile));
            var mail = new MailItem { Subject = "Voicemail from " + callerName + " (" + callerNumber + ")" };
            mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E",
                "X-IpPbxVoicemailLength: " + (seconds / 60).ToString("00") + ":" + (seconds % 60).ToString("00") + "\r\n" +
                "X-IpPbxVoicemailSender: Number:\"" + callerNumber + "\" User:\"" + callerName + "\"\r\n" +
                "X-IpPbxVoicemailSenderCanonical: \"" + callerNumber + "\"\r\n");
            mail.Attachments.Add(new Attachment(Path.GetFileName(waveFile), File.ReadAllBytes(waveFile)));
            App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Items.Add(mail);
            ShowFolder();
            return mail;
        }

        /// <summary>Loads and connects the add-in; its ribbon is read for the explorer.</summary>
        public IDTExtensibility2 Connect(string assemblyPath)
        {
            var type = Assembly.LoadFrom(assemblyPath).GetExportedTypes()
                .First(t => typeof(IDTExtensibility2).IsAssignableFrom(t) && t.GetCustomAttributes(typeof(ProgIdAttribute), false).Any());
            Addin = (IDTExtensibility2)Activator.CreateInstance(type);
            Addin.OnConnection(App, ext_ConnectMode.ext_cm_Startup, null, ref custom);
            var xml = (Addin as IRibbonExtensibility)?.GetCustomUI("Microsoft.Outlook.Explorer");
            customUI = string.IsNullOrEmpty(xml) ? null : XDocument.Parse(xml);
            Addin.OnStartupComplete(ref custom);
            ShowFolder();
            Explorer.RaiseActivate();
            return Addin;
        }

        /// <summary>Selects an item of the current folder (switching to its folder first).</summary>
        public void Select(object item)
        {
            var folder = App.Session.GetDefaultFolder(item is ContactItem ? OlDefaultFolders.olFolderContacts : OlDefaultFolders.olFolderInbox);
            if (Explorer.CurrentFolder != folder) Explorer.CurrentFolder = folder;
            Explorer.Select(item);
        }

        /// <summary>The visible buttons (id, label, toggle) of the current folder's tab in the add-in's ribbon.</summary>
        public IEnumerable<XElement> RibbonButtons()
        {
            string tab;
            if (customUI == null || !Tabs.TryGetValue(Explorer.CurrentFolder.DefaultItemType, out tab)) return Enumerable.Empty<XElement>();
            return customUI.Descendants().Where(e => e.Name.LocalName == "tab" && (string)e.Attribute("idMso") == tab)
                .Descendants().Where(e => (e.Name.LocalName == "button" || e.Name.LocalName == "toggleButton") && Visible(e)).ToList();
        }

        /// <summary>Clicks a ribbon button: its onAction callback is called by name, as Office does, with the explorer as context.</summary>
        public void Click(XElement button)
        {
            var control = new RibbonControl((string)button.Attribute("id"), Explorer);
            bool toggle = button.Name.LocalName == "toggleButton";
            var args = new List<object> { control };
            if (toggle) args.Add(!(bool)(Callback((string)button.Attribute("getPressed"), control) ?? false));
            Callback((string)button.Attribute("onAction"), args.ToArray());
        }

        private bool Visible(XElement control)
        {
            if (control.Attribute("visible") != null) return (bool)control.Attribute("visible");
            var callback = (string)control.Attribute("getVisible");
            return callback == null || (bool)(Callback(callback, new RibbonControl((string)control.Attribute("id"), Explorer)) ?? true);
        }

        private object Callback(string name, params object[] args)
        {
            if (name == null) return null;
            var method = Addin.GetType().GetMethod(name, BindingFlags.Public | BindingFlags.Instance);
            if (method == null) throw new MissingMethodException(Addin.GetType().Name, name);
            return method.Invoke(Addin, args);
        }

        /// <summary>The Options dialog: the add-ins' pages in tabs; OK applies the dirty ones.</summary>
        public void ShowOptions()
        {
            var pages = App.CollectOptionsPages();
            using (var dialog = new Form { Text = "Options", Width = 560, Height = 520, StartPosition = FormStartPosition.CenterParent })
            {
                var tabs = new TabControl { Dock = DockStyle.Fill };
                foreach (var page in pages.Pages) tabs.TabPages.Add(new TabPage(page.Item2) { Tag = page.Item1 });
                // A page is placed in its tab when the tab is first shown, as Outlook activates its pages.
                EventHandler place = (s, e) =>
                {
                    var tab = tabs.SelectedTab;
                    if (tab == null || tab.Controls.Count > 0) return;
                    var control = (Control)tab.Tag;
                    control.Dock = DockStyle.Fill;
                    tab.Controls.Add(control);
                };
                tabs.SelectedIndexChanged += place;
                dialog.Shown += place;
                // OK applies the pages while they are shown, then closes the dialog, as Outlook does.
                var ok = new Button { Text = "OK", Dock = DockStyle.Bottom };
                ok.Click += (s, e) => { ApplyPages(pages); dialog.DialogResult = DialogResult.OK; };
                dialog.Controls.Add(tabs);
                dialog.Controls.Add(ok);
                dialog.ShowDialog(this);
                // Closing the dialog hides its pages, as Outlook's does (Mono tells no control that its form was hidden).
                foreach (var page in pages.Pages.Select(p => p.Item1).OfType<Control>()) page.Hide();
            }
        }

        /// <summary>Applies each page that says it is dirty.</summary>
        public static void ApplyPages(PropertyPages pages)
        {
            foreach (var page in pages.Pages.Select(p => p.Item1).OfType<PropertyPage>())
                if (page.Dirty) page.Apply();
        }

        private void ShowFolder()
        {
            itemList.Items.Clear();
            foreach (object item in Explorer.CurrentFolder.Items) itemList.Items.Add((item as ContactItem)?.FileAs ?? (item as OutlookItem)?.Subject ?? item.ToString());
            for (int i = ribbon.Items.Count - 2; i >= 0; i--) ribbon.Items.RemoveAt(i);
            foreach (var button in RibbonButtons())
            {
                var b = button;
                var item = new ToolStripButton((string)b.Attribute("label") ?? (string)b.Attribute("id")) { ToolTipText = (string)b.Attribute("screentip") };
                item.Click += (s, e) => Click(b);
                ribbon.Items.Insert(ribbon.Items.Count - 1, item);
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (Addin != null)
            {
                Addin.OnBeginShutdown(ref custom);
                App.RaiseQuit();
                Addin.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
            }
            base.OnFormClosed(e);
        }

        /// <summary>Playing time of a PCM wave file in seconds (data size / byte rate).</summary>
        private static double WaveSeconds(string file)
        {
            using (var r = new BinaryReader(File.OpenRead(file)))
            {
                r.BaseStream.Position = 12;
                int byteRate = 0;
                while (r.BaseStream.Position + 8 <= r.BaseStream.Length)
                {
                    string id = new string(r.ReadChars(4));
                    int size = r.ReadInt32();
                    long next = r.BaseStream.Position + size + (size & 1);
                    if (id == "fmt ") { r.ReadBytes(8); byteRate = r.ReadInt32(); }
                    else if (id == "data") return byteRate > 0 ? (double)size / byteRate : 0;
                    r.BaseStream.Position = next;
                }
                return 0;
            }
        }

        /// <summary>
        /// Usage: OfficeHost.exe &lt;add-in assembly&gt; [contact &lt;name&gt; &lt;number&gt; [&lt;e-mail&gt;]]… [voicemail &lt;wave file&gt; &lt;caller number&gt; &lt;caller name&gt;]…
        /// </summary>
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: OfficeHost.exe <add-in assembly> [contact <name> <number> [<e-mail>]]... [voicemail <wave file> <caller number> <caller name>]...");
                return 2;
            }
            System.Windows.Forms.Application.EnableVisualStyles();
            using (var host = new OutlookHost())
            {
                for (int i = 1; i < args.Length; i++)
                {
                    if (args[i] == "contact")
                    {
                        bool mail = i + 3 < args.Length && args[i + 3].Contains("@");
                        host.AddContact(args[i + 1], args[i + 2], mail ? args[i + 3] : null);
                        i += mail ? 3 : 2;
                    }
                    else if (args[i] == "voicemail")
                    {
                        host.AddVoicemail(args[i + 1], args[i + 2], args[i + 3]);
                        i += 3;
                    }
                }
                host.Connect(Path.GetFullPath(args[0]));
                System.Windows.Forms.Application.Run(host);
            }
            return 0;
        }
    }

    internal sealed class RibbonControl : IRibbonControl
    {
        public RibbonControl(string id, object context)
        {
            Id = id;
            Context = context;
        }

        public string Id { get; }
        public object Context { get; }
        public string Tag => string.Empty;
    }
}
