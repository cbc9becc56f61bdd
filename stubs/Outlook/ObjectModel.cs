// Stands in for Microsoft Outlook's object model (Microsoft.Office.Interop.Outlook): the members the add-in (016) calls, on an in-memory store.
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;

    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4, olNoteItem = 5, olPostItem = 6, olDistributionListItem = 7 }

    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12, olFolderTasks = 13 }

    public enum OlAddressEntryUserType { olExchangeUserAddressEntry = 0, olExchangeRemoteUserAddressEntry = 5, olOutlookContactAddressEntry = 10, olSmtpAddressEntry = 30 }

    public enum OlAddressListType { olExchangeGlobalAddressList = 1, olOutlookAddressList = 3 }

    public enum OlDefaultSelectNamesDisplayMode { olDefaultMail = 1, olDefaultSingleName = 9 }

    /// <summary>MAPI properties of an item by their schema names ("http://schemas.microsoft.com/mapi/proptag/0x…").</summary>
    public class PropertyAccessor
    {
        private readonly Dictionary<string, object> properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        /// <summary>The value; an unset property raises a COMException, as Outlook does.</summary>
        public object GetProperty(string SchemaName)
        {
            object value;
            if (!properties.TryGetValue(SchemaName, out value))
                throw new COMException("The property \"" + SchemaName + "\" is unknown or cannot be found.", unchecked((int)0x8004010F));
            return value;
        }

        public void SetProperty(string SchemaName, object Value)
        {
            properties[SchemaName] = Value;
        }

        /// <summary>A binary value as hex digits.</summary>
        public object BinaryToString(object Value)
        {
            return string.Concat(((byte[])Value).Select(b => b.ToString("X2")));
        }
    }

    /// <summary>What every item has: an entry ID in its store and MAPI properties.</summary>
    public abstract class OutlookItem
    {
        public string EntryID { get; set; } = Guid.NewGuid().ToString("N").ToUpperInvariant();
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
        public string Subject { get; set; }
        public string Body { get; set; }
    }

    public interface _MailItem
    {
        string EntryID { get; }
        PropertyAccessor PropertyAccessor { get; }
        Attachments Attachments { get; }
    }

    public class MailItem : OutlookItem, _MailItem
    {
        public Attachments Attachments { get; } = new Attachments();
    }

    public class AppointmentItem : OutlookItem { }

    public class MeetingItem : OutlookItem
    {
        public string SenderEmailAddress { get; set; }
    }

    public class TaskItem : OutlookItem { }

    public class TaskRequestItem : OutlookItem { }

    public class TaskRequestAcceptItem : OutlookItem { }

    public class TaskRequestDeclineItem : OutlookItem { }

    public class JournalItem : OutlookItem { }

    public class ContactItem : OutlookItem
    {
        public string FileAs { get; set; }
        public string FullName { get; set; }
        public string CompanyName { get; set; }
        public string Department { get; set; }
        public string BusinessAddressStreet { get; set; }
        public string BusinessAddressPostalCode { get; set; }
        public string BusinessAddressCity { get; set; }
        public string BusinessAddressCountry { get; set; }
        public string Email1Address { get; set; }
        public string Email1AddressType { get; set; }
        public string Email2Address { get; set; }
        public string Email2AddressType { get; set; }
        public string Email3Address { get; set; }
        public string Email3AddressType { get; set; }

        /// <summary>Kept as the MAPI property PR_BUSINESS_TELEPHONE_NUMBER, as in Outlook.</summary>
        public string BusinessTelephoneNumber
        {
            get { try { return PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3a08001f") as string; } catch (COMException) { return null; } }
            set { PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x3a08001f", value); }
        }
    }

    /// <summary>A file attached to a mail.</summary>
    public class Attachment
    {
        private readonly byte[] content;

        public Attachment(string fileName, byte[] content)
        {
            FileName = fileName;
            this.content = content;
        }

        public string FileName { get; }

        public void SaveAsFile(string Path)
        {
            System.IO.File.WriteAllBytes(Path, content);
        }
    }

    /// <summary>A 1-based list, as Outlook's collections are.</summary>
    public class OneBasedList<T> : IEnumerable
    {
        protected readonly List<T> Items = new List<T>();

        public int Count => Items.Count;

        public T this[object Index] => Items[Convert.ToInt32(Index) - 1];

        public void Add(T item) => Items.Add(item);

        public void Remove(T item) => Items.Remove(item);

        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class Attachments : OneBasedList<Attachment> { }

    public class Items : OneBasedList<object> { }

    public class Selection : OneBasedList<object> { }

    public class Folders : OneBasedList<MAPIFolder> { }

    public class Store
    {
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
        public string StoreID { get; } = Guid.NewGuid().ToString("N").ToUpperInvariant();
    }

    public interface MAPIFolder
    {
        string Name { get; }
        OlItemType DefaultItemType { get; }
        Items Items { get; }
        Folders Folders { get; }
        string EntryID { get; }
        string StoreID { get; }
    }

    public class Folder : MAPIFolder
    {
        public Folder(Store store, string name, OlItemType defaultItemType)
        {
            Store = store;
            Name = name;
            DefaultItemType = defaultItemType;
        }

        public string Name { get; }
        public OlItemType DefaultItemType { get; }
        public Items Items { get; } = new Items();
        public Folders Folders { get; } = new Folders();
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpperInvariant();
        public string StoreID => Store.StoreID;
        public Store Store { get; }
    }

    public class ExchangeUser
    {
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
        public string Name { get; set; }
        public string CompanyName { get; set; }
        public string Department { get; set; }
        public string StreetAddress { get; set; }
        public string PostalCode { get; set; }
        public string City { get; set; }
        public string PrimarySmtpAddress { get; set; }
        public string BusinessTelephoneNumber { get; set; }
    }

    /// <summary>An address book entry: an Outlook contact here (the stand-in has no Exchange directory).</summary>
    public class AddressEntry
    {
        private readonly ContactItem contact;

        public AddressEntry(ContactItem contact)
        {
            this.contact = contact;
        }

        public string Name => contact.FullName ?? contact.FileAs;
        public OlAddressEntryUserType AddressEntryUserType => OlAddressEntryUserType.olOutlookContactAddressEntry;
        public ExchangeUser GetExchangeUser() => null;
        public ContactItem GetContact() => contact;
    }

    public class AddressList
    {
        public AddressList(OlAddressListType type, MAPIFolder contacts)
        {
            AddressListType = type;
            Contacts = contacts;
        }

        public OlAddressListType AddressListType { get; }
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
        internal MAPIFolder Contacts { get; }

        /// <summary>The entries of contacts whose name, file-as name, e-mail address or a number matches the text (case-insensitive).</summary>
        internal IEnumerable<AddressEntry> Find(string text)
        {
            text = (text ?? string.Empty).Trim();
            return Contacts.Items.OfType<ContactItem>()
                .Where(c => new[] { c.FullName, c.FileAs, c.Email1Address, c.Email2Address, c.Email3Address, c.BusinessTelephoneNumber }
                    .Any(v => string.Equals(v?.Trim(), text, StringComparison.OrdinalIgnoreCase)))
                .Select(c => new AddressEntry(c));
        }
    }

    public class AddressLists : OneBasedList<AddressList> { }

    public class Recipient
    {
        private readonly AddressLists lists;

        internal Recipient(AddressLists lists, string name)
        {
            this.lists = lists;
            Name = name;
        }

        public string Name { get; }
        public AddressEntry AddressEntry { get; private set; }

        /// <summary>Resolved when exactly one entry of the address lists matches.</summary>
        public bool Resolve()
        {
            var found = lists.OfType<AddressList>().SelectMany(l => l.Find(Name)).ToList();
            AddressEntry = found.Count == 1 ? found[0] : null;
            return AddressEntry != null;
        }
    }

    public class Recipients : OneBasedList<Recipient>
    {
        private readonly AddressLists lists;

        internal Recipients(AddressLists lists)
        {
            this.lists = lists;
        }

        public Recipient Add(string Name)
        {
            var recipient = new Recipient(lists, Name);
            Add(recipient);
            return recipient;
        }

        public bool ResolveAll()
        {
            bool all = true;
            foreach (Recipient r in Items) all &= r.Resolve();
            return all;
        }
    }

    /// <summary>The address book picker. Display shows the entries of the initial list and takes the chosen one as recipient.</summary>
    public class SelectNamesDialog
    {
        private readonly AddressLists lists;

        internal SelectNamesDialog(AddressLists lists)
        {
            this.lists = lists;
            Recipients = new Recipients(lists);
        }

        public Recipients Recipients { get; }
        public bool AllowMultipleSelection { get; set; }
        public AddressList InitialAddressList { get; set; }
        public OlDefaultSelectNamesDisplayMode DisplayMode { get; private set; }

        public void SetDefaultDisplayMode(OlDefaultSelectNamesDisplayMode defaultMode)
        {
            DisplayMode = defaultMode;
        }

        public bool Display()
        {
            var list = InitialAddressList ?? lists.OfType<AddressList>().FirstOrDefault();
            if (list == null) return false;
            var contacts = list.Contacts.Items.OfType<ContactItem>().ToList();
            using (var form = new System.Windows.Forms.Form { Text = "Select Names", Width = 320, Height = 300, StartPosition = System.Windows.Forms.FormStartPosition.CenterParent })
            {
                var box = new System.Windows.Forms.ListBox { Dock = System.Windows.Forms.DockStyle.Fill };
                box.Items.AddRange(contacts.Select(c => (object)(c.FullName ?? c.FileAs)).ToArray());
                var ok = new System.Windows.Forms.Button { Text = "OK", Dock = System.Windows.Forms.DockStyle.Bottom, DialogResult = System.Windows.Forms.DialogResult.OK };
                form.Controls.Add(box);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                if (form.ShowDialog() != System.Windows.Forms.DialogResult.OK || box.SelectedIndex < 0) return false;
                Recipients.Add(contacts[box.SelectedIndex].FullName ?? contacts[box.SelectedIndex].FileAs).Resolve();
                return true;
            }
        }
    }

    public interface _NameSpace
    {
        MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType);
        Recipient CreateRecipient(string RecipientName);
    }

    /// <summary>The MAPI session: one store with its default folders.</summary>
    public class NameSpace : _NameSpace
    {
        private readonly Dictionary<OlDefaultFolders, Folder> defaults = new Dictionary<OlDefaultFolders, Folder>();

        public NameSpace()
        {
            var store = new Store();
            var root = new Folder(store, "Personal Folders", OlItemType.olMailItem);
            Folders.Add(root);
            foreach (var f in new[] { Tuple.Create(OlDefaultFolders.olFolderInbox, "Inbox", OlItemType.olMailItem), Tuple.Create(OlDefaultFolders.olFolderOutbox, "Outbox", OlItemType.olMailItem), Tuple.Create(OlDefaultFolders.olFolderContacts, "Contacts", OlItemType.olContactItem) })
            {
                var folder = new Folder(store, f.Item2, f.Item3);
                root.Folders.Add(folder);
                defaults.Add(f.Item1, folder);
            }
            AddressLists.Add(new AddressList(OlAddressListType.olOutlookAddressList, defaults[OlDefaultFolders.olFolderContacts]));
        }

        public Folders Folders { get; } = new Folders();
        public AddressLists AddressLists { get; } = new AddressLists();

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) => defaults[FolderType];

        /// <summary>The folder with that entry ID in the store, or a COMException as Outlook gives.</summary>
        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null)
        {
            return All(Folders).FirstOrDefault(f => f.EntryID == EntryIDFolder) ?? throw new COMException("The folder cannot be found.", unchecked((int)0x8004010F));
        }

        private static IEnumerable<MAPIFolder> All(Folders folders)
        {
            foreach (MAPIFolder f in folders)
            {
                yield return f;
                foreach (var sub in All(f.Folders)) yield return sub;
            }
        }

        public Recipient CreateRecipient(string RecipientName) => new Recipient(AddressLists, RecipientName);

        public SelectNamesDialog GetSelectNamesDialog() => new SelectNamesDialog(AddressLists);
    }
}
