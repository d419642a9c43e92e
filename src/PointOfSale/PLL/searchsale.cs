/*
 * Searches saved sales or sales returns through the business layer and lets the user open one.
 * search builds a date range and prefix patterns from the filter controls and rebinds the grid; it
 * runs on load, on Search, on switching lists, and on Enter outside the grid. pick reads the
 * hidden id in the current row's first cell and, depending on the list shown, hands it to Home or
 * to the static retruntransid, resetting the other so the caller sees only one.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PointofSale.BLL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Finds a saved sale (search_sale) or sales return (searchsalereturn) of this location by
    /// date, bill number and customer. A picked sale goes to Home.searchsno (its Transactionid)
    /// with its lines in Home.dt_edittrans (search_sale 'EDIT', the columns Home.edit() reads);
    /// a picked return goes to retruntransid. Closed without a pick, Home keeps its bill.
    /// </summary>
    public partial class searchsale : Form
    {
        public static int retruntransid;
        bussinesslayer bl = new bussinesslayer();
        Module cls = new Module();

        public searchsale()
        {
            InitializeComponent();
        }

        private void searchsale_Load(object sender, EventArgs e)
        {
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "بحث المبيعات";
                rdbsale.Text = "مبيعات";
                rdbreturn.Text = "مرتجع";
                label1.Text = "من";
                label2.Text = "إلى";
                label3.Text = "رقم الفاتورة";
                label4.Text = "العميل";
                btnsearch.Text = "بحث";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            search();
        }

        private void search()
        {
            // Widens the picked days to whole days: from starts at 00:00:00 and to ends at
            // 23:59:59, so picking the same day in both covers all of it. The queries receive
            // these as month-first text.
            string from = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
            string to = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            // Bill number and customer are prefixes (LIKE patterns); empty means any.
            string billno = txtbillno.Text.Trim() == "" ? "" : txtbillno.Text.Trim() + "%";
            string customer = txtcustomer.Text.Trim() == "" ? "" : txtcustomer.Text.Trim() + "%";
            DataTable dt;
            if (rdbsale.Checked)
            {
                dt = bl.search_sale(billno, customer, "", "", from, to, "SEARCH", 0, "", Home.location, Home.counter, Home.seriesid);
            }
            else
            {
                dt = bl.search_salesreturn(billno, customer, "", from, to, "SEARCH", 0, "", Home.location);
            }
            Gridsearch.DataSource = dt;
            // Formatting runs only when the result has columns; both queries must return an Amount
            // column, and their first column, hidden here, holds the id that pick reads.
            if (Gridsearch.Columns.Count > 0)
            {
                Gridsearch.Columns[0].Visible = false;
                Gridsearch.Columns["Amount"].DefaultCellStyle.Format = cls.griddecimal();
            }
        }

        private void btnsearch_Click(object sender, EventArgs e)
        {
            search();
        }

        private void rdbsale_CheckedChanged(object sender, EventArgs e)
        {
            search();
        }

        private void pick()
        {
            if (Gridsearch.CurrentRow == null)
            {
                return;
            }
            int id = Convert.ToInt32(Gridsearch.CurrentRow.Cells[0].Value);
            if (rdbsale.Checked)
            {
                retruntransid = 0;
                // Fetches the picked sale's lines in EDIT mode, keyed by the id alone, before
                // searchsno is set.
                Home.dt_edittrans = bl.search_sale("", "", "", "", "", "", "EDIT", id, "", Home.location, Home.counter, Home.seriesid);
                Home.searchsno = id;
            }
            else
            {
                Home.searchsno = 0;
                // Picking a return also clears any sale lines held from an earlier pick, so Home
                // is left with no sale to edit.
                Home.dt_edittrans.Rows.Clear();
                retruntransid = id;
            }
            this.Close();
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            pick();
        }

        private void Gridsearch_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                pick();
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void searchsale_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
            else if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                // Enter picks only when the grid has focus; from the filter boxes it reruns the
                // search.
                if (Gridsearch.Focused)
                {
                    pick();
                }
                else
                {
                    search();
                }
            }
        }
    }
}
