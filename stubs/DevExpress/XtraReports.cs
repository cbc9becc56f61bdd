// Stands in for DevExpress: XtraReports and XtraCharts: a report with its bands, controls, styles, parameters, calculated fields, charts and their events, and the SQL data source; a layout is saved and loaded as the report's object model in XML, and a report is built and exported as plain text (XtraReports.Export.cs).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UserDesigner;

namespace DevExpress.XtraReports.UI
{
    public enum FieldType { None, String, DateTime, TimeSpan, Char, Byte, Int16, Int32, Int64, Float, Double, Decimal, Boolean, Guid }
    public enum XRColumnSortOrder { None, Ascending, Descending }
    public enum PageBreak { None, BeforeBand, AfterBand, BeforeBandExceptFirstEntry, AfterBandExceptLastEntry }
    public enum MultiColumnMode { None, UseColumnCount, UseColumnWidth }

    /// <summary>A report element: a band, a control or the report itself, with the controls it holds and its look.</summary>
    public partial class XRControl : Component
    {
        public XRControl() { Controls = new XRControlCollection(this); }

        public string Name { get; set; } = string.Empty;
        public virtual string Text { get; set; } = string.Empty;
        public XRControl Parent { get; internal set; }
        public XRControlCollection Controls { get; }
        public float HeightF { get; set; }
        public float Dpi { get; set; } = 100f;
        public float Weight { get; set; }
        public bool Multiline { get; set; }
        public System.Drawing.Color ForeColor { get; set; } = System.Drawing.Color.Empty;
        public System.Drawing.Color BackColor { get; set; } = System.Drawing.Color.Empty;
        public DevExpress.Drawing.DXFont Font { get; set; }
        public DevExpress.XtraPrinting.PaddingInfo Padding { get; set; }
        public DevExpress.XtraPrinting.TextAlignment TextAlignment { get; set; }
        public DevExpress.Utils.PointFloat LocationFloat { get; set; }
        public System.Drawing.SizeF SizeF { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();

        /// <summary>The report this element belongs to: the nearest report up the parents, itself for a report.</summary>
        public XtraReport Report
        {
            get
            {
                for (XRControl c = this; c != null; c = c.Parent)
                    if (c is XtraReport r) return r;
                return null;
            }
        }

        public event PrintEventHandler BeforePrint;
        internal bool RaiseBeforePrint() { var e = new PrintEventArgs(); BeforePrint?.Invoke(this, e); return !e.Cancel; }

        /// <summary>Every control of type <typeparamref name="T"/> below this one, at any depth.</summary>
        public IEnumerable<T> AllControls<T>() where T : XRControl
        {
            foreach (XRControl c in Controls)
            {
                if (c is T t) yield return t;
                foreach (T inner in c.AllControls<T>()) yield return inner;
            }
        }

        public ExpressionBindingCollection ExpressionBindings { get; } = new ExpressionBindingCollection();
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
    }

    /// <summary>Which of a control's own look settings win over its style.</summary>
    public partial class StylePriority
    {
        public bool UseFont { get; set; } = true;
        public bool UseForeColor { get; set; } = true;
        public bool UseBackColor { get; set; } = true;
        public bool UseTextAlignment { get; set; } = true;
    }

    public partial class XRControlCollection : Collection<XRControl>
    {
        private readonly XRControl owner;
        public XRControlCollection(XRControl owner) { this.owner = owner; }
        protected override void InsertItem(int index, XRControl item) { item.Parent = owner; base.InsertItem(index, item); }
        public void AddRange(XRControl[] controls) { foreach (var c in controls) Add(c); }
    }

    public abstract partial class Band : XRControl { }
    public partial class TopMarginBand : Band { }
    public partial class BottomMarginBand : Band { }
    public partial class ReportHeaderBand : Band { }
    public partial class PageHeaderBand : Band { }
    public partial class PageFooterBand : Band { }

    public partial class DetailBand : Band
    {
        public MultiColumn MultiColumn { get; } = new MultiColumn();
        public GroupFieldCollection SortFields { get; } = new GroupFieldCollection();
    }

    public partial class GroupHeaderBand : Band
    {
        public GroupFieldCollection GroupFields { get; } = new GroupFieldCollection();
        public bool KeepTogether { get; set; }
        public bool RepeatEveryPage { get; set; }
        public PageBreak PageBreak { get; set; }
    }

    public partial class MultiColumn
    {
        public int ColumnCount { get; set; }
        public MultiColumnMode Mode { get; set; }
        public DevExpress.XtraPrinting.ColumnLayout Layout { get; set; }
    }

    /// <summary>A data field a band groups or sorts its rows by.</summary>
    public partial class GroupField
    {
        public GroupField() { }
        public GroupField(string fieldName, XRColumnSortOrder sortOrder) { FieldName = fieldName; SortOrder = sortOrder; }
        public string FieldName { get; set; } = string.Empty;
        public XRColumnSortOrder SortOrder { get; set; } = XRColumnSortOrder.Ascending;
    }

    public partial class GroupFieldCollection : Collection<GroupField>
    {
        public void AddRange(GroupField[] fields) { foreach (var f in fields) Add(f); }
    }

    public partial class BandCollection : Collection<Band>
    {
        private readonly XtraReport owner;
        public BandCollection(XtraReport owner) { this.owner = owner; }
        protected override void InsertItem(int index, Band item) { item.Parent = owner; base.InsertItem(index, item); }
        public void AddRange(Band[] bands) { foreach (var b in bands) Add(b); }
    }

    public partial class XRLabel : XRControl
    {
        public string TextFormatString { get; set; } = string.Empty;
        public event TextFormatEventHandler SummaryCalculated;
    }

    public partial class XRLine : XRControl { }
    public partial class XRRichText : XRControl, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public string SerializableRtfString { get; set; } = string.Empty;
    }
    public partial class XRPictureBox : XRControl
    {
        public System.Drawing.Image Image { get; set; }
        public DevExpress.XtraPrinting.ImageSizeMode Sizing { get; set; }
    }
    public partial class XRShape : XRControl
    {
        public int Angle { get; set; }
        public System.Drawing.Color FillColor { get; set; } = System.Drawing.Color.Empty;
    }

