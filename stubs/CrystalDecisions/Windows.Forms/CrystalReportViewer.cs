// Stand-in for the Crystal Reports viewer (CrystalDecisions.Windows.Forms), which can't be had
// here. It shows each table of the report in a grid, in the order the report holds them.
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None,
        GroupTree,
        ParameterPanel
    }

    public class CrystalReportViewer : UserControl
    {
        object reportSource;

        public CrystalReportViewer()
        {
            AutoScroll = true;
        }

        public int ActiveViewIndex { get; set; }

        public ToolPanelViewType ToolPanelView { get; set; }

        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                Controls.Clear();
                ReportDocument report = value as ReportDocument;
                if (report == null)
                {
                    return;
                }
                foreach (Table table in report.Database.Tables)
                {
                    Label caption = new Label();
                    caption.Text = table.Name;
                    caption.Dock = DockStyle.Top;
                    DataGridView grid = new DataGridView();
                    grid.Name = table.Name;
                    grid.ReadOnly = true;
                    grid.AllowUserToAddRows = false;
                    grid.Dock = DockStyle.Top;
                    grid.Height = 200;
                    grid.DataSource = table.Data;
                    // Docked controls stack from the last one brought to the front.
                    Controls.Add(caption);
                    caption.BringToFront();
                    Controls.Add(grid);
                    grid.BringToFront();
                }
            }
        }
    }
}
