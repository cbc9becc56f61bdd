// Stands in for DevExpress XtraScheduler.iCalendar: export and import of a scheduler storage as iCalendar (RFC 5545) VEVENTs.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using DevExpress.XtraScheduler.iCalendar.Components;

namespace DevExpress.XtraScheduler.iCalendar.Components
{
    public partial class CustomProperty
    {
        readonly string value;
        public CustomProperty(string name, string value) { Name = name; this.value = value; }
        public string Name { get; }
        public object GetValue() => value;
    }

    public partial class iCalendarPropertyCollection : Collection<CustomProperty> { }

    /// <summary>One VEVENT as read: its standard properties by name, and the others in <see cref="CustomProperties"/>.</summary>
    public partial class VEvent
    {
        internal readonly Dictionary<string, (string Params, string Value)> Standard = new Dictionary<string, (string, string)>(StringComparer.OrdinalIgnoreCase);
        public iCalendarPropertyCollection CustomProperties { get; } = new iCalendarPropertyCollection();
    }
}

namespace DevExpress.XtraScheduler.iCalendar.Native
{
    /// <summary>Names the iCalendar properties that carry custom fields: X-&lt;identifier&gt;-&lt;field&gt;.</summary>
    public partial class iCalendarCustomFieldExchangeHelper
    {
        readonly string identifier;
        public iCalendarCustomFieldExchangeHelper(string propertyNameIdentifier) { identifier = propertyNameIdentifier; }
        public virtual string PropertyName => "X-" + identifier;
        protected string GetFullPropertyName(string fieldName) => PropertyName + "-" + fieldName;
    }
}

namespace DevExpress.XtraScheduler.iCalendar
{
    static class ICal
    {
        internal static readonly string[] Days = { "SU", "MO", "TU", "WE", "TH", "FR", "SA" };
        const string Stamp = "yyyyMMdd'T'HHmmss", DateOnly = "yyyyMMdd";

        internal static string Date(DateTime t, bool allDay) => allDay ? ";VALUE=DATE:" + t.ToString(DateOnly, CultureInfo.InvariantCulture) : ":" + t.ToString(Stamp, CultureInfo.InvariantCulture);
        internal static DateTime ParseDate(string v) => DateTime.ParseExact(v.TrimEnd('Z'), v.Length > 8 ? Stamp : DateOnly, CultureInfo.InvariantCulture);
        internal static string Escape(string s) => (s ?? "").Replace("\\", "\\\\").Replace(";", "\\;").Replace(",", "\\,").Replace("\r\n", "\\n").Replace("\n", "\\n");