    /// <summary>A named look (colours, borders, font, padding) that controls can take.</summary>
    public partial class XRControlStyle : Component
    {
        public string Name { get; set; } = string.Empty;
        public System.Drawing.Color BackColor { get; set; } = System.Drawing.Color.Empty;
        public System.Drawing.Color BorderColor { get; set; } = System.Drawing.Color.Empty;
        public System.Drawing.Color ForeColor { get; set; } = System.Drawing.Color.Empty;
        public DevExpress.XtraPrinting.BorderSide Borders { get; set; }
        public float BorderWidth { get; set; }
        public DevExpress.Drawing.DXFont Font { get; set; }
        public DevExpress.XtraPrinting.PaddingInfo Padding { get; set; }
    }

    public partial class XRControlStyleSheet : Collection<XRControlStyle>
    {
        public void AddRange(XRControlStyle[] styles) { foreach (var s in styles) Add(s); }
    }

    /// <summary>A rule that changes a control's look when its condition holds.</summary>
    public partial class FormattingRule : Component
    {
        public string Name { get; set; } = string.Empty;
        public string Condition { get; set; } = string.Empty;
    }

    public partial class FormattingRuleSheet : Collection<FormattingRule>
    {
        public void AddRange(FormattingRule[] rules) { foreach (var r in rules) Add(r); }
    }

    public delegate void TextFormatEventHandler(object sender, TextFormatEventArgs e);

    /// <summary>A value and the text it is shown with.</summary>
    public partial class TextFormatEventArgs : EventArgs
    {
        public TextFormatEventArgs(object value, string text) { Value = value; Text = text; }
        public object Value { get; }
        public string Text { get; set; }
    }

