// Stands in for the PBX configuration client (SWConfigDataClientLib): the admin facade, the user and internal-number enumerators and their value lists.
namespace SWConfigDataClientLib.Proxies
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;

    public enum ValueLists { Applications }

    public class ValueItem
    {
        public int Key { get; set; }
        public string Text { get; set; }
    }

    public class ValueList
    {
        public string Name { get; set; }
        public List<ValueItem> Values { get; } = new List<ValueItem>();
    }

    /// <summary>Value lists by name.</summary>
    public class ValueListCollection : KeyedCollection<string, ValueList>
    {
        protected override string GetKeyForItem(ValueList item)
        {
            return item.Name;
        }
    }
}

namespace SWConfigDataClientLib.Proxies.Admin
{
    using System.Collections.Generic;
    using System.Linq;

    public partial class AdminFacade
    {
        private readonly LibManager manager;

        internal AdminFacade(LibManager manager)
        {
            this.manager = manager;
        }

        /// <summary>The names of the users marked Admin="true" in the configuration.</summary>
        public List<string> GetAdminUsersView()
        {
            return manager.Configuration().Elements("User")
                .Where(u => (bool?)u.Attribute("Admin") == true)
                .Select(u => (string)u.Attribute("Name")).ToList();
        }
    }
}

namespace SWConfigDataClientLib.Proxies.Users
{
    using System.Linq;

    public partial class UserEnum
    {
        private readonly LibManager manager;

        internal UserEnum(LibManager manager)
        {
            this.manager = manager;
        }

        /// <summary>The asked value lists; Applications holds the PBX's users (user ID and name), in the file's order.</summary>
        public ValueListCollection getValueLists(params ValueLists[] lists)
        {
            var result = new ValueListCollection();
            foreach (var list in lists.Distinct())
            {
                var valueList = new ValueList { Name = list.ToString() };
                foreach (var user in manager.Configuration().Elements("User"))
                    valueList.Values.Add(new ValueItem { Key = (int)user.Attribute("ID"), Text = (string)user.Attribute("Name") });
                result.Add(valueList);
            }
            return result;
        }
    }
}

namespace SWConfigDataClientLib.Proxies.InternalNumbers
{
    using System.Collections.Generic;
    using System.Linq;
    using SWConfigDataClientLib.Data;

    public partial class PublicNumberEntry
    {
        public string Number { get; set; }
    }

    public partial class InternalNumberEntry
    {
        public int UserID { get; set; }
        public string Number { get; set; }
        public bool IsFaxNumber { get; set; }
        public List<PublicNumberEntry> PublicNumberEntryCollection { get; } = new List<PublicNumberEntry>();
    }

    public partial class InternalNumberEnum
    {
        private readonly LibManager manager;

        internal InternalNumberEnum(LibManager manager)
        {
            this.manager = manager;
        }

        /// <summary>Filled by ExecuteFilter.</summary>
        public List<InternalNumberEntry> PrimaryCollection { get; } = new List<InternalNumberEntry>();

        /// <summary>
        /// Reads every user's internal numbers (with their public numbers) into PrimaryCollection, in the file's
        /// order (the stand-in sorts by nothing).
        /// </summary>
        public void ExecuteFilter(OrderByList orderBy)
        {
            PrimaryCollection.Clear();
            foreach (var user in manager.Configuration().Elements("User"))
                foreach (var n in user.Elements("InternalNumber"))
                {
                    var entry = new InternalNumberEntry
                    {
                        UserID = (int)user.Attribute("ID"),
                        Number = (string)n.Attribute("Number"),
                        IsFaxNumber = (bool?)n.Attribute("Fax") ?? false
                    };
                    entry.PublicNumberEntryCollection.AddRange(n.Elements("PublicNumber").Select(p => new PublicNumberEntry { Number = (string)p.Attribute("Number") }));
                    PrimaryCollection.Add(entry);
                }
        }
    }
}
