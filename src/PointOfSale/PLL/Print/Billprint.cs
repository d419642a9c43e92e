/*
 * Prints or previews a sale, sales return or bill using Crystal Reports templates in the
 * application folder. Callers fill the static tables and flags before opening the form: dt_data
 * feeds the header table, and dttrans supplies the item rows, which are copied into the shared
 * dt_reports. A returnsts of 1 picks the return template and shows it in the viewer. Otherwise, a
 * printtype of 1 picks the sales template, which is printed directly unless preview is enabled.
 * Any other printtype reformats the item rows and prints the bill template. The direct-print paths
 * close the form once printing is done.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using CrystalDecisions.Windows.Forms;
using PointofSale.DAL;
using System.Drawing.Printing;
namespace PointofSale.PLL.Print
{
    public partial class Billprint : Form
    {
        /// <summary>
        /// These statics are shared across instances, so they keep their contents between prints
        /// until a caller or Load replaces them.
        /// </summary>
        public static DataTable dt_data = new DataTable();
        public static DataTable dt_reports = new DataTable();
        public static DataTable dttrans = new DataTable();
        string qry;
        ReportDocument report = new ReportDocument();
        DataTable dt = new DataTable();
        Datalayer dl = new Datalayer();
        Module cls = new Module();
        public static int printtype;
        public static int returnsts;
        public Billprint()
        {
            InitializeComponent();
        }

        private void Billprint_Load(object sender, EventArgs e)
        {
            try
            {
                if (returnsts == 1)
                {
                    report.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Crystalsalesreturnprnt.rpt"));
                    // dt_reports is static, so its rows are cleared before merging to keep the
                    // last print's items out. Merge also brings in any dttrans columns that
                    // dt_reports lacks.
                    dt_reports.Rows.Clear();

                    dt_reports.Merge(dttrans);
                    report.Database.Tables["itemtbl"].SetDataSource(dt_reports);
                    report.Database.Tables["saledata"].SetDataSource(dt_data);
                    rptviwer.ReportSource = null;
                    rptviwer.ReportSource = report;

                }
                else
                {
                   

                    if (printtype == 1)
                    {
                        report.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Crystalsalesprnt.rpt"));

                        dt_reports.Rows.Clear();
                        dt_reports.Merge(dttrans);
                        report.Database.Tables["itemtbl"].SetDataSource(dt_reports);
                        report.Database.Tables["saledata"].SetDataSource(dt_data);
                        rptviwer.ReportSource = null;
                        qry = "select preview from Tbl_printersettings";
                        string preview = dl.excScalar(qry);
                        // Only the exact string True shows the preview. Any other value, including
                        // an empty one, prints one copy to the printer named in
                        // Tbl_printersettings and closes the form.
                        if (preview != "True")
                        {
                            qry = "SELECT PRINTER FROM  Tbl_printersettings";
                            string printername = dl.excScalar(qry);
                            report.PrintOptions.PrinterName = printername;
                            report.PrintToPrinter(1, false, 0, 0);
                            Close();
                        }
                        else
                        {
                            rptviwer.ReportSource = report;
                        }
                    }
                    else
                    {
                        int j = 0;
                        for (int i = 0; i < dttrans.Rows.Count; i++)
                        {
                            // Column 19 gets a 1-based line number.
                            dttrans.Rows[i][19] = i + 1;
                            // The extra formatting below runs only when a newprint.txt file is
                            // present in the application folder.
                            if ((System.IO.File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newprint.txt")) == true))
                            {

                                dttrans.Rows[i][12] = ("@" + dttrans.Rows[i][12].ToString().Replace("@", "").Replace("%", ""));
                                // Column 22 is column 7 plus the percentage in column 12, computed
                                // in float. For example, 100 with a rate of 5% becomes @5 in
                                // column 12 and 105 in column 22.
                                dttrans.Rows[i][22] = Convert.ToDecimal(float.Parse(dttrans.Rows[i][7].ToString()) + (float.Parse(dttrans.Rows[i][7].ToString()) * float.Parse(dttrans.Rows[i][12].ToString().Replace("@", "").Replace("%", "")) / 100));
                                string name = "";
                                if (dttrans.Rows[i][1].ToString().Length > 20)
                                {
                                    name = dttrans.Rows[i][1].ToString().Substring(0, 20);
                                }
                                else
                                {
                                    name = dttrans.Rows[i][1].ToString();
                                }
                                // Column 21 holds the item name cut to 20 characters and the
                                // computed price, followed on a second line by columns 23 and 24
                                // joined.
                                dttrans.Rows[i][21] = name + " @" + cls.decimals(Convert.ToDecimal(dttrans.Rows[i][22])) + "\n" + dttrans.Rows[i][23].ToString() + dttrans.Rows[i][24].ToString();
                                // Column 7 becomes column 15 divided by column 6; for example, 210
                                // over 2 gives 105. A zero in column 6 throws before any template
                                // is loaded, so the catch block prints nothing.
                                dttrans.Rows[i][7] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][15].ToString()) / Convert.ToDecimal(dttrans.Rows[i][6].ToString()));
                                dttrans.Rows[i][8] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][15].ToString()));
                            }
                            j++;

                        }
                        dt_reports.Rows.Clear();
                        dt_reports.Merge( dttrans);

                        report.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Crystalbill.rpt"));
                        report.Database.Tables["billitem"].SetDataSource(dt_reports);
                        report.Database.Tables["billdata"].SetDataSource(dt_data);
                        rptviwer.ReportSource = null;
                        StreamReader r1 = null;
                        // Only the first line of printerconfig.txt is read, and it is used as the
                        // printer name.
                        r1 = new System.IO.StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                        string printername = r1.ReadLine();
                        printername = printername.Replace("\n", "");
                        r1.Close();

                        report.PrintOptions.PrinterName = printername;
                        qry = "select printcopies from restoconfig";
                        // The bill is sent once per configured copy. A count of 0 prints nothing
                        // but still closes the form.
                        int copies = dl.intscalar(qry);
                        for (int i = 0; i < copies; i++)
                        {
                            report.PrintToPrinter(1, false, 0, 0);
                        }
                        Close();
                    }
                }
            }
            catch (Exception)
            {
                // On any failure a loaded report is printed the configured number of times with
                // whatever template and settings it had reached, then the form closes.
                PrinterSettings ps = new PrinterSettings();
                // Writes the system default printer name to the console. The report's printer
                // setting is left unchanged.
                Console.WriteLine(ps.PrinterName);
                qry = "select printcopies from restoconfig";
                int copies = dl.intscalar(qry);
                for (int i = 0; report.IsLoaded && i < copies; i++)
                {
                    report.PrintToPrinter(1, false, 0, 0);
                }

                Close();
            }
        }
    }
}