    public partial class XRTable : XRControl, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public XRChildren<XRTableRow> Rows => new XRChildren<XRTableRow>(this);
    }

    public partial class XRTableRow : XRControl
    {
        public XRChildren<XRTableCell> Cells => new XRChildren<XRTableCell>(this);
    }

    /// <summary>The controls of one kind that a control holds (a table's rows, a row's cells).</summary>
    public partial class XRChildren<T> : IEnumerable<T> where T : XRControl
    {
        private readonly XRControl owner;
        public XRChildren(XRControl owner) { this.owner = owner; }
        public void AddRange(T[] items) { foreach (var i in items) owner.Controls.Add(i); }
        public IEnumerator<T> GetEnumerator() => owner.Controls.OfType<T>().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class XRTableCell : XRLabel { }

    public partial class XRSubreport : XRControl
    {
        public XtraReport ReportSource { get; set; }
    }

    /// <summary>A chart placed in a report, with its series, diagram and drawing events.</summary>
    public partial class XRChart : XRControl
    {
        public DevExpress.XtraCharts.SeriesCollection Series { get; } = new DevExpress.XtraCharts.SeriesCollection();
        public DevExpress.XtraCharts.Diagram Diagram { get; set; }
        public event DevExpress.XtraCharts.CustomDrawAxisLabelEventHandler CustomDrawAxisLabel;
        public event DevExpress.XtraCharts.CustomDrawSeriesEventHandler CustomDrawSeries;
        public event DevExpress.XtraCharts.CustomDrawSeriesPointEventHandler CustomDrawSeriesPoint;
    }

    public partial class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) { PropertyName = propertyName; DataSource = dataSource; DataMember = dataMember; }
        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString) : this(propertyName, dataSource, dataMember) { FormatString = formatString; }
        public string PropertyName { get; }
        public object DataSource { get; }
        public string DataMember { get; }
        public string FormatString { get; } = string.Empty;
    }

    public partial class XRBindingCollection : Collection<XRBinding>
    {
        public void AddRange(XRBinding[] bindings) { foreach (var b in bindings) Add(b); }
    }

    public partial class ExpressionBinding : DevExpress.XtraReports.Expressions.BasicExpressionBinding
    {
        public ExpressionBinding(string eventName, string propertyName, string expression) : base(propertyName, expression) { EventName = eventName; }
        public string EventName { get; }
    }

    public partial class ExpressionBindingCollection : Collection<ExpressionBinding> { }

    /// <summary>A field computed by an expression, shown under its display name.</summary>
    public partial class CalculatedField
    {
        public string Name { get; set; } = string.Empty;
        public string DisplayName { get; set; } = string.Empty;
        public string Expression { get; set; } = string.Empty;
        public string DataMember { get; set; } = string.Empty;
        public FieldType FieldType { get; set; }
    }

    public partial class CalculatedFieldCollection : Collection<CalculatedField> { }

    /// <summary>
    /// A report: bands, parameters, calculated fields, the data source and the components the layout stores, with the
    /// report's events. SaveLayout writes that object model as XML (ReportLayout) and LoadLayout reads it back into
    /// this report; building the document raises the report's events, fills its SQL data source and lays out title,
    /// parameters and data rows as plain text (PlainReport), which the exports write in the format asked.
    /// </summary>
    public partial class XtraReport : Band, ISupportInitialize
    {
        private object dataSource;

        public XtraReport() { Bands = new BandCollection(this); }

        public BandCollection Bands { get; }
        public string Version { get; set; } = string.Empty;
        public string DataMember { get; set; } = string.Empty;
        public bool Landscape { get; set; }
        public int PageHeight { get; set; } = 1100;
        public int PageWidth { get; set; } = 850;
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get; set; } = DevExpress.Drawing.Printing.DXPaperKind.Letter;
        public DevExpress.Drawing.DXMargins Margins { get; set; } = new DevExpress.Drawing.DXMargins(100, 100, 100, 100);
        public ScriptLanguage ScriptLanguage { get; set; }
        public XRControlStyleSheet StyleSheet { get; } = new XRControlStyleSheet();
        public FormattingRuleSheet FormattingRuleSheet { get; } = new FormattingRuleSheet();
        public ParameterCollection Parameters { get; } = new ParameterCollection();
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public ComponentCollection ComponentStorage { get; } = new ComponentCollection();

        /// <summary>The rows' source; an SQL data source learns its report, whose parameters its queries read.</summary>
        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; if (value is DevExpress.DataAccess.Sql.SqlDataSource sql) sql.Owner = this; }
        }

        public event DesignerLoadedEventHandler DesignerLoaded;
        public event ParametersRequestEventHandler ParametersRequestBeforeShow;
        public event ParametersRequestEventHandler ParametersRequestSubmit;
        public event EventHandler AfterPrint;
        public event EventHandler DataSourceDemanded;

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        /// <summary>Writes the report's object model (ReportLayout's XML) to the stream.</summary>
        public void SaveLayout(Stream stream) => ReportLayout.Save(this, stream);

        public void SaveLayout(string fileName) { using (var f = File.Create(fileName)) SaveLayout(f); }

        /// <summary>Reads a layout written by SaveLayout into this report, replacing its bands, parameters, fields and data source.</summary>
        public void LoadLayout(Stream stream)
        {
            if (stream == null) throw new ArgumentNullException(nameof(stream));
            ReportLayout.Load(this, stream);
        }

        public void LoadLayout(string fileName) { using (var f = File.OpenRead(fileName)) LoadLayout(f); }

        private bool building;

        /// <summary>Stops a document being built; the stand-in builds at once, so only a build under way is told to end.</summary>
        public void StopPageBuilding() { building = false; }

        /// <summary>
        /// Builds the document: raises DataSourceDemanded (the rows are fetched then, by the handler or here), the
        /// report's and its controls' BeforePrint, lays out title, parameters and rows, and raises AfterPrint.
        /// </summary>
        /// <summary>The document last built by CreateDocument.</summary>
        internal PlainReports.PlainReport Document { get; private set; }

        public void CreateDocument()
        {
            building = true;
            try
            {
                DataSourceDemanded?.Invoke(this, EventArgs.Empty);
                var sql = DataSource as DevExpress.DataAccess.Sql.SqlDataSource;
                if (sql != null && sql.ResultTable(DataMember) == null) sql.Fill();
                if (RaiseBeforePrint())
                    foreach (var band in Bands) { band.RaiseBeforePrint(); foreach (var c in band.AllControls<XRControl>()) c.RaiseBeforePrint(); }
                var document = new PlainReports.PlainReport(string.IsNullOrEmpty(Name) ? GetType().Name : Name);
                foreach (var p in Parameters) document.Parameters.Add(new KeyValuePair<string, string>(string.IsNullOrEmpty(p.Description) ? p.Name : p.Description, PlainReports.PlainReport.Show(p.Value)));
                var table = sql?.ResultTable(DataMember);
                if (table != null && building) document.SetRows(table);
                AfterPrint?.Invoke(this, EventArgs.Empty);
                Document = document;
            }
            finally { building = false; }
        }

        private PlainReports.PlainReport Built() { CreateDocument(); return Document; }

        public void ExportToPdf(string path) => Built().Write(path, PlainReports.PlainReport.Format.Pdf);
        public void ExportToHtml(string path) => Built().Write(path, PlainReports.PlainReport.Format.Html);
        public void ExportToMht(string path) => Built().Write(path, PlainReports.PlainReport.Format.Mht);
        public void ExportToRtf(string path) => Built().Write(path, PlainReports.PlainReport.Format.Rtf);
        public void ExportToXls(string path) => Built().Write(path, PlainReports.PlainReport.Format.Xls);
        public void ExportToXlsx(string path) => Built().Write(path, PlainReports.PlainReport.Format.Xlsx);
        public void ExportToCsv(string path, DevExpress.XtraPrinting.CsvExportOptions options) => Built().Write(path, PlainReports.PlainReport.Format.Csv, options?.Separator ?? ",");
        public void ExportToText(string path, DevExpress.XtraPrinting.TextExportOptions options) => Built().Write(path, PlainReports.PlainReport.Format.Text, options?.Separator ?? "\t");
        public void ExportToImage(string path, DevExpress.XtraPrinting.ImageExportOptions options) => Built().Write(path, PlainReports.PlainReport.Format.Image, null, options?.Format);
    }

    public partial class ComponentCollection : Collection<IComponent>
    {
        public void AddRange(IComponent[] components) { foreach (var c in components) Add(c); }
    }
}

namespace DevExpress.XtraReports
{
    public enum ScriptLanguage { CSharp, VisualBasic, JScript }
}

namespace DevExpress.XtraReports.UI
{
    using System.Globalization;
    using System.Reflection;
    using System.Xml.Linq;
    using DevExpress.DataAccess.Sql;

