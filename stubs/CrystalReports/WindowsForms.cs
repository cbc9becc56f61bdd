// Stands in for Crystal Reports: CrystalDecisions.Windows.Forms, the report viewer control (a panel that shows which report it holds; no page rendering).
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType { None, GroupTree, ParameterPanel }

    public class CrystalReportViewer : UserControl
    {
        private readonly Label caption = new Label { Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleCenter };
        private object reportSource;

        public CrystalReportViewer() { Controls.Add(caption); }

        public int ActiveViewIndex { get; set; } = -1;
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowExportButton { get; set; } = true;
        public bool ShowGotoPageButton { get; set; } = true;
        public bool ShowGroupTreeButton { get; set; } = true;
        public bool ShowPageNavigateButtons { get; set; } = true;
        public bool ShowParameterPanelButton { get; set; } = true;
        public bool ShowPrintButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public bool ShowTextSearchButton { get; set; } = true;
        public bool ShowZoomButton { get; set; } = true;
        public bool DisplayStatusBar { get; set; } = true;
        public bool DisplayToolbar { get; set; } = true;
        public bool DisplayBackgroundEdge { get; set; } = true;
        public bool EnableRefresh { get; set; } = true;
        public ToolPanelViewType ToolPanelView { get; set; } = ToolPanelViewType.GroupTree;
        public int ToolPanelWidth { get; set; } = 200;
        public int ZoomFactor { get; private set; } = 100;

        /// <summary>The report shown; the viewer names its file.</summary>
        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; caption.Text = (value as ReportDocument)?.FileName ?? value?.ToString() ?? string.Empty; }
        }

        /// <summary>1 fits the page width, 2 the whole page, other values are percent.</summary>
        public void Zoom(int zoomLevel) { ZoomFactor = zoomLevel; }
    }
}
