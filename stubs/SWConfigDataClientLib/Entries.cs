// Stands in for the PBX configuration client (SWConfigDataClientLib): the entries and entry collections of its enumerators, kept as elements of the PBX stand-in's configuration file.
namespace SWConfigDataClientLib.Data
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Xml;
    using System.Xml.Linq;

    /// <summary>
    /// One configuration object. Its values are the attributes of its element (key = attribute name), its entry lists
    /// the element's children of one name each. Values that no property names (set by other tools) are kept as read.
    /// </summary>
    public abstract class SEntry
    {
        private readonly Dictionary<string, object> values = new Dictionary<string, object>();
        private readonly HashSet<string> nulled = new HashSet<string>();
        private readonly List<KeyValuePair<string, ISEntryList>> lists = new List<KeyValuePair<string, ISEntryList>>();

        /// <summary>The element the entry was read from or last written to; null for a new entry.</summary>
        internal XElement Element { get; set; }

        internal LibManager Manager { get; set; }

        /// <summary>Whether the entry carries an ID of its own (attribute ID), given when it is first stored.</summary>
        internal virtual bool Identified => false;

        internal int Id
        {
            get => Get<int>("ID");
            set => Set(value, "ID");
        }

        internal string NameValue => Get<string>("Name");

        /// <summary>Sets every value back to its default (unset) and empties the entry lists.</summary>
        public void SetDefaultValues()
        {
            foreach (var key in values.Keys) nulled.Add(key);
            values.Clear();
            foreach (var list in lists) list.Value.Clear();
        }

        protected T Get<T>([CallerMemberName] string key = null)
        {
            if (!values.TryGetValue(key, out var value) || value == null) return default(T);
            if (value is T typed) return typed;
            var type = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            var text = value as string ?? Format(value);
            object result;
            if (type.IsEnum) result = Enum.Parse(type, text, true);
            else if (type == typeof(bool)) result = XmlConvert.ToBoolean(text.ToLowerInvariant());
            else if (type == typeof(DateTime)) result = XmlConvert.ToDateTime(text, XmlDateTimeSerializationMode.RoundtripKind);
            else if (type == typeof(Guid)) result = Guid.Parse(text);
            else result = Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
            return (T)result;
        }

        protected void Set(object value, [CallerMemberName] string key = null)
        {
            values[key] = value;
            nulled.Remove(key);
        }

        /// <summary>Unsets a value: its attribute is removed when the entry is stored.</summary>
        protected void SetNull(string key)
        {
            values.Remove(key);
            nulled.Add(key);
        }

        /// <summary>An entry list stored as the child elements named elementName.</summary>
        protected SEntryList<T> Children<T>(string elementName) where T : SEntry, new()
        {
            var list = new SEntryList<T>();
            lists.Add(new KeyValuePair<string, ISEntryList>(elementName, list));
            return list;
        }

        internal static string Format(object value)
        {
            switch (value)
            {
                case bool b: return XmlConvert.ToString(b);
                case DateTime d: return XmlConvert.ToString(d, XmlDateTimeSerializationMode.RoundtripKind);
                case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture);
                default: return value.ToString();
            }
        }

        internal void Read(XElement element, LibManager manager)
        {
            Element = element;
            Manager = manager;
            values.Clear();
            nulled.Clear();
            foreach (var attribute in element.Attributes()) values[attribute.Name.LocalName] = attribute.Value;
            foreach (var list in lists)
            {
                list.Value.Clear();
                foreach (var child in element.Elements(list.Key)) list.Value.AddRead(child, manager);
            }
        }

        /// <summary>
        /// Writes the entry into its element, or into a new element of the given name under parent; an identified entry
        /// without an ID gets the next free one among the configuration's elements of that name.
        /// </summary>
        internal void Write(XElement parent, string elementName, LibManager manager)
        {
            Manager = manager;
            if (Element == null)
            {
                if (Identified && Id == 0)
                    Id = manager.Configuration().Descendants(elementName).Select(e => (int?)e.Attribute("ID") ?? 0).DefaultIfEmpty(0).Max() + 1;
                Element = new XElement(elementName);
                parent.Add(Element);
            }
            foreach (var key in nulled) Element.SetAttributeValue(key, null);
            foreach (var value in values.Where(v => v.Value != null)) Element.SetAttributeValue(value.Key, Format(value.Value));
            foreach (var list in lists)
            {
                Element.Elements(list.Key).Remove();
                foreach (SEntry child in list.Value) { child.Element = null; child.Write(Element, list.Key, manager); }
            }
        }
    }

    internal interface ISEntryList : System.Collections.IList
    {
        void AddRead(XElement element, LibManager manager);
    }

    /// <summary>The entries an enumerator or an entry holds.</summary>
    public class SEntryList<T> : List<T>, ISEntryList where T : SEntry, new()
    {
        void ISEntryList.AddRead(XElement element, LibManager manager)
        {
            var entry = new T();
            entry.Read(element, manager);
            Add(entry);
        }

        public bool ContainsEntryInLocalCollectionByName(string name) => GetEntryFromLocalCollectionByName(name) != null;

        public T GetEntryFromLocalCollectionByName(string name) => this.FirstOrDefault(e => e.NameValue == name);

        public void RemoveAll() => Clear();

        public List<T> CreateSortableFilterCollection() => new List<T>(this);
    }

    /// <summary>An enumerator of the configuration's elements of one name (its PrimaryCollection).</summary>
    public abstract class SEnum<T> where T : SEntry, new()
    {
        protected abstract LibManager Manager { get; }

        protected abstract string ElementName { get; }

        public SEntryList<T> PrimaryCollection { get; } = new SEntryList<T>();

        protected void Fill(Func<XElement, bool> filter)
        {
            PrimaryCollection.Clear();
            foreach (var element in Manager.Configuration().Elements(ElementName).Where(filter))
                ((ISEntryList)PrimaryCollection).AddRead(element, Manager);
        }

        /// <summary>Stores every entry of PrimaryCollection (new ones are added) and saves the configuration.</summary>
        public void Update()
        {
            foreach (var entry in PrimaryCollection) entry.Write(Manager.Configuration(), ElementName, Manager);
            Manager.SaveConfiguration();
        }

        public void FreeForReuse() => PrimaryCollection.Clear();
    }
}
