/*
 * Builds three sales summaries on the AlltransactionReport form: totals per employee, totals per
 * user, and a list of single bills. Each report method rebuilds dt_reports as three string columns
 * and reads the date range from the two pickers. It filters by Home.location unless
 * Home.tmplocation is 1, keeps a running total for txtamnt, and pads Gridreport with blank rows.
 * Button handlers run a report and then set printsts to mark which one is on screen. dayids fills
 * the day-id selector that billrpt reads when the day-end checkbox is ticked, and btnprint_Click
 * loads today's day-end rows into a side panel.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Data.SqlClient;
using PointofSale;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {
        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted SQL literal, for example O'Neil
        /// becomes O''Neil; a null object gives an empty string.
        /// </summary>
        private static string SqlLiteral(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        /// <summary>
        /// Sums non-cancelled net sales per employee over the picked dates, putting one row per
        /// employee plus the grand total into txtamnt.
        /// </summary>
        private void emprpt()
        {
            panelcreditors.Visible = false;
            dt_reports.Rows.Clear();
            // Columns are cleared as well as rows because userrpt and billrpt reuse the same
            // dt_reports table with different column names.
            dt_reports.Columns.Clear();
            dt_reports.Columns.Add("InvoiceNo", typeof(string));
            dt_reports.Columns.Add("Employee", typeof(string));
            dt_reports.Columns.Add("Value", typeof(string));
            Gridreport.DataSource = dt_reports;
            Gridreport.Refresh();

            txtheader.Text = "Employees wise Report ";
            // The pickers keep only the date part and the times are pinned to the day's first and
            // last second, so BETWEEN covers both end days in full.
            fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
            todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            decimal n = 0;
            total = 0;
            // Employees with ID 1 or lower are never listed, so their sales are not counted in the
            // total either.
            qry = "SELECT id,name FROM tbl_employee WHERE ID>1";
            dt = dl.dts(qry);
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                // A tmplocation of 1 means all locations; any other value limits the sum to
                // Home.location.
                if (Home.tmplocation == 1)
                {
                    // The employee id, not the name, is compared with Salesman, and ISNULL makes
                    // an employee with no sales return 0 instead of null.
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where " +
                  "Salesman='" + SqlLiteral(dt.Rows[j][0]) + "' and (invdate between '" + fromdate + "' and '" + todate + "') and cancel_flg='' ";
                }
                else
                {
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where " +
                  "Salesman='" + SqlLiteral(dt.Rows[j][0]) + "' and (invdate between '" + fromdate + "' and '" + todate + "') and cancel_flg='' and location='"+SqlLiteral(Home.location)+"' ";
                }
                n = decimal.Parse(dl.excScalar(qry));
                dt_reports.Rows.Add();
                // Rows[j] is the row just added, because the table was emptied above and exactly
                // one row is added per pass. The "1" in column 0 goes to a column that is later
                // hidden.
                dt_reports.Rows[j][0] = "1";
                dt_reports.Rows[j][1] = dt.Rows[j][1].ToString();
                dt_reports.Rows[j][2] = cls.decimals(n);
                total = total + n;
            }

            // The loop adds blank rows until there are 16, then one more follows. With 3 employees
            // the table grows to 16 and then 17 rows. With 20 employees the do-while still adds
            // one row and the line after it another, giving 22.
            do
            {
                dt_reports.Rows.Add();

            } while (dt_reports.Rows.Count < 16);
            dt_reports.Rows.Add();

            
            Gridreport.DataSource = dt_reports;
            Gridreport.ColumnHeadersVisible = false;
            // Columns are set up by position: 0 is the hidden marker, 1 the name or invoice, and 2
            // the right-aligned amount.
            Gridreport.Columns[0].Width = 40;
            Gridreport.Columns[2].Width = 120;
            Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            Gridreport.Columns[0].Visible = false;
            Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            Gridreport.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;

            // Sorting is turned off so the blank padding rows stay below the data rows.
            foreach (DataGridViewColumn col in Gridreport.Columns)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            // Scrolling to the last row first and then setting the current cell to row 0 leaves
            // the first data row focused.
            Gridreport.Rows[Gridreport.Rows.Count - 1].Selected = true;
            Gridreport.FirstDisplayedScrollingRowIndex = Gridreport.Rows.Count - 1;          
            Gridreport.Focus();
            Gridreport.CurrentCell = Gridreport.Rows[0].Cells[1];
            Gridreport.Refresh();
            
            // The total is the sum of the unrounded decimal values, not of the formatted strings
            // shown in column 2.
            txtamnt.Text = cls.decimals(total);
            label12.Visible = true;
            txtamnt.Visible = true;

        }
        /// <summary>
        /// Same flow as emprpt, but it groups by Tbl_user and matches each user's id against
        /// Tbl_salesdetails.userid.
        /// </summary>
        private void userrpt()
        {
            txtheader.Text = "User wise Report ";
            panelcreditors.Visible = false;
            dt_reports.Columns.Clear();
            dt_reports.Rows.Clear();
            dt_reports.Columns.Add("InvoiceNo", typeof(string));
            dt_reports.Columns.Add("Party", typeof(string));
            dt_reports.Columns.Add("Value", typeof(string));
            Gridreport.DataSource = dt_reports;
            Gridreport.Refresh();

            fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
            todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            decimal n = 0;
            total = 0;
            // Users with ID 1 or lower are skipped, the same way emprpt skips low employee ids.
            qry = "SELECT Id,User_Name FROM Tbl_user WHERE ID>1";
            dt = dl.dts(qry);
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where " +
                  "userid='" + SqlLiteral(dt.Rows[j][0]) + "' and (invdate between '" + fromdate + "' and '" + todate + "') and cancel_flg=''";
                }
                else
                {
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where " +
                  "userid='" + SqlLiteral(dt.Rows[j][0]) + "' and (invdate between '" + fromdate + "' and '" + todate + "') and cancel_flg='' and location='"+SqlLiteral(Home.location)+"'";
                }
                n = decimal.Parse(dl.excScalar(qry));
                dt_reports.Rows.Add();
                dt_reports.Rows[j][0] = "1";
                dt_reports.Rows[j][1] = dt.Rows[j][1].ToString();
                dt_reports.Rows[j][2] = cls.decimals(n);
                total = total + n;
            }

            do
            {
                dt_reports.Rows.Add();

            } while (dt_reports.Rows.Count < 16);
            dt_reports.Rows.Add();
           
            Gridreport.DataSource = dt_reports;
            Gridreport.ColumnHeadersVisible = false;
            Gridreport.Columns[0].Width = 40;
            Gridreport.Columns[2].Width = 120;
            Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            Gridreport.Columns[0].Visible = false;
            Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            Gridreport.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;
            
            foreach (DataGridViewColumn col in Gridreport.Columns)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            Gridreport.Rows[Gridreport.Rows.Count - 1].Selected = true;
            Gridreport.FirstDisplayedScrollingRowIndex = Gridreport.Rows.Count - 1;      
            Gridreport.Focus();
            Gridreport.CurrentCell = Gridreport.Rows[0].Cells[1];
            Gridreport.Refresh();
          
            txtamnt.Text = cls.decimals(total);
            label12.Visible = true;
            txtamnt.Visible = true;
        }
        /// <summary>
        /// Lists each non-cancelled bill with its amount. The rows come from one day-end id when
        /// chbdayend is ticked, otherwise from the picked date range.
        /// </summary>
        private void billrpt()
        {
            panelcreditors.Visible = false;
            // The progress panel is shown while rows are copied and hidden again at the end of the
            // method.
            panelprogressbar.Visible = true;
            txtheader.Text = "Bill wise Report ";
            dt_reports.Columns.Clear();
            dt_reports.Rows.Clear();
            dt_reports.Columns.Add("InvoiceNo", typeof(string));
            dt_reports.Columns.Add("Party", typeof(string));
            dt_reports.Columns.Add("Value", typeof(string));
            Gridreport.DataSource = dt_reports;
            Gridreport.Refresh();

            fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
            todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            decimal n = 0;
            total = 0;

            if (chbdayend.Checked == true)
            {
                if (Home.tmplocation == 1)
                {
                    // In day-end mode the date pickers play no part; the dayid field set by dayids
                    // or the combo decides which bills appear.
                    qry = "select sno,netamount from Tbl_salesdetails where  cancel_flg=''"+
                    " and dayid ='" + dayid + "'";
                }
                else
                {
                    qry = "select sno,netamount from Tbl_salesdetails where  cancel_flg=''" +
                    " and dayid ='" + dayid + "' and location='"+SqlLiteral(Home.location)+"'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select sno,netamount from Tbl_salesdetails where  cancel_flg=''" +
                   " and (invdate between '" + fromdate + "' and '" + todate + "')";
                }
                else
                {
                    qry = "select sno,netamount from Tbl_salesdetails where  cancel_flg=''" +
                 " and (invdate between '" + fromdate + "' and '" + todate + "') and location='"+SqlLiteral(Home.location)+"'";
                }
            }
            dt = dl.dts(qry);
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                // The fraction is taken before the row is copied, so the bar moves from 0 toward
                // Maximum but never reaches it. With Maximum 100 and 4 bills it shows 0, 25, 50
                // and 75. The loop body runs only when there are rows, so the division never has a
                // zero divisor.
                progressBar1.Value = j * progressBar1.Maximum / dt.Rows.Count;
                // Lets the form repaint the progress bar while the loop runs on the UI thread.
                Application.DoEvents();
                n = decimal.Parse(dt.Rows[j][1].ToString());
                dt_reports.Rows.Add();
                dt_reports.Rows[j][0] = "1";
                // Column 1 is headed Party but holds the bill's sno here; the amount comes
                // straight from the row rather than from a second query.
                dt_reports.Rows[j][1] = dt.Rows[j][0].ToString();
                dt_reports.Rows[j][2] = cls.decimals(n);
                total = total + n;
            }

            do
            {
                dt_reports.Rows.Add();

            } while (dt_reports.Rows.Count < 16);
            dt_reports.Rows.Add();

            Gridreport.DataSource = dt_reports;
       
            Gridreport.ColumnHeadersVisible = false;
            Gridreport.Columns[0].Width = 40;
            Gridreport.Columns[2].Width = 120;
            Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            Gridreport.Columns[0].Visible = false;
            Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            Gridreport.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;
            
            foreach (DataGridViewColumn col in Gridreport.Columns)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            Gridreport.Rows[Gridreport.Rows.Count - 1].Selected = true;
            Gridreport.FirstDisplayedScrollingRowIndex = Gridreport.Rows.Count - 1;      
            Gridreport.Focus();
            Gridreport.CurrentCell = Gridreport.Rows[0].Cells[1];
            Gridreport.Refresh();
         
            txtamnt.Text = cls.decimals(total);
            label12.Visible = true;
            txtamnt.Visible = true;
            panelprogressbar.Visible = false;
        }
        /// <summary>
        /// Runs dis without changing printsts, so the print mode stays on whatever report was last
        /// chosen by its own button.
        /// </summary>
        private void Btnsearch_Click(object sender, EventArgs e)
        {
            dis();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnempl_Click(object sender, EventArgs e)
        {
            // printsts is set only after the report has been built; 5 marks the employee report, 6
            // the user report, 4 the bill report and 8 all transactions.
            emprpt();
            printsts = 5;
        }

        private void btnalltrans_Click(object sender, EventArgs e)
        {
            dis();
            printsts = 8;
        }

        private void btnuser_Click(object sender, EventArgs e)
        {
            userrpt();
            printsts = 6;
        }

        private void button1_Click(object sender, EventArgs e)
        {
            billrpt();
            printsts = 4;
        }

        /// <summary>
        /// Rebuilds the day-id list each time the from date is validated, so it follows the chosen
        /// start date.
        /// </summary>
        private void fromdatepicker_Validated(object sender, EventArgs e)
        {
            dayids();
        }
        /// <summary>
        /// Works only when day-end mode is on, and loads the day-end ids that started strictly
        /// after the from date.
        /// </summary>
        private void dayids()
        {
            if (chbdayend.Checked == true)
            {
                qry = "select DAYID from DAYEND where STARTDATE >'" + fromdatepicker.Value.ToString("MM/dd/yyyy") + "'";
                dtdayid = dl.dts(qry);
                cmbdayid.DataSource = dtdayid;
                cmbdayid.DisplayMember = "DAYID";
                cmbdayid.ValueMember = "DAYID";
                // No id is preselected, so a combo with several choices starts empty.
                cmbdayid.SelectedIndex = -1;
                // With several ids the user has to pick one from the combo, so dayid is reset to
                // 0. With exactly one id the combo is hidden and that id is used. With none, dayid
                // and the combo's visibility stay as they were.
                if (dtdayid.Rows.Count > 1)
                {
                    cmbdayid.Visible = true;
                    dayid = 0;
                }
                else if (dtdayid.Rows.Count > 0)
                {
                    cmbdayid.Visible = false;
                    dayid = Convert.ToInt32(dtdayid.Rows[dtdayid.Rows.Count - 1][0]);                
                }
            }
        }

        /// <summary>
        /// Opens panel2 listing the day-end records whose start time falls on today, filtered by
        /// branch unless all locations are active.
        /// </summary>
        private void btnprint_Click(object sender, EventArgs e)
        {
            panelcreditors.Visible = false;
            // Gives today with no time of day.
            dayenddatepicker.Value = DateTime.Now.Date;
            panel2.Visible = true;
            if (Home.tmplocation == 1)
            {
                qry = "select * from DAYEND where STARTDATE between '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00'" +
                 " and '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59'";
            }
            else
            {
                qry = "select * from DAYEND where STARTDATE between '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00'" +
                 " and '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59' and branch='"+SqlLiteral(Home.location)+"'";
            }
            dayend1 = dl.dts(qry);
            daygridview.DataSource = dayend1;
            Gridreport.ColumnHeadersVisible = false;
            // The select returns every DAYEND column and they are set up by position, so the table
            // must have at least seven columns. Columns 2, 4 and 6 are hidden and the rest get
            // fixed widths.
            daygridview.Columns[0].Width = 18;
            daygridview.Columns[1].Width = 80;
            daygridview.Columns[2].Visible = false;
            daygridview.Columns[3].Width = 80;
            daygridview.Columns[4].Visible = false;
            daygridview.Columns[5].Width = 18;
            daygridview.Columns[6].Visible = false;
        }
    }
}
