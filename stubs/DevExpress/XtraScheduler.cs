// Stands in for DevExpress XtraScheduler: appointment storage, custom fields, recurrence patterns and their occurrences.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;

namespace DevExpress.XtraScheduler
{
    public enum AppointmentType { Normal, Pattern, Occurrence, ChangedOccurrence, DeletedOccurrence }
    public enum FieldValueType { Object, String, Integer }
    public enum RecurrenceType { Daily, Weekly, Monthly, Yearly, Minutely, Hourly }
    public enum RecurrenceRange { NoEndDate, OccurrenceCount, EndByDate }

    [Flags]
    public enum WeekDays
    {
        Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64,
        WeekendDays = Sunday | Saturday, WorkDays = Monday | Tuesday | Wednesday | Thursday | Friday, EveryDay = 127
    }

    public partial class TimeInterval
    {
        public TimeInterval(DateTime start, DateTime end) { Start = start; End = end < start ? start : end; }
        public DateTime Start { get; }
        public DateTime End { get; }
    }

    public partial class PersistentObjectsEventArgs : EventArgs
    {
        public PersistentObjectsEventArgs(IList<Appointment> objects) { Objects = new ReadOnlyCollection<Appointment>(objects); }
        public ReadOnlyCollection<Appointment> Objects { get; }
    }
    public delegate void PersistentObjectsEventHandler(object sender, PersistentObjectsEventArgs e);

    public partial class AppointmentCustomFieldMapping
    {
        public AppointmentCustomFieldMapping(string name, string member, FieldValueType valueType) { Name = name; Member = member; ValueType = valueType; }
        public string Name { get; }
        public string Member { get; }
        public FieldValueType ValueType { get; }
    }
    public partial class AppointmentCustomFieldMappingCollection : Collection<AppointmentCustomFieldMapping> { }

