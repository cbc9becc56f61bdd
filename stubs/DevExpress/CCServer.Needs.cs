// Stands in for DevExpress: what 002 CCServer calls beyond the other files: RichEditDocumentServer's mail-merge events, appointment reminders, storage count, the four-argument CreateAppointment, the iCalendar and vCalendar 1.0 exports of a storage, a report's SQL data source with its SQL Server connection parameters, and the CSV, text and image export options.
using System;
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using System.Linq;
using System.Text;
using DevExpress.XtraScheduler.iCalendar;

namespace DevExpress.XtraRichEdit
{
    public partial class RichEditDocumentServer
    {
        public event MailMergeStartedEventHandler MailMergeStarted;
        public event MailMergeFinishedEventHandler MailMergeFinished;
    }

    public delegate void MailMergeStartedEventHandler(object sender, MailMergeStartedEventArgs e);
    public delegate void MailMergeFinishedEventHandler(object sender, MailMergeFinishedEventArgs e);

    public class MailMergeStartedEventArgs : EventArgs { }
    public class MailMergeFinishedEventArgs : EventArgs { }
}

namespace DevExpress.XtraScheduler
{
    public partial class Appointment
    {
        /// <summary>The appointment's reminders.</summary>
        public ReminderCollection Reminders { get; } = new ReminderCollection();
    }

    public class ReminderCollection : List<Reminder> { }

    public class Reminder
    {
        internal bool Dismissed { get; private set; }

        /// <summary>Dismisses the reminder, so it no longer alerts.</summary>
        public void Dismiss() { Dismissed = true; }
    }

    public partial class AppointmentStorage
    {
        public int Count => Items.Count;
    }

    public partial class SchedulerStorageBase
    {
        /// <summary>A new appointment of <paramref name="type"/> from <paramref name="start"/> to <paramref name="end"/>; it is not yet in <see cref="Appointments"/>.</summary>
        public Appointment CreateAppointment(AppointmentType type, DateTime start, DateTime end, string subject)
        {
            var a = CreateAppointment(type);
            a.Start = start;
            a.End = end;
            a.Subject = subject;
            return a;
        }

        /// <summary>Writes every appointment to <paramref name="stream"/> as iCalendar.</summary>
        public void ExportToICalendar(Stream stream) { new iCalendarExporter(this).Export(stream); }

        /// <summary>
        /// Writes every appointment to <paramref name="stream"/> as vCalendar 1.0 (UTF-8, times in UTC). Series get a
        /// vCalendar 1.0 RRULE; minutely and hourly series have none in that format and are written as their first occurrence.
        /// </summary>
        public void ExportToVCalendar(Stream stream)
        {
            var w = new StreamWriter(stream, new UTF8Encoding(false)) { NewLine = "\r\n" };
            w.WriteLine("BEGIN:VCALENDAR");
            w.WriteLine("VERSION:1.0");
            foreach (var a in Appointments.Items)
            {
                w.WriteLine("BEGIN:VEVENT");
                w.WriteLine("DTSTART:" + VCalDate(a.Start));
                w.WriteLine("DTEND:" + VCalDate(a.End));
                w.WriteLine("SUMMARY:" + (a.Subject ?? ""));
                if (!string.IsNullOrEmpty(a.Description)) w.WriteLine("DESCRIPTION:" + a.Description);
                var rule = a.Type == AppointmentType.Pattern ? VCalRule(a.RecurrenceInfo) : null;
                if (rule != null) w.WriteLine("RRULE:" + rule);
                w.WriteLine("END:VEVENT");
            }
            w.WriteLine("END:VCALENDAR");
            w.Flush();
        }

        static string VCalDate(DateTime t) => t.ToUniversalTime().ToString("yyyyMMdd'T'HHmmss'Z'", CultureInfo.InvariantCulture);

        static string VCalRule(RecurrenceInfo r)
        {
            int n = Math.Max(1, r.Periodicity);
            string rule;
            switch (r.Type)
            {
                case RecurrenceType.Daily: rule = "D" + n; break;
                case RecurrenceType.Weekly:
                    var days = new[] { "SU", "MO", "TU", "WE", "TH", "FR", "SA" };
                    rule = "W" + n + " " + string.Join(" ", Enumerable.Range(0, 7).Where(d => ((int)r.WeekDays & (1 << d)) != 0).Select(d => days[d]));
                    break;
                case RecurrenceType.Monthly: rule = "MD" + n + " " + r.DayNumber; break;
                case RecurrenceType.Yearly: rule = "YM" + n + " " + r.Month; break;
                default: return null;
            }
            switch (r.Range)
            {
                case RecurrenceRange.OccurrenceCount: return rule + " #" + r.OccurrenceCount;
                case RecurrenceRange.EndByDate: return rule + " " + VCalDate(r.End);
                default: return rule + " #0";
            }
        }
    }
}

namespace DevExpress.DataAccess.ConnectionParameters
{
    public enum MsSqlAuthorizationType { Windows, SqlServer }

    public abstract class DataConnectionParametersBase { }

    /// <summary>The settings every SQL Server connection has: server, database, login and password, or Windows authentication.</summary>
    public abstract partial class SqlServerConnectionParametersBase : DataConnectionParametersBase
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public MsSqlAuthorizationType AuthorizationType { get; set; }
    }

    /// <summary>A SQL Server connection: server, database, login and password, or Windows authentication.</summary>
    public partial class MsSqlConnectionParameters : SqlServerConnectionParametersBase
    {
        public MsSqlConnectionParameters() { }
        public MsSqlConnectionParameters(string serverName, string databaseName, string userName, string password, MsSqlAuthorizationType authorizationType)
        {
            ServerName = serverName; DatabaseName = databaseName; UserName = userName; Password = password; AuthorizationType = authorizationType;
        }
    }
}

namespace DevExpress.DataAccess.Sql
{
    /// <summary>A report's data source: the connection its queries run on.</summary>
    public partial class SqlDataSource
    {
        public DevExpress.DataAccess.ConnectionParameters.DataConnectionParametersBase ConnectionParameters { get; set; }
    }
}

namespace DevExpress.XtraPrinting
{
    /// <summary>CSV export: the text put between two values.</summary>
    public class CsvExportOptions
    {
        public string Separator { get; set; } = ",";
    }

    /// <summary>Text export: the text put between two values.</summary>
    public class TextExportOptions
    {
        public string Separator { get; set; } = "\t";
    }

    /// <summary>Image export: the picture format written.</summary>
    public class ImageExportOptions
    {
        public ImageExportOptions(System.Drawing.Imaging.ImageFormat format) { Format = format; }
        public System.Drawing.Imaging.ImageFormat Format { get; set; }
    }
}
