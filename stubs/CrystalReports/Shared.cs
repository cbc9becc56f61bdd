// Stands in for Crystal Reports: CrystalDecisions.Shared, the parameter, export-format, section-kind and connection types.
using System;
using System.Collections.Generic;
using System.Linq;

namespace CrystalDecisions.Shared
{
    public enum ParameterValueKind { NumberParameter = 0, CurrencyParameter = 1, BooleanParameter = 2, DateParameter = 3, StringParameter = 4, DateTimeParameter = 5, TimeParameter = 6 }

    public enum ExportFormatType
    {
        NoFormat = 0, CrystalReport = 1, RichText = 2, WordForWindows = 3, Excel = 4, PortableDocFormat = 5,
        HTML32 = 6, HTML40 = 7, ExcelRecord = 8, Text = 9, CharacterSeparatedValues = 10, TabSeperatedText = 11,
        EditableRTF = 12, Xml = 13, RPTR = 14, ExcelWorkbook = 15
    }

    public enum AreaSectionKind { ReportHeader = 1, PageHeader = 2, GroupHeader = 3, Detail = 4, GroupFooter = 5, PageFooter = 7, ReportFooter = 8, WholeReport = 255 }

    public abstract class ParameterValue { }

    public class ParameterDiscreteValue : ParameterValue
    {
        public object Value { get; set; }
    }

    public class ParameterValues : List<ParameterValue> { }

    /// <summary>A report parameter: its name, prompt, value kind and the values set for it.</summary>
    public class ParameterField
    {
        public string Name { get; set; } = string.Empty;
        public string PromptText { get; set; } = string.Empty;
        public ParameterValueKind ParameterValueType { get; set; }
        public ParameterValues CurrentValues { get; set; } = new ParameterValues();
        public ParameterValues DefaultValues { get; set; } = new ParameterValues();
    }

    public class ParameterFields : List<ParameterField>
    {
        /// <summary>The field of that name (case-insensitive), or null.</summary>
        public ParameterField this[string name] => this.FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public interface IConnectionInfo
    {
        bool IntegratedSecurity { get; set; }
        void SetConnection(string server, string database, string user, string password);
    }

    /// <summary>The logon a report's data source uses: server, database, user and password, or integrated security.</summary>
    public class ConnectionInfo : IConnectionInfo
    {
        public string ServerName { get; set; } = string.Empty;
        public string DatabaseName { get; set; } = string.Empty;
        public string UserID { get; set; } = string.Empty;
        public string Password { get; set; } = string.Empty;
        public bool IntegratedSecurity { get; set; }

        public void SetConnection(string server, string database, string user, string password)
        {
            ServerName = server; DatabaseName = database; UserID = user; Password = password;
        }
    }
}