    /// <summary>Named values of one appointment; a name never set reads as null.</summary>
    public partial class CustomFieldCollection
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>();
        public object this[string name]
        {
            get { return values.TryGetValue(name, out var v) ? v : null; }
            set { values[name] = value; }
        }
        public int Count => values.Count;
    }

    public partial class AppointmentBaseCollection : List<Appointment>
    {
        public AppointmentBaseCollection() { }
        public AppointmentBaseCollection(IEnumerable<Appointment> items) : base(items) { }
    }

    public partial class RecurrenceInfo
    {
        public RecurrenceType Type { get; set; } = RecurrenceType.Daily;
        public int Periodicity { get; set; } = 1;
        public WeekDays WeekDays { get; set; } = WeekDays.Monday;
        public int DayNumber { get; set; } = 1;
        public int Month { get; set; } = 1;
        public RecurrenceRange Range { get; set; } = RecurrenceRange.NoEndDate;
        public int OccurrenceCount { get; set; } = 1;
        public DateTime End { get; set; } = DateTime.MaxValue;

        /// <summary>Start times of the occurrences of a series that begins at <paramref name="start"/>, in order.</summary>
        internal IEnumerable<DateTime> Starts(DateTime start)
        {
            int step = Math.Max(1, Periodicity), n = 0;
            for (long k = 0; TryPeriodStart(start, k * step, out var p); k++)
                foreach (var t in Candidates(start, p))
                {
                    if (t < start) continue;
                    if (Range == RecurrenceRange.OccurrenceCount && n >= OccurrenceCount) yield break;
                    if (Range == RecurrenceRange.EndByDate && t > End) yield break;
                    n++;
                    yield return t;
                }
        }

        // Start of the k-th period after s; false once it would pass year 9000.
        bool TryPeriodStart(DateTime s, long k, out DateTime p)
        {
            p = s;
            try
            {
                switch (Type)
                {
                    case RecurrenceType.Minutely: p = s.AddMinutes(k); break;
                    case RecurrenceType.Hourly: p = s.AddHours(k); break;
                    case RecurrenceType.Daily: p = s.AddDays(k); break;
                    case RecurrenceType.Weekly: p = s.AddDays(7 * k); break;
                    case RecurrenceType.Monthly: p = s.AddMonths(checked((int)k)); break;
                    case RecurrenceType.Yearly: p = s.AddYears(checked((int)k)); break;
                }
                return p.Year <= 9000;
            }
            catch (Exception e) when (e is ArgumentException || e is OverflowException) { return false; }
        }

        // The occurrence times within the period that starts at p, in order.
        IEnumerable<DateTime> Candidates(DateTime s, DateTime p)
        {
            switch (Type)
            {
                case RecurrenceType.Weekly:
                    var week = p.AddDays(-(int)p.DayOfWeek);
                    for (int d = 0; d < 7; d++)
                        if (((int)WeekDays & (1 << d)) != 0) yield return week.AddDays(d);
                    break;
                case RecurrenceType.Monthly:
                    if (WeekOfMonth != WeekOfMonth.None) { var n = NthWeekDay(p.Year, p.Month); if (n.HasValue) yield return n.Value + s.TimeOfDay; }
                    else if (DayNumber <= DateTime.DaysInMonth(p.Year, p.Month)) yield return new DateTime(p.Year, p.Month, DayNumber) + s.TimeOfDay;
                    break;
                case RecurrenceType.Yearly:
                    if (WeekOfMonth != WeekOfMonth.None) { var n = NthWeekDay(p.Year, Month); if (n.HasValue) yield return n.Value + s.TimeOfDay; }
                    else if (DayNumber <= DateTime.DaysInMonth(p.Year, Month)) yield return new DateTime(p.Year, Month, DayNumber) + s.TimeOfDay;
                    break;
                default: yield return p; break;
            }
        }
    }

    public partial class Appointment
    {
        DateTime start;
        TimeSpan duration = TimeSpan.FromMinutes(30);
        bool allDay;
        string subject, description;

        internal Appointment(AppointmentType type)
        {
            Type = type;
            if (type == AppointmentType.Pattern) RecurrenceInfo = new RecurrenceInfo();
        }

        internal SchedulerStorageBase Storage { get; set; }
        public AppointmentType Type { get; }
        internal Guid Id { get; set; } = Guid.NewGuid();
        public CustomFieldCollection CustomFields { get; private set; } = new CustomFieldCollection();
        public RecurrenceInfo RecurrenceInfo { get; private set; }
        /// <summary>Zero-based position of an occurrence in its series; -1 for other appointments.</summary>
        public int RecurrenceIndex { get; private set; } = -1;
        /// <summary>The pattern an occurrence belongs to; null for other appointments.</summary>
        public Appointment RecurrencePattern { get; private set; }
        public bool IsRecurring => Type != AppointmentType.Normal;

        public DateTime Start { get { return allDay ? start.Date : start; } set { start = value; Changed(); } }
        public TimeSpan Duration { get { return End - Start; } set { duration = value < TimeSpan.Zero ? TimeSpan.Zero : value; Changed(); } }
        /// <summary>An all-day appointment covers whole days, at least one.</summary>
        public DateTime End
        {
            get { return allDay ? start.Date.AddDays(Math.Max(1, Math.Ceiling(duration.TotalDays))) : start + duration; }
            set { Duration = value - Start; }
        }
        public bool AllDay { get { return allDay; } set { allDay = value; Changed(); } }
        public string Subject { get { return subject; } set { subject = value; Changed(); } }
        public string Description { get { return description; } set { description = value; Changed(); } }

        void Changed() { Storage?.RaiseChanged(this); }

        /// <summary>The occurrence at the zero-based <paramref name="index"/> of a pattern; null past the series end or for other appointments.</summary>
        public Appointment GetOccurrence(int index)
        {
            if (Type != AppointmentType.Pattern || index < 0) return null;
            var times = RecurrenceInfo.Starts(Start).Skip(index).Take(1).ToList();
            return times.Count == 0 ? null : CreateOccurrence(index, times[0]);
        }

        internal IEnumerable<Appointment> OccurrencesUntil(DateTime end, bool inclusive)
        {
            int i = 0;
            foreach (var t in RecurrenceInfo.Starts(Start))
            {
                if (inclusive ? t > end : t >= end) yield break;
                yield return CreateOccurrence(i++, t);
            }
        }

        Appointment CreateOccurrence(int index, DateTime at)
        {
            var o = new Appointment(AppointmentType.Occurrence)
            {
                start = at, duration = End - Start, allDay = allDay, subject = subject, description = description,
                RecurrenceIndex = index, Id = Id, CustomFields = CustomFields, RecurrencePattern = this
            };
            o.RecurrenceInfo = RecurrenceInfo;
            return o;
        }
    }

    public partial class AppointmentStorage
    {
        readonly SchedulerStorageBase owner;
        internal AppointmentStorage(SchedulerStorageBase owner) { this.owner = owner; }

        public AppointmentBaseCollection Items { get; } = new AppointmentBaseCollection();
        public AppointmentCustomFieldMappingCollection CustomFieldMappings { get; } = new AppointmentCustomFieldMappingCollection();

        public int Add(Appointment appointment)
        {
            AddRange(new[] { appointment });
            return Items.Count - 1;
        }

        public void AddRange(Appointment[] appointments)
        {
            foreach (var a in appointments) { a.Storage = owner; Items.Add(a); }
            owner.Raise(owner.appointmentsInserted, appointments);
        }

        public void Remove(Appointment appointment)
        {
            if (!Items.Remove(appointment)) return;
            appointment.Storage = null;
            owner.Raise(owner.appointmentsDeleted, new[] { appointment });
        }
    }

    public partial class SchedulerStorageBase : Component
    {
        internal PersistentObjectsEventHandler appointmentsInserted, appointmentsDeleted, appointmentsChanged;

        public SchedulerStorageBase() { Appointments = new AppointmentStorage(this); }

        public AppointmentStorage Appointments { get; }
        /// <summary>Time zone the stored times are meant in; times are kept as given.</summary>
        public string TimeZoneId { get; set; } = TimeZoneInfo.Local.Id;

        public event PersistentObjectsEventHandler AppointmentsInserted { add { appointmentsInserted += value; } remove { appointmentsInserted -= value; } }
        public event PersistentObjectsEventHandler AppointmentsDeleted { add { appointmentsDeleted += value; } remove { appointmentsDeleted -= value; } }
        public event PersistentObjectsEventHandler AppointmentsChanged { add { appointmentsChanged += value; } remove { appointmentsChanged -= value; } }

        internal void Raise(PersistentObjectsEventHandler handler, IList<Appointment> items) { handler?.Invoke(this, new PersistentObjectsEventArgs(items)); }
        internal void RaiseChanged(Appointment a) { Raise(appointmentsChanged, new[] { a }); }

        /// <summary>A new appointment with a field for each custom field mapping; it is not yet in <see cref="Appointments"/>.</summary>
        public Appointment CreateAppointment(AppointmentType type)
        {
            var a = new Appointment(type);
            foreach (var m in Appointments.CustomFieldMappings) a.CustomFields[m.Name] = null;
            return a;
        }

        /// <summary>
        /// Normal appointments and pattern occurrences that overlap <paramref name="interval"/>, in storage order.
        /// With <paramref name="includeAdjacent"/> those that only touch its edges count too.
        /// </summary>
        public AppointmentBaseCollection GetAppointments(TimeInterval interval, bool includeAdjacent)
        {
            var result = new AppointmentBaseCollection();
            foreach (var a in Appointments.Items.ToArray())
            {
                var candidates = a.Type == AppointmentType.Pattern ? a.OccurrencesUntil(interval.End, includeAdjacent) : new[] { a };
                result.AddRange(candidates.Where(c => includeAdjacent
                    ? c.Start <= interval.End && c.End >= interval.Start
                    : c.Start < interval.End && c.End > interval.Start));
            }
            return result;
        }
    }

    public partial class SchedulerStorage : SchedulerStorageBase { }
}