    /// <summary>
    /// The stand-in's report layout: an XML document of the report's object model: its own settings, bands and controls
    /// (with their settings, bindings, group and sort fields), parameters (type, values, offered values), calculated
    /// fields and the SQL data source with its queries and query parameters. Settings are the public read/write
    /// properties of plain types that the stand-in's report classes declare.
    /// </summary>
    internal static class ReportLayout
    {
        private static readonly Assembly Own = typeof(XtraReport).Assembly;
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static void Save(XtraReport report, Stream stream)
        {
            var root = Element("Report", report);
            root.Add(new XElement("Bands", report.Bands.Select(Control)));
            root.Add(new XElement("Parameters", report.Parameters.Select(p => new XElement("Parameter",
                new XAttribute("Name", p.Name ?? string.Empty), new XAttribute("Description", p.Description ?? string.Empty),
                new XAttribute("Type", p.Type?.FullName ?? string.Empty), new XAttribute("MultiValue", p.MultiValue),
                Values(p.Value),
                p.LookUpSettings is StaticListLookUpSettings list ? new XElement("LookUp", list.LookUpValues.Select(v => new XElement("Item", new XAttribute("Description", v.Description ?? string.Empty), Values(v.Value)))) : null))));
            root.Add(new XElement("CalculatedFields", report.CalculatedFields.Select(f => new XElement("Field",
                new XAttribute("Name", f.Name ?? string.Empty), new XAttribute("DisplayName", f.DisplayName ?? string.Empty), new XAttribute("Expression", f.Expression ?? string.Empty),
                new XAttribute("DataMember", f.DataMember ?? string.Empty), new XAttribute("FieldType", f.FieldType)))));
            if (report.DataSource is SqlDataSource sql)
                root.Add(new XElement("DataSource", new XAttribute("Name", sql.Name ?? string.Empty), new XAttribute("ConnectionName", sql.ConnectionName ?? string.Empty),
                    sql.Queries.Select(q => new XElement("Query", new XAttribute("Type", q.GetType().Name), new XAttribute("Name", q.Name ?? string.Empty),
                        q is CustomSqlQuery c ? new XElement("Sql", c.Sql) : null,
                        q.Parameters.Select(qp => new XElement("Parameter", new XAttribute("Name", qp.Name ?? string.Empty), new XAttribute("Type", qp.Type?.FullName ?? string.Empty),
                            qp.Value is DevExpress.DataAccess.Expression e
                                ? new XElement("Expression", new XAttribute("ResultType", e.ResultType?.FullName ?? string.Empty), e.ExpressionString)
                                : Values(qp.Value)))))));
            var xml = new XDocument(new XElement("XtraReportsLayout", new XAttribute("Version", "1"), root));
            var w = new StreamWriter(stream, new System.Text.UTF8Encoding(false));
            xml.Save(w);
            w.Flush();
        }

        public static void Load(XtraReport report, Stream stream)
        {
            XElement root;
            try { root = XDocument.Load(stream).Root?.Element("Report"); }
            catch (System.Xml.XmlException ex) { throw new InvalidDataException("The stream holds no report layout.", ex); }
            if (root == null) throw new InvalidDataException("The stream holds no report layout.");
            Apply(report, root);
            report.Bands.Clear();
            foreach (var b in root.Element("Bands")?.Elements("Control") ?? Enumerable.Empty<XElement>()) report.Bands.Add((Band)Control(b));
            report.Parameters.Clear();
            foreach (var p in root.Element("Parameters")?.Elements("Parameter") ?? Enumerable.Empty<XElement>())
            {
                var parameter = new Parameter
                {
                    Name = (string)p.Attribute("Name"), Description = (string)p.Attribute("Description"),
                    Type = TypeOf((string)p.Attribute("Type")) ?? typeof(string), MultiValue = (bool)p.Attribute("MultiValue"),
                };
                parameter.Value = Value(p);
                var look = p.Element("LookUp");
                if (look != null)
                {
                    var list = new StaticListLookUpSettings();
                    foreach (var i in look.Elements("Item")) list.LookUpValues.Add(new LookUpValue(Value(i), (string)i.Attribute("Description")));
                    parameter.LookUpSettings = list;
                }
                report.Parameters.Add(parameter);
            }
            report.CalculatedFields.Clear();
            foreach (var f in root.Element("CalculatedFields")?.Elements("Field") ?? Enumerable.Empty<XElement>())
                report.CalculatedFields.Add(new CalculatedField
                {
                    Name = (string)f.Attribute("Name"), DisplayName = (string)f.Attribute("DisplayName"), Expression = (string)f.Attribute("Expression"),
                    DataMember = (string)f.Attribute("DataMember"), FieldType = (FieldType)Enum.Parse(typeof(FieldType), (string)f.Attribute("FieldType")),
                });
            foreach (var old in report.ComponentStorage.OfType<SqlDataSource>().ToList()) report.ComponentStorage.Remove(old);
            report.DataSource = null;
            var ds = root.Element("DataSource");
            if (ds != null)
            {
                var sql = new SqlDataSource { Name = (string)ds.Attribute("Name"), ConnectionName = (string)ds.Attribute("ConnectionName") };
                foreach (var q in ds.Elements("Query"))
                {
                    SqlQuery query = (string)q.Attribute("Type") == nameof(CustomSqlQuery) ? new CustomSqlQuery { Sql = (string)q.Element("Sql") ?? string.Empty } : (SqlQuery)new SelectQuery();
                    query.Name = (string)q.Attribute("Name");
                    foreach (var qp in q.Elements("Parameter"))
                    {
                        var e = qp.Element("Expression");
                        query.Parameters.Add(new QueryParameter
                        {
                            Name = (string)qp.Attribute("Name"), Type = TypeOf((string)qp.Attribute("Type")),
                            Value = e != null ? new DevExpress.DataAccess.Expression(e.Value, TypeOf((string)e.Attribute("ResultType"))) : Value(qp),
                        });
                    }
                    sql.Queries.Add(query);
                }
                report.ComponentStorage.Add(sql);
                report.DataSource = sql;
            }
        }

        private static XElement Control(XRControl control)
        {
            var e = Element("Control", control);
            e.SetAttributeValue("Type", control.GetType().FullName);
            if (control.Controls.Count > 0) e.Add(new XElement("Controls", control.Controls.Select(Control)));
            foreach (var b in control.ExpressionBindings)
                e.Add(new XElement("ExpressionBinding", new XAttribute("EventName", b.EventName ?? string.Empty), new XAttribute("PropertyName", b.PropertyName ?? string.Empty), new XAttribute("Expression", b.Expression ?? string.Empty)));
            foreach (var b in control.DataBindings)
                e.Add(new XElement("DataBinding", new XAttribute("PropertyName", b.PropertyName ?? string.Empty), new XAttribute("DataMember", b.DataMember ?? string.Empty), new XAttribute("FormatString", b.FormatString ?? string.Empty)));
            if (control is GroupHeaderBand g) e.Add(g.GroupFields.Select(f => new XElement("GroupField", new XAttribute("FieldName", f.FieldName), new XAttribute("SortOrder", f.SortOrder))));
            if (control is DetailBand d) e.Add(d.SortFields.Select(f => new XElement("SortField", new XAttribute("FieldName", f.FieldName), new XAttribute("SortOrder", f.SortOrder))));
            return e;
        }

