// Stands in for DevExpress XtraCharts (WinForms): the chart control the wallboard's chart element (041) shows, with its series bound to a data source, diagrams, legend, titles, the custom-draw events and the chart wizard; a chart draws its series' points plainly as bars with their arguments below.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Utils;

namespace DevExpress.XtraCharts
{
    public enum ScaleType { Qualitative, Numerical, DateTime, Auto }
    public enum LegendAlignmentHorizontal { LeftOutside, Left, Center, Right, RightOutside }

    /// <summary>What a series and its base share: where arguments and values come from, how arguments are scaled, how it is drawn.</summary>
    public abstract partial class SeriesBase
    {
        public ScaleType ArgumentScaleType { get; set; } = ScaleType.Auto;
        public string ArgumentDataMember { get { return ((Series)this).ArgumentDataMember; } set { ((Series)this).ArgumentDataMember = value; } }
        public List<string> ValueDataMembers => ((Series)this).ValueDataMembers;
        public SeriesViewBase View { get { return ((Series)this).View; } set { ((Series)this).View = value; } }
    }

    public partial class Series : SeriesBase, ISupportInitialize
    {
        public Series() { ValueDataMembers.Add(string.Empty); }
        public SeriesPointCollection Points { get; } = new SeriesPointCollection();
        public DefaultBoolean LabelsVisibility { get; set; } = DefaultBoolean.Default;
        public string LegendName { get; set; }
        public bool ShowInLegend { get; set; } = true;
        public void BeginInit() { }
        public void EndInit() { }
        public override string ToString() => Name;
    }

    public partial class SeriesPoint
    {
        public SeriesPoint(object argument, object[] values) : this(argument, values.Select(v => Convert.ToDouble(v, CultureInfo.InvariantCulture)).ToArray()) { }
    }

    public partial class SeriesPointCollection : Collection<SeriesPoint>
    {
        public void AddRange(SeriesPoint[] points) { foreach (var p in points) Add(p); }
    }