        internal static string Unescape(string s)
        {
            var b = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '\\' && i + 1 < s.Length) { i++; b.Append(s[i] == 'n' || s[i] == 'N' ? '\n' : s[i]); }
                else b.Append(s[i]);
            }
            return b.ToString();
        }

        // Content lines are folded after 75 characters, continuation lines start with a space.
        internal static void Write(TextWriter w, string line)
        {
            for (int i = 0; i < line.Length; i += i == 0 ? 75 : 74)
                w.Write((i == 0 ? "" : " ") + line.Substring(i, Math.Min(i == 0 ? 75 : 74, line.Length - i)) + "\r\n");
        }

        internal static string Rule(RecurrenceInfo r)
        {
            var s = "FREQ=" + r.Type.ToString().ToUpperInvariant() + ";INTERVAL=" + Math.Max(1, r.Periodicity);
            if (r.Type == RecurrenceType.Weekly) s += ";BYDAY=" + string.Join(",", Enumerable.Range(0, 7).Where(d => ((int)r.WeekDays & (1 << d)) != 0).Select(d => Days[d]));
            if ((r.Type == RecurrenceType.Monthly || r.Type == RecurrenceType.Yearly) && r.WeekOfMonth != WeekOfMonth.None)
                s += ";BYDAY=" + string.Join(",", Enumerable.Range(0, 7).Where(d => ((int)r.WeekDays & (1 << d)) != 0).Select(d => Days[d])) + ";BYSETPOS=" + (r.WeekOfMonth == WeekOfMonth.Last ? -1 : (int)r.WeekOfMonth);
            else if (r.Type == RecurrenceType.Monthly || r.Type == RecurrenceType.Yearly) s += ";BYMONTHDAY=" + r.DayNumber;
            if (r.Type == RecurrenceType.Yearly) s += ";BYMONTH=" + r.Month;
            if (r.Range == RecurrenceRange.OccurrenceCount) s += ";COUNT=" + r.OccurrenceCount;
            if (r.Range == RecurrenceRange.EndByDate) s += ";UNTIL=" + r.End.ToString(Stamp, CultureInfo.InvariantCulture);
            return s;
        }

        internal static void ReadRule(RecurrenceInfo r, string rule)
        {
            foreach (var part in rule.Split(';').Select(p => p.Split('=')).Where(p => p.Length == 2))
            {
                var v = part[1];
                switch (part[0].ToUpperInvariant())
                {
                    case "FREQ": r.Type = (RecurrenceType)Enum.Parse(typeof(RecurrenceType), v, true); break;
                    case "INTERVAL": r.Periodicity = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "BYDAY": r.WeekDays = (WeekDays)v.Split(',').Sum(d => 1 << Array.IndexOf(Days, d.Trim().Substring(d.Trim().Length - 2).ToUpperInvariant())); break;
                    case "BYMONTHDAY": r.DayNumber = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "BYSETPOS": var pos = int.Parse(v, CultureInfo.InvariantCulture); r.WeekOfMonth = pos < 0 ? WeekOfMonth.Last : (WeekOfMonth)pos; break;
                    case "BYMONTH": r.Month = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "COUNT": r.Range = RecurrenceRange.OccurrenceCount; r.OccurrenceCount = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "UNTIL": r.Range = RecurrenceRange.EndByDate; r.End = ParseDate(v); break;
                }
            }
        }
    }

    public partial class iCalendarExporter
    {
        readonly SchedulerStorageBase storage;
        readonly AppointmentBaseCollection appointments;

        public iCalendarExporter(SchedulerStorageBase storage) : this(storage, null) { }
        public iCalendarExporter(SchedulerStorageBase storage, AppointmentBaseCollection appointments)
        {
            this.storage = storage ?? throw new ArgumentNullException(nameof(storage));
            this.appointments = appointments;
        }

        /// <summary>Writes the given appointments, else all of the storage, as one VCALENDAR in UTF-8.</summary>
        public void Export(Stream stream)
        {
            var w = new StreamWriter(stream, new UTF8Encoding(false));
            ICal.Write(w, "BEGIN:VCALENDAR");
            ICal.Write(w, "VERSION:2.0");
            ICal.Write(w, "PRODID:-//DevExpress stand-in//XtraScheduler//EN");
            foreach (var a in appointments ?? storage.Appointments.Items)
            {
                ICal.Write(w, "BEGIN:VEVENT");
                ICal.Write(w, "UID:" + a.Id);
                ICal.Write(w, "DTSTART" + ICal.Date(a.Start, a.AllDay));
                ICal.Write(w, "DTEND" + ICal.Date(a.End, a.AllDay));
                ICal.Write(w, "SUMMARY:" + ICal.Escape(a.Subject));
                ICal.Write(w, "DESCRIPTION:" + ICal.Escape(a.Description));
                if (a.Type == AppointmentType.Pattern) ICal.Write(w, "RRULE:" + ICal.Rule(a.RecurrenceInfo));
                var custom = new iCalendarPropertyCollection();
                InitEventCustomFields(custom, a.CustomFields);
                foreach (var p in custom) ICal.Write(w, p.Name + ":" + ICal.Escape(Convert.ToString(p.GetValue(), CultureInfo.InvariantCulture)));
                ICal.Write(w, "END:VEVENT");
            }
            ICal.Write(w, "END:VCALENDAR");
            w.Flush();
        }

        /// <summary>Adds the iCalendar properties that carry an appointment's custom fields; the base adds none.</summary>
        protected virtual void InitEventCustomFields(iCalendarPropertyCollection customProperties, CustomFieldCollection fields) { }
    }

    public partial class iCalendarImporter
    {
        readonly SchedulerStorageBase storage;
        public iCalendarImporter(SchedulerStorageBase storage) { this.storage = storage ?? throw new ArgumentNullException(nameof(storage)); }

        /// <summary>Adds an appointment to the storage for each VEVENT read from <paramref name="stream"/>.</summary>
        public virtual void Import(Stream stream)
        {
            var lines = new List<string>();
            using (var r = new StreamReader(stream, Encoding.UTF8))
                for (string l; (l = r.ReadLine()) != null;)
                {
                    if ((l.StartsWith(" ") || l.StartsWith("\t")) && lines.Count > 0) lines[lines.Count - 1] += l.Substring(1);
                    else if (l.Length > 0) lines.Add(l);
                }
            var imported = new List<Appointment>();
            VEvent ev = null;
            foreach (var line in lines)
            {
                int colon = line.IndexOf(':');
                if (colon < 0) continue;
                string head = line.Substring(0, colon), value = line.Substring(colon + 1);
                int semi = head.IndexOf(';');
                string name = semi < 0 ? head : head.Substring(0, semi), pars = semi < 0 ? "" : head.Substring(semi + 1);
                if (name.Equals("BEGIN", StringComparison.OrdinalIgnoreCase) && value.Equals("VEVENT", StringComparison.OrdinalIgnoreCase)) ev = new VEvent();
                else if (ev == null) continue;
                else if (name.Equals("END", StringComparison.OrdinalIgnoreCase) && value.Equals("VEVENT", StringComparison.OrdinalIgnoreCase))
                {
                    var a = storage.CreateAppointment(ev.Standard.ContainsKey("RRULE") ? AppointmentType.Pattern : AppointmentType.Normal);
                    ImportEvent(a, ev);
                    imported.Add(a);
                    ev = null;
                }
                else if (name.StartsWith("X-", StringComparison.OrdinalIgnoreCase)) ev.CustomProperties.Add(new CustomProperty(name, ICal.Unescape(value)));
                else ev.Standard[name] = (pars, value);
            }
            storage.Appointments.AddRange(imported.ToArray());
        }

        /// <summary>Sets the appointment's times, texts and recurrence from the event.</summary>
        protected virtual void ImportEvent(Appointment appointment, VEvent ev)
        {
            string Text(string n) => ev.Standard.TryGetValue(n, out var p) ? ICal.Unescape(p.Value) : null;
            var start = ev.Standard["DTSTART"];
            appointment.AllDay = start.Params.IndexOf("VALUE=DATE", StringComparison.OrdinalIgnoreCase) >= 0 && start.Value.Length == 8;
            appointment.Start = ICal.ParseDate(start.Value);
            if (ev.Standard.TryGetValue("DTEND", out var end)) appointment.End = ICal.ParseDate(end.Value);
            appointment.Subject = Text("SUMMARY");
            appointment.Description = Text("DESCRIPTION");
            if (Guid.TryParse(Text("UID"), out var id)) appointment.Id = id;
            if (appointment.Type == AppointmentType.Pattern) ICal.ReadRule(appointment.RecurrenceInfo, ev.Standard["RRULE"].Value);
        }
    }
}
