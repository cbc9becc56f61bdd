// Stands in for DevExpress: XtraReports and XtraCharts as 004 (the report base) and 002 use them: a report with its bands, controls, parameters, calculated fields, charts and their events, and the SQL data source; layouts are not read and nothing is rendered or exported.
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

    /// <summary>A report element: a band, a control or the report itself, with the controls it holds.</summary>
    public partial class XRControl : Component
    {
        public XRControl() { Controls = new XRControlCollection(this); }

        public string Name { get; set; } = string.Empty;
        public virtual string Text { get; set; } = string.Empty;
        public XRControl Parent { get; internal set; }
        public XRControlCollection Controls { get; }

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
    public partial class DetailBand : Band { }
    public partial class GroupHeaderBand : Band { }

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

    public delegate void TextFormatEventHandler(object sender, TextFormatEventArgs e);

    /// <summary>A value and the text it is shown with.</summary>
    public partial class TextFormatEventArgs : EventArgs
    {
        public TextFormatEventArgs(object value, string text) { Value = value; Text = text; }
        public object Value { get; }
        public string Text { get; set; }
    }

    public partial class XRTable : XRControl
    {
        public IEnumerable<XRTableRow> Rows => Controls.OfType<XRTableRow>();
    }

    public partial class XRTableRow : XRControl
    {
        public IEnumerable<XRTableCell> Cells => Controls.OfType<XRTableCell>();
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
        public string PropertyName { get; }
        public object DataSource { get; }
        public string DataMember { get; }
    }

    public partial class XRBindingCollection : Collection<XRBinding> { }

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
    /// report's events. The stand-in has no layout reader and no renderer: loading a layout and every export are refused.
    /// </summary>
    public partial class XtraReport : Band, ISupportInitialize
    {
        public XtraReport() { Bands = new BandCollection(this); }

        public BandCollection Bands { get; }
        public string Version { get; set; } = string.Empty;
        public ParameterCollection Parameters { get; } = new ParameterCollection();
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public object DataSource { get; set; }
        public ComponentCollection ComponentStorage { get; } = new ComponentCollection();

        public event DesignerLoadedEventHandler DesignerLoaded;
        public event ParametersRequestEventHandler ParametersRequestBeforeShow;
        public event ParametersRequestEventHandler ParametersRequestSubmit;
        public event EventHandler AfterPrint;
        public event EventHandler DataSourceDemanded;

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        /// <summary>Refused: the stand-in does not read report layouts.</summary>
        public void LoadLayout(Stream stream)
        {
            if (stream == null) throw new ArgumentNullException(nameof(stream));
            throw new NotSupportedException("The DevExpress stand-in does not read report layouts.");
        }

        public void ExportToPdf(string path) => Refuse("PDF");
        public void ExportToHtml(string path) => Refuse("HTML");
        public void ExportToMht(string path) => Refuse("MHT");
        public void ExportToRtf(string path) => Refuse("RTF");
        public void ExportToXls(string path) => Refuse("XLS");
        public void ExportToXlsx(string path) => Refuse("XLSX");
        public void ExportToCsv(string path, DevExpress.XtraPrinting.CsvExportOptions options) => Refuse("CSV");
        public void ExportToText(string path, DevExpress.XtraPrinting.TextExportOptions options) => Refuse("text");
        public void ExportToImage(string path, DevExpress.XtraPrinting.ImageExportOptions options) => Refuse("image");

        private static void Refuse(string format) =>
            throw new NotSupportedException("The DevExpress stand-in does not render reports (" + format + ").");
    }

    public partial class ComponentCollection : Collection<IComponent> { }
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
    /// <summary>A report parameter: its name, prompt, value and the values offered for it.</summary>
    public partial class Parameter
    {
        public string Name { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public object Value { get; set; }
        public LookUpSettings LookUpSettings { get; set; }
    }

    public partial class ParameterCollection : Collection<Parameter>
    {
        /// <summary>The parameter of that name, or null.</summary>
        public Parameter this[string name] => this.FirstOrDefault(p => p.Name == name);
    }

    public abstract partial class LookUpSettings { }

    /// <summary>A fixed list of values offered for a parameter.</summary>
    public partial class StaticListLookUpSettings : LookUpSettings
    {
        public LookUpValueCollection LookUpValues { get; } = new LookUpValueCollection();
    }

    public partial class LookUpValue
    {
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

namespace DevExpress.DataAccess.Sql
{
    /// <summary>
    /// The queries of a report's data source. Fill runs each custom SQL query on the SQL Server the connection
    /// parameters name and keeps the rows in <see cref="Result"/>, one table per query.
    /// </summary>
    public partial class SqlDataSource : Component
    {
        public List<SqlQuery> Queries { get; } = new List<SqlQuery>();
        public DataSet Result { get; } = new DataSet();

        /// <summary>Reads the columns each query returns, without rows.</summary>
        public void RebuildResultSchema() => Run(true);

        public void Fill() => Run(false);

        public void ClearRows() { foreach (DataTable t in Result.Tables) t.Clear(); }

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
                        if (schemaOnly) adapter.FillSchema(table, SchemaType.Source);
                        else adapter.Fill(table);
                    }
                }
            }
        }
    }

    public abstract partial class SqlQuery
    {
        public string Name { get; set; } = string.Empty;
    }

    /// <summary>A query given as SQL text.</summary>
    public partial class CustomSqlQuery : SqlQuery
    {
        public string Sql { get; set; } = string.Empty;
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
        public SeriesLabelBase Label { get; } = new SeriesLabelBase();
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
    public partial class AxisX : Axis2D { }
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
