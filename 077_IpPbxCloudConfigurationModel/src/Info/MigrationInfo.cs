/*
 * Records the state of one tenant migration (mode, IDs, start and end times, status, result, file
 * and report references) and round-trips it through XML. Serialize writes the instance to a file
 * path as indented UTF-8 XML, replacing any file already there, and Deserialize rebuilds an
 * instance from a byte array holding that XML. Both methods share one static serializer.
 */
using IpPbx.Cloud.Configuration.Model.Parameter;
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents the metadata about a local running migration.
    /// </summary>
    public class MigrationInfo
    {
        /// <summary>
        /// Built once for the type and reused by both methods, because constructing an
        /// XmlSerializer is costly.
        /// </summary>
        private static XmlSerializer xmlSerializer = new XmlSerializer(typeof(MigrationInfo));

        /// <summary>
        ///     The id of the target instance.
        /// </summary>
        public Int32 TenantId { get; set; }

        /// <summary>
        ///     The migration mode ( Export, Import ).
        /// </summary>
        public MigrationMode MigrationMode { get; set; }

        /// <summary>
        ///     A internal migration id.
        /// </summary>
        public Guid MigrationId { get; set; }

        /// <summary>
        ///     Local migration id start time.
        /// </summary>
        public DateTime StartedAt { get; set; }

        public DateTime? EndedAt { get; set; }

        public MigrationStatus MigrationStatus { get; set; }

        public MigrationResult? MigrationResult { get; set; }

        public Guid? MigrationFileId { get; set; }

        public Guid? ExportReport { get; set; }

        public Guid? ImportReport { get; set; }

        public string ResultText { get; set; }

        public void Serialize(string fileName)
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            // Newlines inside values such as ResultText are written as character entities, so they
            // read back unchanged instead of being normalized.
            settings.NewLineHandling = NewLineHandling.Entitize;
            settings.NewLineOnAttributes = false;
            settings.Indent = true;
            settings.Encoding = Encoding.UTF8;

            FileInfo file = new FileInfo(fileName);

            if (file.Exists)
            {
                file.Delete();
            }

            // The using block flushes and closes the writer, so the file is complete once
            // Serialize returns.
            using (XmlWriter writer = XmlWriter.Create(fileName, settings))
            {
                xmlSerializer.Serialize(writer, this);
            }
        }

        public static MigrationInfo Deserialize(byte[] data)
        {
            using (XmlReader reader = XmlReader.Create(new MemoryStream(data)))
            {
                // Malformed XML makes Deserialize throw InvalidOperationException; the as cast
                // yields null rather than throwing if the result is not a MigrationInfo.
                return xmlSerializer.Deserialize(reader) as MigrationInfo;
            }
        }
    }
}