    public partial class SeriesLabelBase : ISupportInitialize
    {
        public Font Font { get; set; } = Control.DefaultFont;
        public DefaultBoolean LineVisibility { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public partial class SideBySideBarSeriesLabel : SeriesLabelBase { }

    public partial class SeriesCollection
    {
        internal ChartControl Owner;
        protected override void InsertItem(int index, Series item) { base.InsertItem(index, item); Owner?.Invalidate(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Owner?.Invalidate(); }
    }

    public interface IXYSeriesView2D { AxisY AxisY { get; } }

    public partial class AxisBase
    {
        public string Name { get; set; } = string.Empty;
        public string VisibleInPanesSerializable { get; set; }
        public AxisRange WholeRange { get; } = new AxisRange();
        public AxisRange VisualRange { get; } = new AxisRange();
    }

    public partial class AxisRange { public bool AutoSideMargins { get; set; } }

    public partial class AxisLabelItemBase { public Font Font { get; set; } = Control.DefaultFont; }

    public partial class XYDiagram : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
    public partial class XYDiagram2D : XYDiagram { }
    public partial class GanttDiagram : XYDiagram { }
    public partial class PolarDiagram : RadarDiagram { }
    public partial class SwiftPlotDiagram : Diagram
    {
        public AxisX AxisX { get; } = new AxisX();
    }

    public partial class Legend
    {
        public LegendAlignmentHorizontal AlignmentHorizontal { get; set; } = LegendAlignmentHorizontal.RightOutside;
        public string Name { get; set; }
        public Font Font { get; set; } = Control.DefaultFont;
    }

    public partial class ChartTitle
    {
        public string Text { get; set; } = string.Empty;
        public Font Font { get; set; } = new Font(FontFamily.GenericSansSerif, 12f);
    }

    public partial class ChartTitleCollection : Collection<ChartTitle> { }

    public partial class CrosshairElement
    {
        public Series Series { get; set; }
        public SeriesPoint SeriesPoint { get; set; }
        public CrosshairLabelElement LabelElement { get; } = new CrosshairLabelElement();
    }
    public partial class CrosshairLabelElement { public string Text { get; set; } }
    public partial class CrosshairGroupHeaderElement { public string Text { get; set; } }
    public partial class CrosshairElementGroup
    {
        public List<CrosshairElement> CrosshairElements { get; } = new List<CrosshairElement>();
        public CrosshairGroupHeaderElement HeaderElement { get; } = new CrosshairGroupHeaderElement();
    }
    public partial class CustomDrawCrosshairEventArgs : EventArgs
    {
        public List<CrosshairElementGroup> CrosshairElementGroups { get; } = new List<CrosshairElementGroup>();
    }
    public delegate void CustomDrawCrosshairEventHandler(object sender, CustomDrawCrosshairEventArgs e);

    /// <summary>
    /// A chart: each series' points (from DataSource by ArgumentDataMember and the first value member, else its own Points)
    /// drawn as bars side by side per argument, the arguments below, the titles above and the legend to the right.
    /// </summary>
    public partial class ChartControl : Control, ISupportInitialize
    {
        public ChartControl()
        {
            Series = new SeriesCollection { Owner = this };
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
        }
        public Diagram Diagram { get; set; } = new XYDiagram();
        public Legend Legend { get; } = new Legend();
        public SeriesCollection Series { get; }
        public Series SeriesTemplate { get; } = new Series();
        public ChartTitleCollection Titles { get; } = new ChartTitleCollection();
        public object DataSource { get; set; }
        public bool RefreshDataOnRepaint { get; set; } = true;
        public bool CacheToMemory { get; set; }
        public bool RuntimeHitTesting { get; set; } = true;
        public Series[] SeriesSerializable { get { return Series.ToArray(); } set { Series.Clear(); foreach (var s in value) Series.Add(s); } }
        public event CustomDrawSeriesEventHandler CustomDrawSeries;
        public event CustomDrawSeriesPointEventHandler CustomDrawSeriesPoint;
        public event CustomDrawAxisLabelEventHandler CustomDrawAxisLabel;
        public event CustomDrawCrosshairEventHandler CustomDrawCrosshair;
        public void BeginInit() { }
        public void EndInit() => Invalidate();
        public void RefreshData() => Invalidate();

        /// <summary>The points of a series: from the data source's rows where the series names its members, else its own points.</summary>
        internal List<SeriesPoint> PointsOf(Series series)
        {
            var rows = Rows();
            var value = series.ValueDataMembers.FirstOrDefault();
            if (rows == null || string.IsNullOrEmpty(series.ArgumentDataMember) || string.IsNullOrEmpty(value)) return series.Points.ToList();
            var points = new List<SeriesPoint>();
            foreach (var row in rows)
            {
                object argument, v;
                if (!TryGet(row, series.ArgumentDataMember, out argument) || !TryGet(row, value, out v) || v == null || v == DBNull.Value) continue;
                double number;
                if (v is TimeSpan t) number = t.TotalSeconds;
                else if (!double.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out number)) continue;
                points.Add(new SeriesPoint(argument, number));
            }
            return points;
        }

        IEnumerable<object> Rows()
        {
            if (DataSource is DataTable table) return table.DefaultView.Cast<object>().ToList();
            if (DataSource is DataView view) return view.Cast<object>().ToList();
            if (DataSource is IEnumerable items && !(DataSource is string)) return items.Cast<object>().ToList();
            return null;
        }

        static bool TryGet(object row, string member, out object value)
        {
            value = null;
            if (row is DataRowView drv) { if (!drv.Row.Table.Columns.Contains(member)) return false; value = drv[member]; return true; }
            var p = TypeDescriptor.GetProperties(row)[member];
            if (p == null) return false;
            value = p.GetValue(row);
            return true;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            var area = ClientRectangle;
            area.Inflate(-4, -4);
            foreach (var title in Titles.Where(t => !string.IsNullOrEmpty(t.Text)))
            {
                var h = TextRenderer.MeasureText(title.Text, title.Font).Height;
                TextRenderer.DrawText(g, title.Text, title.Font, new Rectangle(area.X, area.Y, area.Width, h), ForeColor, TextFormatFlags.HorizontalCenter);
                area.Y += h; area.Height -= h;
            }
            var series = Series.ToList();
            var data = series.Select(s => PointsOf(s)).ToList();
            var legend = series.Where(s => s.ShowInLegend).Select(s => { var a = new CustomDrawSeriesEventArgs(s, s.Name); CustomDrawSeries?.Invoke(this, a); return a.LegendText ?? s.Name; }).ToList();
            int legendWidth = legend.Count == 0 ? 0 : Math.Min(area.Width / 3, legend.Max(t => TextRenderer.MeasureText(t, Legend.Font).Width) + 20);
            var plot = new Rectangle(area.X, area.Y, area.Width - legendWidth, area.Height - Font.Height - 4);
            if (plot.Width < 10 || plot.Height < 10) return;
            var arguments = data.SelectMany(d => d).Select(p => p.Argument).Distinct().ToList();
            double max = Math.Max(0, data.SelectMany(d => d).Select(p => p.Values.FirstOrDefault()).DefaultIfEmpty(0).Max());
            double min = Math.Min(0, data.SelectMany(d => d).Select(p => p.Values.FirstOrDefault()).DefaultIfEmpty(0).Min());
            if (max == min) max = min + 1;
            using (var axis = new Pen(ForeColor)) { g.DrawLine(axis, plot.Left, plot.Bottom, plot.Right, plot.Bottom); g.DrawLine(axis, plot.Left, plot.Top, plot.Left, plot.Bottom); }
            if (arguments.Count == 0) return;
            float slot = plot.Width / (float)arguments.Count;
            float bar = slot * 0.8f / Math.Max(1, series.Count);
            var axisX = (Diagram as XYDiagram)?.AxisX;
            for (int a = 0; a < arguments.Count; a++)
            {
                var label = new AxisLabelItemBase(axisX, arguments[a], arguments[a]);
                CustomDrawAxisLabel?.Invoke(this, new CustomDrawAxisLabelEventArgs(label));
                TextRenderer.DrawText(g, label.Text ?? string.Empty, label.Font ?? Font, new Rectangle((int)(plot.Left + a * slot), plot.Bottom + 2, (int)slot, Font.Height + 2), ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
            for (int s = 0; s < series.Count; s++)
            {
                var color = Palette[s % Palette.Length];
                foreach (var point in data[s])
                {
                    int a = arguments.IndexOf(point.Argument);
                    double v = point.Values.FirstOrDefault();
                    float x = plot.Left + a * slot + slot * 0.1f + s * bar;
                    float y0 = (float)(plot.Bottom - (0 - min) / (max - min) * plot.Height);
                    float y1 = (float)(plot.Bottom - (v - min) / (max - min) * plot.Height);
                    using (var brush = new SolidBrush(color)) g.FillRectangle(brush, x, Math.Min(y0, y1), Math.Max(1, bar - 1), Math.Abs(y0 - y1));
                    var args = new CustomDrawSeriesPointEventArgs(series[s], point, v.ToString(CultureInfo.CurrentCulture), series[s].Name);
                    CustomDrawSeriesPoint?.Invoke(this, args);
                    if (series[s].LabelsVisibility != DefaultBoolean.False)
                        TextRenderer.DrawText(g, args.LabelText ?? string.Empty, series[s].Label.Font ?? Font, new Rectangle((int)x - 20, (int)Math.Min(y0, y1) - Font.Height - 1, (int)bar + 40, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter);
                }
            }
            int ly = area.Y;
            for (int i = 0; i < legend.Count; i++)
            {
                using (var brush = new SolidBrush(Palette[series.IndexOf(series.Where(x => x.ShowInLegend).ElementAt(i)) % Palette.Length])) g.FillRectangle(brush, area.Right - legendWidth + 4, ly + 3, 10, 10);
                TextRenderer.DrawText(g, legend[i], Legend.Font, new Point(area.Right - legendWidth + 16, ly), ForeColor);
                ly += Legend.Font.Height + 4;
            }
        }

        static readonly Color[] Palette = { Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod };

        /// <summary>Writes the chart's series (names, data members, scale, view, label and legend patterns) and titles as XML.</summary>
        public void SaveToStream(Stream stream)
        {
            var root = new XElement("Chart", new XAttribute("Diagram", Diagram?.GetType().Name ?? string.Empty),
                Titles.Select(t => new XElement("Title", t.Text)),
                Series.Select(s => new XElement("Series",
                    new XAttribute("Name", s.Name ?? string.Empty),
                    new XAttribute("View", s.View?.GetType().Name ?? string.Empty),
                    new XAttribute("ArgumentDataMember", s.ArgumentDataMember ?? string.Empty),
                    new XAttribute("ArgumentScaleType", s.ArgumentScaleType),
                    new XAttribute("LabelTextPattern", s.Label.TextPattern ?? string.Empty),
                    new XAttribute("LegendTextPattern", s.LegendTextPattern ?? string.Empty),
                    s.ValueDataMembers.Select(v => new XElement("Value", v)))));
            root.Save(stream);
        }

        /// <summary>Reads what SaveToStream wrote: the series and titles replace the chart's own.</summary>
        public void LoadFromStream(Stream stream)
        {
            var root = XElement.Load(stream);
            var diagram = typeof(Diagram).Assembly.GetType(typeof(Diagram).Namespace + "." + (string)root.Attribute("Diagram"));
            if (diagram != null && !diagram.IsAbstract) Diagram = (Diagram)Activator.CreateInstance(diagram);
            Titles.Clear();
            foreach (var t in root.Elements("Title")) Titles.Add(new ChartTitle { Text = t.Value });
            Series.Clear();
            foreach (var e in root.Elements("Series"))
            {
                var s = new Series { Name = (string)e.Attribute("Name"), ArgumentDataMember = (string)e.Attribute("ArgumentDataMember"), LegendTextPattern = (string)e.Attribute("LegendTextPattern") };
                s.ArgumentScaleType = (ScaleType)Enum.Parse(typeof(ScaleType), (string)e.Attribute("ArgumentScaleType"));
                s.Label.TextPattern = (string)e.Attribute("LabelTextPattern");
                var view = typeof(Diagram).Assembly.GetType(typeof(Diagram).Namespace + "." + (string)e.Attribute("View"));
                if (view != null && !view.IsAbstract) s.View = (SeriesViewBase)Activator.CreateInstance(view);
                s.ValueDataMembers.Clear();
                s.ValueDataMembers.AddRange(e.Elements("Value").Select(v => v.Value));
                Series.Add(s);
            }
            Invalidate();
        }
    }
}

namespace DevExpress.XtraCharts.Wizard
{
    /// <summary>A page of the chart wizard, given the chart it edits.</summary>
    public partial class WizardControlBase : UserControl
    {
        public object CurrentChartControl { get; set; }
    }

    public partial class InitializePageEventArgs : EventArgs
    {
        public InitializePageEventArgs(WizardControlBase control, ChartControl chart) { Control = control; Chart = chart; }
        public WizardControlBase Control { get; }
        public ChartControl Chart { get; set; }
    }
    public delegate void InitializePageEventHandler(object sender, InitializePageEventArgs e);

    /// <summary>A wizard page: its caption and the control type that makes it.</summary>
    public partial class WizardPage
    {
        internal WizardPage(WizardGroup group, Type controlType, string caption) { Group = group; ControlType = controlType; Caption = caption; }
        public WizardGroup Group { get; }
        internal Type ControlType { get; }
        internal string Caption { get; }
        public event InitializePageEventHandler InitializePage;
        internal Control Create(ChartControl chart)
        {
            if (ControlType == null) return new PropertyGrid { SelectedObject = chart };
            var control = (WizardControlBase)Activator.CreateInstance(ControlType);
            control.CurrentChartControl = chart;
            InitializePage?.Invoke(this, new InitializePageEventArgs(control, chart));
            return control;
        }
        public override string ToString() => Caption;
    }

    public partial class WizardGroup
    {
        internal readonly List<WizardPage> Pages = new List<WizardPage>();
        public WizardPage RegisterPage(Type controlType, string caption, string header, string description, Image image)
        {
            var page = new WizardPage(this, controlType, caption);
            Pages.Add(page);
            return page;
        }
        public void UnregisterPage(WizardPage page) => Pages.Remove(page);
    }

    /// <summary>The chart wizard: the chart's settings and the registered pages, one at a time.</summary>
    public partial class ChartWizard
    {
        readonly ChartControl chart;
        public ChartWizard(ChartControl chart)
        {
            this.chart = chart;
            ConstructionGroup = new WizardGroup();
            DataPage = new WizardPage(ConstructionGroup, null, "Data");
            ConstructionGroup.Pages.Add(new WizardPage(ConstructionGroup, null, "Chart"));
            ConstructionGroup.Pages.Add(DataPage);
        }
        public WizardGroup ConstructionGroup { get; }
        public WizardPage DataPage { get; }

        public DialogResult ShowDialog(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel)
        {
            using (var form = new Form { Text = "Chart Wizard", Width = 860, Height = 420, StartPosition = FormStartPosition.CenterParent })
            {
                var list = new ListBox { Dock = DockStyle.Left, Width = 150, IntegralHeight = false };
                var host = new Panel { Dock = DockStyle.Fill };
                var close = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                var shown = new Dictionary<WizardPage, Control>();
                list.SelectedIndexChanged += (s, e) =>
                {
                    var page = (WizardPage)list.SelectedItem;
                    Control c;
                    if (!shown.TryGetValue(page, out c)) { c = page.Create(chart); c.Dock = DockStyle.Fill; shown[page] = c; }
                    host.Controls.Clear();
                    host.Controls.Add(c);
                };
                foreach (var p in ConstructionGroup.Pages) list.Items.Add(p);
                form.Controls.Add(host);
                form.Controls.Add(list);
                form.Controls.Add(close);
                form.AcceptButton = close;
                if (list.Items.Count > 0) list.SelectedIndex = 0;
                var result = form.ShowDialog();
                chart.Invalidate();
                return result;
            }
        }
    }
}
