using System;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace PointofSale.PLL.Print
{
    /// <summary>
    /// Shows the day-end report (Crystaldayend) filled with the header and lines held in
    /// Dayend.dt_data and Dayend.dt_reports.
    /// </summary>
    public partial class DayendPreview : Form
    {
        public DayendPreview()
        {
            InitializeComponent();
        }

        private void DayendPreview_Load(object sender, EventArgs e)
        {
            ReportDocument report = new CachedCrystaldayend().CreateReport();
            report.Database.Tables["dayend"].SetDataSource(Dayend.dt_data);
            report.Database.Tables["dayendtrans"].SetDataSource(Dayend.dt_reports);
            rptviwer.ReportSource = report;
        }
    }
}