        private static XRControl Control(XElement e)
        {
            string name = (string)e.Attribute("Type");
            var type = Own.GetType(name) ?? TypeOf(name);
            if (type == null || !typeof(XRControl).IsAssignableFrom(type)) throw new InvalidDataException("Unknown report control type " + name + ".");
            var control = (XRControl)Activator.CreateInstance(type);
            Apply(control, e);
            foreach (var c in e.Element("Controls")?.Elements("Control") ?? Enumerable.Empty<XElement>()) control.Controls.Add(Control(c));
            foreach (var b in e.Elements("ExpressionBinding"))
                control.ExpressionBindings.Add(new ExpressionBinding((string)b.Attribute("EventName"), (string)b.Attribute("PropertyName"), (string)b.Attribute("Expression")));
            foreach (var b in e.Elements("DataBinding"))
                control.DataBindings.Add(new XRBinding((string)b.Attribute("PropertyName"), null, (string)b.Attribute("DataMember"), (string)b.Attribute("FormatString")));
            GroupField Field(XElement f) => new GroupField((string)f.Attribute("FieldName"), (XRColumnSortOrder)Enum.Parse(typeof(XRColumnSortOrder), (string)f.Attribute("SortOrder")));
            if (control is GroupHeaderBand g) foreach (var f in e.Elements("GroupField")) g.GroupFields.Add(Field(f));
            if (control is DetailBand d) foreach (var f in e.Elements("SortField")) d.SortFields.Add(Field(f));
            return control;
        }

        /// <summary>The plain settings of an element: public read/write properties of plain types declared by the stand-in.</summary>
        private static IEnumerable<PropertyInfo> Settings(Type type) =>
            type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.DeclaringType.Assembly == Own && p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && p.GetSetMethod() != null && Plain(p.PropertyType));

        private static bool Plain(Type t) => t == typeof(string) || t.IsPrimitive || t.IsEnum || t == typeof(decimal) || t == typeof(System.Drawing.Color);

        private static XElement Element(string name, XRControl control)
        {
            var e = new XElement(name);
            foreach (var p in Settings(control.GetType()))
            {
                object v = p.GetValue(control, null);
                if (v != null) e.SetAttributeValue(p.Name, Text(v));
            }
            return e;
        }

        private static void Apply(XRControl control, XElement e)
        {
            foreach (var p in Settings(control.GetType()))
            {
                var a = e.Attribute(p.Name);
                if (a != null) p.SetValue(control, Parse(a.Value, p.PropertyType), null);
            }
        }

        private static string Text(object v) =>
            v is System.Drawing.Color c ? c.ToArgb().ToString(Inv) : v is DateTime d ? d.ToString("o", Inv) : Convert.ToString(v, Inv);

        private static object Parse(string s, Type t)
        {
            if (t == typeof(string)) return s;
            if (t.IsEnum) return Enum.Parse(t, s);
            if (t == typeof(System.Drawing.Color)) return System.Drawing.Color.FromArgb(int.Parse(s, Inv));
            if (t == typeof(DateTime)) return DateTime.Parse(s, Inv, DateTimeStyles.RoundtripKind);
            if (t == typeof(TimeSpan)) return TimeSpan.Parse(s, Inv);
            if (t == typeof(Guid)) return Guid.Parse(s);
            return Convert.ChangeType(s, t, Inv);
        }

        private static Type TypeOf(string name) =>
            string.IsNullOrEmpty(name) ? null : Type.GetType(name) ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(name)).FirstOrDefault(x => x != null);

        /// <summary>A value as elements: one Value for a single value, one per item (List) for a list.</summary>
        private static IEnumerable<XElement> Values(object value)
        {
            if (value == null) yield break;
            if (value is string || !(value is System.Collections.IEnumerable list))
            {
                yield return new XElement("Value", new XAttribute("Type", value.GetType().FullName), Text(value));
                yield break;
            }
            var element = value.GetType().IsArray ? value.GetType().GetElementType() : value.GetType().GetGenericArguments().FirstOrDefault() ?? typeof(object);
            yield return new XElement("List", new XAttribute("Type", element.FullName),
                list.Cast<object>().Select(i => new XElement("Value", new XAttribute("Type", i?.GetType().FullName ?? "System.String"), i == null ? string.Empty : Text(i))));
        }

        private static object Value(XElement owner)
        {
            var single = owner.Element("Value");
            if (single != null) return Parse(single.Value, TypeOf((string)single.Attribute("Type")) ?? typeof(string));
            var list = owner.Element("List");
            if (list == null) return null;
            var type = TypeOf((string)list.Attribute("Type")) ?? typeof(object);
            var items = list.Elements("Value").Select(v => Parse(v.Value, TypeOf((string)v.Attribute("Type")) ?? typeof(string))).ToList();
            var array = Array.CreateInstance(type, items.Count);
            for (int i = 0; i < items.Count; i++) array.SetValue(items[i], i);
            return array;
        }
    }
}

namespace DevExpress.DataAccess.Sql
{
    /// <summary>A query built from tables, columns, joins, sorting and filters (kept as the designer sets them; only custom SQL queries are run).</summary>
    public partial class SelectQuery : SqlQuery
    {
        public List<Column> Columns { get; } = new List<Column>();
        public List<Table> Tables { get; } = new List<Table>();
        public List<Join> Relations { get; } = new List<Join>();
        public List<Sorting> Sorting { get; } = new List<Sorting>();
        public string FilterString { get; set; } = string.Empty;
        public string GroupFilterString { get; set; } = string.Empty;
    }

    public partial class Table { public string Name { get; set; } = string.Empty; }
    public partial class Column { public string Alias { get; set; } = string.Empty; public ColumnExpression Expression { get; set; } }
    public partial class ColumnExpression { public string ColumnName { get; set; } = string.Empty; public Table Table { get; set; } }
    public partial class Sorting { public ColumnExpression Expression { get; set; } }
    public partial class RelationColumnInfo { public string ParentKeyColumn { get; set; } = string.Empty; public string NestedKeyColumn { get; set; } = string.Empty; }
    public partial class Join
    {
        public Table Parent { get; set; }
        public Table Nested { get; set; }
        public List<RelationColumnInfo> KeyColumns { get; } = new List<RelationColumnInfo>();
    }
}

