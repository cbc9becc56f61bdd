// Stands in for Crystal Reports: CrystalDecisions.CrystalReports.Engine, the report document and its definition (areas, sections, objects); exporting writes the report's title and parameters as a plain file (XtraReports.Export.cs), the Crystal formats copy the report file.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    /// <summary>
    /// A report file loaded from disk with its parameters, data source logon, definition and subreports. The report
    /// file's own design is not read, so the lists start empty and an export holds no data rows.
    /// </summary>
    public class ReportDocument : IDisposable
    {
        public string FilePath { get; private set; } = string.Empty;
        public string FileName { get; private set; }
        public bool IsLoaded { get; private set; }
        public ParameterFields ParameterFields { get; } = new ParameterFields();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public List<ReportDocument> Subreports { get; } = new List<ReportDocument>();
        public List<IConnectionInfo> DataSourceConnections { get; } = new List<IConnectionInfo> { new ConnectionInfo() };

        public void Load(string filename)
        {
            if (!File.Exists(filename)) throw new FileNotFoundException("Report file not found", filename);
            FilePath = filename;
            FileName = filename;
            IsLoaded = true;
        }

        /// <summary>Sets the current value of a parameter; an array or ParameterValues sets several.</summary>
        public void SetParameterValue(string name, object value)
        {
            ParameterField field = ParameterFields[name];
            if (field == null) throw new ArgumentException("Invalid parameter field name: " + name, nameof(name));
            var values = new ParameterValues();
            if (value is ParameterValues given) values.AddRange(given);
            else if (value is ParameterValue single) values.Add(single);
            else if (value is Array array && !(value is string)) foreach (object item in array) values.Add(new ParameterDiscreteValue { Value = item });
            else values.Add(new ParameterDiscreteValue { Value = value });
            field.CurrentValues = values;
        }

        /// <summary>Checks that the document is loaded and every data source has a logon.</summary>
        public void VerifyDatabase()
        {
            if (!IsLoaded) throw new InvalidOperationException("Load report failed.");
            foreach (var connection in DataSourceConnections)
                if (!connection.IntegratedSecurity && connection is ConnectionInfo info && string.IsNullOrEmpty(info.ServerName))
                    throw new InvalidOperationException("Database logon failed: no server set.");
        }

        /// <summary>Writes the report to the file in the format asked: its title (the report file's name) and parameters with their current values; the Crystal formats copy the report file.</summary>
        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            if (!IsLoaded) throw new InvalidOperationException("Load report failed.");
            if (formatType == ExportFormatType.CrystalReport || formatType == ExportFormatType.RPTR) { File.Copy(FilePath, fileName, true); return; }
            var document = new PlainReports.PlainReport(Path.GetFileNameWithoutExtension(FilePath));
            foreach (var field in ParameterFields)
                document.Parameters.Add(new KeyValuePair<string, string>(field.Name, string.Join(",", field.CurrentValues.OfType<ParameterDiscreteValue>().Select(v => PlainReports.PlainReport.Show(v.Value)))));
            switch (formatType)
            {
                case ExportFormatType.PortableDocFormat: document.Write(fileName, PlainReports.PlainReport.Format.Pdf); break;
                case ExportFormatType.RichText: case ExportFormatType.EditableRTF: case ExportFormatType.WordForWindows: document.Write(fileName, PlainReports.PlainReport.Format.Rtf); break;
                case ExportFormatType.Excel: case ExportFormatType.ExcelRecord: document.Write(fileName, PlainReports.PlainReport.Format.Xls); break;
                case ExportFormatType.ExcelWorkbook: document.Write(fileName, PlainReports.PlainReport.Format.Xlsx); break;
                case ExportFormatType.HTML32: case ExportFormatType.HTML40: document.Write(fileName, PlainReports.PlainReport.Format.Html); break;
                case ExportFormatType.CharacterSeparatedValues: document.Write(fileName, PlainReports.PlainReport.Format.Csv, ","); break;
                case ExportFormatType.TabSeperatedText: document.Write(fileName, PlainReports.PlainReport.Format.Csv, "\t"); break;
                case ExportFormatType.Text: document.Write(fileName, PlainReports.PlainReport.Format.Text); break;
                case ExportFormatType.Xml: document.Write(fileName, PlainReports.PlainReport.Format.Xml); break;
                default: throw new ArgumentException("No export format given: " + formatType, nameof(formatType));
            }
        }

        public void Close() { IsLoaded = false; }

        public void Dispose() { Close(); }
    }

    public class ReportDefinition
    {
        public List<Area> Areas { get; } = new List<Area>();
    }

    public class Area
    {
        public string Name { get; set; } = string.Empty;
        public AreaSectionKind Kind { get; set; }
        public List<Section> Sections { get; } = new List<Section>();
    }

    public class Section
    {
        public string Name { get; set; } = string.Empty;
        public AreaSectionKind Kind { get; set; }
        public SectionFormat SectionFormat { get; } = new SectionFormat();
        public List<ReportObject> ReportObjects { get; } = new List<ReportObject>();
    }

    public class SectionFormat
    {
        public Color BackgroundColor { get; set; } = Color.White;
    }

    public abstract class ReportObject
    {
        public string Name { get; set; } = string.Empty;
    }

    public class TextObject : ReportObject
    {
        public string Text { get; set; } = string.Empty;
        public Color Color { get; set; } = Color.Black;
    }

    public class FieldObject : ReportObject
    {
        public Color Color { get; set; } = Color.Black;
    }
}
