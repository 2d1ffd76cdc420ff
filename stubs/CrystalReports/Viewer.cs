// Stands in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms): a page view holding a tab
// with the report's text, refreshed from the report source, and printing of that text through the framework's
// PrintDocument. The toolbar switches are kept as settings only.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None = 0,
        GroupTree = 1,
        ParameterPanel = 2,
    }

    /// <summary>The viewer's page area: a tab control whose first tab shows the main report.</summary>
    public class PageView : Control
    {
        internal readonly TabControl Tabs = new TabControl { Dock = DockStyle.Fill };
        internal readonly TextBox Page = new TextBox
        {
            Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both,
            WordWrap = false, BackColor = Color.White, Font = new Font(FontFamily.GenericSansSerif, 9f)
        };

        public PageView()
        {
            var tab = new TabPage("Main Report");
            tab.Controls.Add(Page);
            Tabs.TabPages.Add(tab);
            Controls.Add(Tabs);
        }
    }

    public class CrystalReportViewer : UserControl
    {
        private readonly PageView pageView = new PageView { Dock = DockStyle.Fill };
        private List<string> lines = new List<string>();

        public CrystalReportViewer()
        {
            Controls.Add(pageView);
        }

        public int ActiveViewIndex { get; set; } = -1;
        public bool DisplayBackgroundEdge { get; set; } = true;
        public bool DisplayStatusBar { get; set; } = true;
        public bool DisplayToolbar { get; set; } = true;
        public bool EnableDrillDown { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowCopyButton { get; set; } = true;
        public bool ShowExportButton { get; set; } = true;
        public bool ShowGotoPageButton { get; set; } = true;
        public bool ShowGroupTreeButton { get; set; } = true;
        public bool ShowLogo { get; set; } = true;
        public bool ShowPageNavigateButtons { get; set; } = true;
        public bool ShowParameterPanelButton { get; set; } = true;
        public bool ShowPrintButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public bool ShowTextSearchButton { get; set; } = true;
        public bool ShowZoomButton { get; set; } = true;
        public ToolPanelViewType ToolPanelView { get; set; } = ToolPanelViewType.GroupTree;

        /// <summary>The report shown; RefreshReport reads it again.</summary>
        public object ReportSource { get; set; }

        /// <summary>1 fits the page width, 2 shows the whole page, other values are percentages.</summary>
        public void Zoom(int zoomLevel)
        {
            float size = zoomLevel == 1 ? 11f : zoomLevel == 2 ? 8f : Math.Max(4f, 10f * zoomLevel / 100f);
            pageView.Page.Font = new Font(pageView.Page.Font.FontFamily, size);
        }

        public void RefreshReport()
        {
            lines = ReportSource is ReportDocument report ? report.ReportLines() : new List<string>();
            pageView.Page.Lines = lines.ToArray();
        }

        /// <summary>Asks for a printer, then prints the report's lines, as many pages as they need.</summary>
        public void PrintReport()
        {
            if (ReportSource is ReportDocument report) lines = report.ReportLines();
            using (var document = new PrintDocument { DocumentName = "Report" })
            using (var dialog = new PrintDialog { Document = document, UseEXDialog = true })
            {
                int next = 0;
                document.PrintPage += (s, e) =>
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 10f))
                    {
                        float y = e.MarginBounds.Top;
                        float step = font.GetHeight(e.Graphics);
                        while (next < lines.Count && y + step <= e.MarginBounds.Bottom)
                        {
                            e.Graphics.DrawString(lines[next++], font, Brushes.Black, e.MarginBounds.Left, y);
                            y += step;
                        }
                    }
                    e.HasMorePages = next < lines.Count;
                };
                if (dialog.ShowDialog(this) == DialogResult.OK) document.Print();
            }
        }
    }
}