namespace DevExpress.Drawing
{
    [Flags] public enum DXFontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }
    public enum DXGraphicsUnit { World, Display, Pixel, Point, Inch, Document, Millimeter }

    /// <summary>A font: family, size, style and unit.</summary>
    public partial class DXFont
    {
        public DXFont(string name, float size) : this(name, size, DXFontStyle.Regular) { }
        public DXFont(string name, float size, DXFontStyle style) : this(name, size, style, DXGraphicsUnit.Point) { }
        public DXFont(string name, float size, DXFontStyle style, DXGraphicsUnit unit) { Name = name; Size = size; Style = style; Unit = unit; }
        public DXFont(string name, float size, DXFontStyle style, DXGraphicsUnit unit, DXFontAdditionalProperty[] additionalProperties) : this(name, size, style, unit) { }
        public string Name { get; }
        public float Size { get; }
        public DXFontStyle Style { get; }
        public DXGraphicsUnit Unit { get; }
    }

    /// <summary>An extra font setting by name (e.g. the GDI character set).</summary>
    public partial class DXFontAdditionalProperty
    {
        public DXFontAdditionalProperty(string name, object value) { Name = name; Value = value; }
        public string Name { get; }
        public object Value { get; }
    }

    /// <summary>Page margins.</summary>
    public partial class DXMargins
    {
        public DXMargins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }
}

namespace DevExpress.XtraPrinting
{
    public enum TextAlignment { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, TopJustify, MiddleJustify, BottomJustify }
    [Flags] public enum BorderSide { None = 0, Left = 1, Top = 2, Right = 4, Bottom = 8, All = 15 }
    public enum ColumnLayout { DownThenAcross, AcrossThenDown }
    public enum ImageSizeMode { Normal, StretchImage, AutoSize, CenterImage, ZoomImage, Squeeze, Tile }

    /// <summary>Space inside an element's edges.</summary>
    public partial struct PaddingInfo
    {
        public PaddingInfo(int left, int right, int top, int bottom, float dpi) { Left = left; Right = right; Top = top; Bottom = bottom; Dpi = dpi; }
        public PaddingInfo(int left, int right, int top, int bottom) : this(left, right, top, bottom, 100f) { }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public float Dpi { get; set; }
    }
}

namespace DevExpress.Utils
{
    /// <summary>A point with float coordinates.</summary>
    public partial struct PointFloat
    {
        public PointFloat(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
    }
}

namespace DevExpress.XtraReports.Expressions
{
    /// <summary>An expression bound to a property of a report control.</summary>
    public partial class BasicExpressionBinding
    {
        public BasicExpressionBinding(string propertyName, string expression) { PropertyName = propertyName; Expression = expression; }
        public string PropertyName { get; set; }
        public string Expression { get; set; }
    }
}

namespace DevExpress.XtraReports.Parameters
{
    /// <summary>A report parameter: its name, prompt, type, value (a list when multi-valued) and the values offered for it.</summary>
    public partial class Parameter
    {
        public string Name { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        private object value;
        /// <summary>The value; a multi-value parameter without one holds an empty array of its type.</summary>
        public object Value { get => value ?? (MultiValue ? Array.CreateInstance(Type ?? typeof(string), 0) : null); set => this.value = value; }
        public Type Type { get; set; } = typeof(string);
        public bool MultiValue { get; set; }
        public LookUpSettings LookUpSettings { get; set; }

        /// <summary>The value as the designer writes it: text converted to the parameter's type (a one-item list when multi-valued).</summary>
        public string ValueInfo
        {
            get => Value is System.Collections.IEnumerable list && !(Value is string) ? string.Join("|", list.Cast<object>()) : Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture);
            set
            {
                object v = Type == typeof(DateTime) ? DateTime.Parse(value, System.Globalization.CultureInfo.InvariantCulture)
                    : Type == typeof(string) ? value : Convert.ChangeType(value, Type, System.Globalization.CultureInfo.InvariantCulture);
                if (MultiValue) { var a = Array.CreateInstance(Type, 1); a.SetValue(v, 0); Value = a; } else Value = v;
            }
        }
    }

    public partial class ParameterCollection : Collection<Parameter>
    {
        /// <summary>The parameter of that name, or null.</summary>
        public Parameter this[string name] => this.FirstOrDefault(p => p.Name == name);
        public void AddRange(Parameter[] parameters) { foreach (var p in parameters) Add(p); }
    }

    public abstract partial class LookUpSettings { }

    /// <summary>A fixed list of values offered for a parameter.</summary>
    public partial class StaticListLookUpSettings : LookUpSettings
    {
        public LookUpValueCollection LookUpValues { get; } = new LookUpValueCollection();
    }

    public partial class LookUpValue
    {
        public LookUpValue() { }
        public LookUpValue(object value, string description) { Value = value; Description = description ?? string.Empty; }
        public object Value { get; set; }
        public string Description { get; set; } = string.Empty;
    }

    public partial class LookUpValueCollection : List<LookUpValue> { }

    /// <summary>A parameter and the editor it is entered with.</summary>
    public partial class ParameterInfo
    {
        public ParameterInfo(Parameter parameter, Control editor) { Parameter = parameter; Editor = editor; }
        public Parameter Parameter { get; }
        public Control Editor { get; set; }
    }

    public delegate void ParametersRequestEventHandler(object sender, ParametersRequestEventArgs e);

    public partial class ParametersRequestEventArgs : EventArgs
    {
        public ParametersRequestEventArgs(ParameterInfo[] parametersInformation) { ParametersInformation = parametersInformation; }
        public ParameterInfo[] ParametersInformation { get; }
    }
}

namespace DevExpress.XtraReports.UserDesigner
{
    public delegate void DesignerLoadedEventHandler(object sender, DesignerLoadedEventArgs e);

