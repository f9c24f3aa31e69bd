// Stand-in for Crystal Reports (namespace CrystalDecisions.Windows.Forms): not the vendor's viewer.
// A UserControl showing the report it is handed as plain text (parameters, then each table's records), one line
// per list item: a month of notes shows at once, where a TextBox measured each long line first.
using System;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None
    }

    public class CrystalReportViewer : UserControl
    {
        private readonly ListBox lines = new ListBox();
        private object reportSource;

        public CrystalReportViewer()
        {
            lines.HorizontalScrollbar = true;
            lines.IntegralHeight = false;
            lines.Dock = DockStyle.Fill;
            lines.Font = new Font(FontFamily.GenericMonospace, 9f);
            Controls.Add(lines);
        }

        public int ActiveViewIndex { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }
        public bool ShowExportButton { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowParameterPanelButton { get; set; }
        public bool ShowRefreshButton { get; set; }
        public bool ShowTextSearchButton { get; set; }
        public bool ShowZoomButton { get; set; }

        // Callers may fill the report after handing it over, so the text is (re)made when the control loads.
        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                if (IsHandleCreated) ShowReport();
            }
        }

        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            ShowReport();
        }

        private void ShowReport()
        {
            ReportDocument doc = reportSource as ReportDocument;
            IReportSource source = reportSource as IReportSource;
            if (doc == null && source != null) doc = source.CreateReport();
            lines.Items.Clear();
            if (doc != null) lines.Items.AddRange(doc.PlainText().TrimEnd().Split(new[] { Environment.NewLine }, StringSplitOptions.None));
        }
    }
}