    public partial class DesignerLoadedEventArgs : EventArgs { }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemTextEdit
    {
        /// <summary>True: a date editor also lets the time be picked.</summary>
        public DevExpress.Utils.DefaultBoolean CalendarTimeEditing { get; set; } = DevExpress.Utils.DefaultBoolean.Default;
    }
}

namespace DevExpress.DataAccess
{
    /// <summary>An expression (e.g. "[Parameters.StartTime]") whose value a query parameter takes, with the type it gives.</summary>
    public partial class Expression
    {
        public Expression(string expressionString, Type resultType) { ExpressionString = expressionString; ResultType = resultType; }
        public string ExpressionString { get; set; }
        public Type ResultType { get; set; }
    }
}

namespace DevExpress.DataAccess.Sql
{
    /// <summary>
    /// The queries of a report's data source. Fill runs each custom SQL query on the SQL Server the connection
    /// parameters name, with its query parameters as SQL parameters (an expression "[Parameters.X]" takes the value of
    /// the report's parameter X), and keeps the rows in <see cref="Result"/>, one table per query.
    /// </summary>
    public partial class SqlDataSource : Component
    {
        public SqlDataSource() { }
        public SqlDataSource(IContainer container) { container?.Add(this); }

        public string Name { get; set; } = string.Empty;
        public string ConnectionName { get; set; } = string.Empty;
        /// <summary>The designer's saved result schema; the stand-in reads the schema from the server instead.</summary>
        public string ResultSchemaSerializable { get; set; } = string.Empty;
        public List<SqlQuery> Queries { get; } = new List<SqlQuery>();
        public DataSet Result { get; } = new DataSet();
        /// <summary>The report whose parameters the queries' expressions read.</summary>
        internal DevExpress.XtraReports.UI.XtraReport Owner { get; set; }

        /// <summary>Reads the columns each query returns, without rows.</summary>
        public void RebuildResultSchema() => Run(true);

        public void Fill() => Run(false);

        public void ClearRows() { foreach (DataTable t in Result.Tables) t.Clear(); }

        /// <summary>The rows of the query named <paramref name="member"/>, or of the first query when none is named; null before a fill.</summary>
        internal DataTable ResultTable(string member) =>
            !string.IsNullOrEmpty(member) && Result.Tables.Contains(member) ? Result.Tables[member] : string.IsNullOrEmpty(member) && Result.Tables.Count > 0 ? Result.Tables[0] : null;

        private void Run(bool schemaOnly)
        {
            if (!(ConnectionParameters is DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters p))
                throw new InvalidOperationException("The data source has no SQL Server connection.");
            var builder = new SqlConnectionStringBuilder { DataSource = p.ServerName, InitialCatalog = p.DatabaseName };
            if (p.AuthorizationType == DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.Windows) builder.IntegratedSecurity = true;
            else { builder.UserID = p.UserName; builder.Password = p.Password; }
            using (var connection = new SqlConnection(builder.ConnectionString))
            {
                foreach (var query in Queries.OfType<CustomSqlQuery>())
                {
                    string name = string.IsNullOrEmpty(query.Name) ? "Query" + Queries.IndexOf(query) : query.Name;
                    if (Result.Tables.Contains(name)) Result.Tables.Remove(name);
                    var table = Result.Tables.Add(name);
                    using (var adapter = new SqlDataAdapter(query.Sql, connection))
                    {
                        foreach (var qp in query.Parameters) adapter.SelectCommand.Parameters.AddWithValue("@" + qp.Name, ValueOf(qp) ?? DBNull.Value);
                        if (schemaOnly) adapter.FillSchema(table, SchemaType.Source);
                        else adapter.Fill(table);
                    }
                }
            }
        }

        /// <summary>A query parameter's value: its own, or for an expression "[Parameters.X]" the value of the report's parameter X.</summary>
        private object ValueOf(QueryParameter qp)
        {
            if (!(qp.Value is DevExpress.DataAccess.Expression e)) return qp.Value;
            var m = System.Text.RegularExpressions.Regex.Match(e.ExpressionString ?? string.Empty, @"^\s*\[Parameters\.(\w+)\]\s*$");
            if (!m.Success) throw new NotSupportedException("Only [Parameters.Name] expressions are evaluated: " + e.ExpressionString);
            object value = Owner?.Parameters[m.Groups[1].Value]?.Value;
            // A list parameter goes to SQL as its comma-separated items.
            if (value is System.Collections.IEnumerable list && !(value is string)) return string.Join(",", list.Cast<object>());
            return value;
        }
    }

    public abstract partial class SqlQuery
    {
        public string Name { get; set; } = string.Empty;
        public List<QueryParameter> Parameters { get; } = new List<QueryParameter>();
    }

    /// <summary>A query given as SQL text.</summary>
    public partial class CustomSqlQuery : SqlQuery
    {
        public string Sql { get; set; } = string.Empty;
    }

    /// <summary>A parameter of a query: its name, type and value (a value or an expression).</summary>
    public partial class QueryParameter
    {
        public string Name { get; set; } = string.Empty;
        public Type Type { get; set; } = typeof(string);
        public object Value { get; set; }
        /// <summary>The value as the designer writes it: text converted to the parameter's type.</summary>
        public string ValueInfo
        {
            get => Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture);
            set => Value = Type == typeof(string) || Type == typeof(DevExpress.DataAccess.Expression) ? value : Convert.ChangeType(value, Type, System.Globalization.CultureInfo.InvariantCulture);
        }
    }
}

namespace DevExpress.XtraCharts
{
    public enum DateTimeMeasureUnit { Millisecond, Second, Minute, Hour, Day, Week, Month, Quarter, Year }
    public enum DateTimeGridAlignment { Millisecond, Second, Minute, Hour, Day, Week, Month, Quarter, Year }
    public enum ScaleMode { Automatic, Continuous, Manual }

    /// <summary>A series of points: where its arguments and values come from, how it is summarised, labelled and drawn.</summary>
    public partial class Series
    {
        public string Name { get; set; } = string.Empty;
        public SeriesViewBase View { get; set; }
        public SeriesLabelBase Label { get; set; } = new SeriesLabelBase();
        public string LegendText { get; set; } = string.Empty;
        public string LegendTextPattern { get; set; } = string.Empty;
        public string ArgumentDataMember { get; set; } = string.Empty;
        public List<string> ValueDataMembers { get; } = new List<string>();
        /// <summary>The summary as text, e.g. "SUM([Duration])"; the same as NumericSummaryOptions.SummaryFunction.</summary>
        public string SummaryFunction { get { return NumericSummaryOptions.SummaryFunction; } set { NumericSummaryOptions.SummaryFunction = value; } }
        public SummaryOptions NumericSummaryOptions { get; } = new SummaryOptions();
    }

    public partial class SeriesCollection : Collection<Series> { }

    public partial class SummaryOptions
    {
        public string SummaryFunction { get; set; } = string.Empty;
    }

    public partial class SeriesLabelBase
    {
        public string TextPattern { get; set; } = string.Empty;
    }

    public partial class SeriesPoint
    {
        public SeriesPoint(object argument, params double[] values) { Argument = Convert.ToString(argument); Values = values; }
        public string Argument { get; }
        public double[] Values { get; }
    }

    public abstract partial class SeriesViewBase { }
    public abstract partial class XYDiagram2DSeriesViewBase : SeriesViewBase { }
    public abstract partial class XYDiagramSeriesViewBase : XYDiagram2DSeriesViewBase { }
    public partial class BarSeriesView : XYDiagramSeriesViewBase
    {
        public double BarWidth { get; set; } = 0.6;
    }
    public partial class SideBySideStackedBarSeriesView : BarSeriesView
    {
        public object StackedGroup { get; set; }
    }
    public abstract partial class XYDiagram3DSeriesViewBase : SeriesViewBase { }
    public abstract partial class RadarSeriesViewBase : SeriesViewBase { }
    public partial class PieSeriesView : SeriesViewBase { }
    public partial class Pie3DSeriesView : SeriesViewBase { }
    public partial class FunnelSeriesView : SeriesViewBase { }
    public partial class Funnel3DSeriesView : SeriesViewBase { }

    public partial class DateTimeScaleOptions
    {
        public DateTimeMeasureUnit MeasureUnit { get; set; } = DateTimeMeasureUnit.Day;
        public DateTimeGridAlignment GridAlignment { get; set; } = DateTimeGridAlignment.Day;
        public double GridSpacing { get; set; } = 1;
        public ScaleMode ScaleMode { get; set; }
    }

    public partial class AxisLabel
    {
        public string TextPattern { get; set; } = string.Empty;
    }

    public abstract partial class AxisBase
    {
        public AxisLabel Label { get; } = new AxisLabel();
        public DateTimeScaleOptions DateTimeScaleOptions { get; } = new DateTimeScaleOptions();
    }

    public abstract partial class Axis2D : AxisBase
    {
        public CustomAxisLabelCollection CustomLabels { get; } = new CustomAxisLabelCollection();
    }
    public partial class AxisX : AxisXBase { }
    public partial class AxisY : Axis2D { }
    public partial class AxisX3D : AxisBase { }
    public partial class RadarAxisX : AxisBase { }

    /// <summary>A label the designer put on an axis at a given value.</summary>
    public partial class CustomAxisLabel
    {
        public CustomAxisLabel(string name, object axisValue) { Name = name; AxisValue = axisValue; }
        public string Name { get; set; }
        public object AxisValue { get; set; }
    }

    public partial class CustomAxisLabelCollection : Collection<CustomAxisLabel> { }

    public abstract partial class Diagram { }
    public partial class XYDiagram : Diagram
    {
        public AxisX AxisX { get; } = new AxisX();
        public AxisY AxisY { get; } = new AxisY();
    }
    public partial class XYDiagram3D : Diagram
    {
        public AxisX3D AxisX { get; } = new AxisX3D();
    }
    public partial class SimpleDiagram : Diagram { }
    public partial class SimpleDiagram3D : Diagram { }
    public partial class RadarDiagram : Diagram
    {
        public RadarAxisX AxisX { get; } = new RadarAxisX();
    }

    /// <summary>An axis label about to be drawn: its axis, value and text.</summary>
    public partial class AxisLabelItemBase
    {
        public AxisLabelItemBase(AxisBase axis, object axisValue, string text) { Axis = axis; AxisValue = axisValue; Text = text; }
        public AxisBase Axis { get; }
        public object AxisValue { get; }
        public string Text { get; set; }
    }

    public delegate void CustomDrawAxisLabelEventHandler(object sender, CustomDrawAxisLabelEventArgs e);
    public delegate void CustomDrawSeriesEventHandler(object sender, CustomDrawSeriesEventArgs e);
    public delegate void CustomDrawSeriesPointEventHandler(object sender, CustomDrawSeriesPointEventArgs e);

    public partial class CustomDrawAxisLabelEventArgs : EventArgs
    {
        public CustomDrawAxisLabelEventArgs(AxisLabelItemBase item) { Item = item; }
        public AxisLabelItemBase Item { get; }
    }

    /// <summary>A series about to be drawn, with its legend text.</summary>
    public partial class CustomDrawSeriesEventArgs : EventArgs
    {
        public CustomDrawSeriesEventArgs(Series series, string legendText) { Series = series; LegendText = legendText; }
        public Series Series { get; }
        public string LegendText { get; set; }
    }

    /// <summary>A point about to be drawn, with its label and legend texts.</summary>
    public partial class CustomDrawSeriesPointEventArgs : CustomDrawSeriesEventArgs
    {
        public CustomDrawSeriesPointEventArgs(Series series, SeriesPoint point, string labelText, string legendText) : base(series, legendText) { SeriesPoint = point; LabelText = labelText; }
        public SeriesPoint SeriesPoint { get; }
        public string LabelText { get; set; }
    }
}
