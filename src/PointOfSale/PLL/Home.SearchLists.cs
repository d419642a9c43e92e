
/*
 * Implements the item, customer and bill lookups of the Home sales screen, plus several toolbar
 * actions. Typing in txtitemsearch or txtitemname fills LISTCODE or listname from tbl_item_master.
 * Picking an entry hands off to itemsearch or itemidsearch through the shared itemid and itemname
 * fields. The codevalidests flag switches this live querying off while handlers set the text boxes
 * themselves. Other handlers check stock per batch, reopen an earlier bill for a return, change a
 * line's unit, and host the Receipts, Payment and Cashinout forms inside panelload. Several
 * buttons first call privilages(n), which sets usersts; that call must come before the usersts
 * check that follows it.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Timers;
using System.Windows.Forms;
using PointofSale;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        #region METHODS

        /// <summary>
        /// Resets batchrowcnt to 0 and batchname to empty before rebuilding. With batchname empty,
        /// batchcheck opens the batch picker whenever at least one batch still has stock.
        /// </summary>
        private void batchvalidate()
        {
            batchrowcnt = 0; batchname = "";
            dtbatch.Rows.Clear();
            batchcheck();
        }

        /// <summary>
        /// Rebuilds dtbatch with the batches of the current itemid that still have stock at this
        /// location in year fyid. It lists each distinct batch that has an expiry date from a
        /// Purchase or Opening Stock row, then subtracts outflows from inflows for that batch.
        /// </summary>
        public void batchcheck()
        {
            dtbatch.Rows.Clear();
            decimal mainqty = 0;
            int j = 0;
            // Rows whose exp_date is 1900-01-01 or 0001-01-01 are left out, so only batches with a
            // real expiry date are considered.
            qry = "select distinct batch,exp_date from Tbl_itemtransactionlog" +
            " where (Trans_type='Purchase' or Trans_type='Opening Stock')" +
            " and exp_date <>'1900-01-01' and exp_date<>'0001-01-01' and fyid='" + fyid + "' and location='" + location + "'" +
            " and item ='" + Convert.ToString(itemid).Replace("'", "''") + "'";
            dt = dl.dts(qry);
            for (int r = 0; r < dt.Rows.Count; r++)
            {
                // Single quotes are doubled so the batch and item values can sit inside the SQL
                // string literals below.
                string batchvalue = dt.Rows[r][0].ToString().Replace("'", "''");
                string itemvalue = Convert.ToString(PointofSale.PLL.Home.itemid).Replace("'", "''");
                // Sums inflows in baseqty. Internal Transfer rows count here only when Qty>0.
                // ISNULL turns a batch with no matching rows into 0 instead of null.
                qry = "select ISNULL(sum(cast(baseqty as float)),0) from Tbl_itemtransactionlog" +
                " where Batch='" + batchvalue + "' and (Trans_type='Opening Stock' or Trans_type='Purchase' or " +
                "Trans_type='Sales Return' or (Trans_type='Internal Transfer' AND Qty>0) or Trans_type='Stock Adjustment')" +
                " AND Location='" + location + "' and item='" + itemvalue + "' and fyid='" + PointofSale.PLL.Home.fyid + "'";
                mainqty = Convert.ToDecimal(dl.excScalar(qry));

                // Sums outflows, with Internal Transfer counted only when Qty<0. Example: Purchase
                // 10 plus Sales Return 2 minus Sale 5 gives mainqty 7, so the batch is listed.
                qry = "select ISNULL(sum(cast(baseqty as float)),0) from Tbl_itemtransactionlog" +
                " where Batch='" + batchvalue + "' and (Trans_type='Purchase Return' or Trans_type='Sale' or (Trans_type='Internal Transfer' AND Qty<0))" +
                " AND Location='" + location + "' and item='" + itemvalue + "' and fyid='" + PointofSale.PLL.Home.fyid + "'";
                mainqty = mainqty - Convert.ToDecimal(dl.excScalar(qry));
                // Batches at zero or below are skipped. j counts only the rows added, so
                // dtbatch.Rows[j] is always the row just created.
                if (mainqty > 0)
                {
                    dtbatch.Rows.Add();
                    dtbatch.Rows[j][0] = dt.Rows[r][0];
                    // The expiry date is stored as dd/MM/yyyy text for display, not as a DateTime.
                    dtbatch.Rows[j][1] = Convert.ToDateTime(dt.Rows[r][1]).ToString("dd/MM/yyyy");
                    // Column 2 holds the quantity as formatted by cls.mainunit; column 3 keeps the
                    // raw decimal for arithmetic.
                    string q = cls.mainunit(1, mainqty);
                    dtbatch.Rows[j][2] = q;
                    dtbatch.Rows[j][3] = mainqty;
                    dtbatch.Rows[j][4] = PointofSale.PLL.Home.itemid;
                    // Stores the 1-based position of an already chosen batch. It is set only on a
                    // match; otherwise it keeps its earlier value, which batchvalidate sets to 0.
                    if (batchname != "" && batchname == Convert.ToString(dt.Rows[r][0]))
                    {
                        batchrowcnt = j + 1;

                    }
                    j++;
                }
            }
            // The picker opens only when some batch has stock and no batch is preselected.
            // salebatch.sts is set before the dialog is built and shown modally.
            if (dtbatch.Rows.Count > 0 && batchname == "")
            {
                salebatch.sts = "S";
                salebatch sb = new salebatch();
                sb.ShowDialog();
                sb.Close();
            }
        }

        #endregion
        #region GIRD VIEW
        /// <summary>
        /// Double-clicking a bill from the btbsrch results switches the sale into return mode
        /// against that bill. It reads the row from rowindexs, set by gridview_CellClick, rather
        /// than from e.RowIndex.
        /// </summary>
        private void gridview_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0)
            {

                // returnsts and returntransaction_id stay set after this handler. btnunit_Click
                // uses returntransaction_id to route negative lines through agnstreturn.
                returnsts = 1;
                btnreturn.BackgroundImage = null;
                // Cell indexes follow the btbsrch query: 0 BillNo, 2 Customer, 4 Transactionid, 5
                // account id. Columns 4 and 5 are hidden but still readable.
                returntransaction_id = Convert.ToInt32(gridview.Rows[rowindexs].Cells[4].Value);
                payreturnvchno = gridview.Rows[rowindexs].Cells[0].Value.ToString();
                panel6.Visible = false;
                lblrtnno.Visible = true;
                lblrtnno.Text = "Against No :" + payreturnvchno;
                txtitemsearch.Focus();
                txtcustomer.Text = gridview.Rows[rowindexs].Cells[2].Value.ToString();
                textBox1.Text = txtcustomer.Text;
                // The bill's customer becomes the current customer. A bill with no matching
                // account gives an empty cell, and Convert.ToInt32 throws on it.
                customerid = Convert.ToInt32(gridview.Rows[rowindexs].Cells[5].Value.ToString());
            }
        }
        #endregion
        /// <summary>
        /// Asks for confirmation. No cancels the close; Yes ends the whole process through
        /// Environment.Exit(0), not just this form.
        /// </summary>
        private void Home_FormClosing(object sender, FormClosingEventArgs e)
        {
            Module cls = new Module();
            string msg = "Do you want to Close?";
            string caption = "Close";
            DialogResult result;
            result = cls.Question_msg(msg, caption);
            if (result == DialogResult.No)
            {
                e.Cancel = true;
            }
            else
            {
                Environment.Exit(0);
            }
        }
        /// <summary>
        /// Code search runs only when extendsearch.txt exists in the application folder; only its
        /// existence matters, not its content. The match is a substring (%text%) on code, skipping
        /// empty codes and items whose floor is 'Y'.
        /// </summary>
        private void txtitemsearch_TextChanged(object sender, EventArgs e)
        {
            if ( File.Exists( Path.Combine( AppDomain.CurrentDomain.BaseDirectory, "extendsearch.txt" ) ) )
            {

                DataTable dt = new DataTable();
                // codevalidests is 0 while handlers set the text themselves, so their changes do
                // not trigger a new query.
                if (codevalidests == 1)
                {
                    qry = "select code  from  tbl_item_master where code   like '%" + txtitemsearch.Text.Replace("'", "''") + "%' and code <>'' and floor <>'Y' order by code";
                    dt = dl.dts(qry);
                    LISTCODE.DataSource = dt;
                    LISTCODE.DisplayMember = "code";
                    LISTCODE.ValueMember = "code";
                    LISTCODE.Visible = true;
                    // No entry is preselected. Pressing Return with nothing chosen gives a null
                    // SelectedValue, which Convert.ToString turns into "", so the lookup is
                    // skipped.
                    LISTCODE.SelectedIndex = -1;
                    listname.Visible = false;
                }
                // An empty box hides both lists, but the query above has already run with '%%',
                // which matches every code.
                if (txtitemsearch.Text == "")
                {
                    LISTCODE.Visible = false;
                    listname.Visible = false;
                }
            }
        }

        /// <summary>
        /// Entering the code box turns live searching back on.
        /// </summary>
        private void txtitemsearch_Enter(object sender, EventArgs e)
        {
            codevalidests = 1;
        }

        /// <summary>
        /// Return hands the highlighted code to itemsearch, with itemid set to "0" and the code put
        /// in txtitemsearch. codevalidests is set to 0 before the boxes are cleared and back to 1
        /// afterwards, so the clearing runs no query.
        /// </summary>
        private void LISTCODE_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                if (Convert.ToString(LISTCODE.SelectedValue) != "")
                {
                    itemname = LISTCODE.Text;
                    txtitemsearch.Text = LISTCODE.Text;
                    itemid = "0";
                    itemsearch();
                }


                LISTCODE.Visible = false;
                codevalidests = 0;
                txtitemsearch.Text = "";
                txtitemname.Text = "";
                txtitemsearch.Focus();
                codevalidests = 1;
            }
            // Tab moves from the code list to the name box.
            if (e.KeyCode == Keys.Tab)
            {
                txtitemname.Focus();
            }
        }

        /// <summary>
        /// Double-click does the same as Return in LISTCODE_KeyDown.
        /// </summary>
        private void LISTCODE_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (Convert.ToString(LISTCODE.SelectedValue) != "")
            {
                itemname = LISTCODE.Text;
                txtitemsearch.Text = LISTCODE.Text;
                itemid = "0";
                itemsearch();
            }
            LISTCODE.Visible = false;
            codevalidests = 0;
            txtitemsearch.Text = "";
            txtitemname.Text = "";
            txtitemsearch.Focus();
            codevalidests = 1;
        }

        /// <summary>
        /// Sets the customer picked from listitem. It loads typeid into custtype, which the pricing
        /// queries filter on, and the credit limit and name. It then shows the balance from
        /// cls.calc_creditdebit.
        /// </summary>
        private void listitem_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (Convert.ToString(listitem.SelectedValue) != "")
            {
                DataTable dtemp = new DataTable();
                txtcustomer.Text = listitem.Text;
                customerid = Convert.ToInt32(listitem.SelectedValue);

                qry = "select typeid,crlimit,name from tblaccounts where id='" + customerid + "'";
                dtemp = dl.dts(qry);
                if (dtemp.Rows.Count > 0)
                {
                    custtype = Convert.ToInt32(dtemp.Rows[0][0].ToString());
                    creditlimt = Convert.ToInt32(dtemp.Rows[0][1].ToString());
                    textBox1.Text = dtemp.Rows[0][2].ToString();
                }
                creditamnt = cls.calc_creditdebit(Convert.ToInt32(customerid));

                lblcrdr.Text = cls.decimals(Convert.ToDecimal(creditamnt));
                // A positive balance is shown as Cr. Zero or negative is shown as Dr with the sign
                // flipped; for example, -250 becomes "Bal.Amt:Dr 250" in cls.decimals format.
                if (float.Parse(lblcrdr.Text) > 0)
                {
                    lblcrdr.Text = "Bal.Amt:Cr " + lblcrdr.Text;
                }
                else
                {
                    lblcrdr.Text = "Bal.Amt:Dr " + cls.decimals(Convert.ToDecimal(lblcrdr.Text) * (-1));
                }
                // The credit limit is added to the label only when it is above zero.
                if (creditlimt > 0)
                {
                    lblcrdr.Text += " Cr.Limt:" + cls.decimals(Convert.ToDecimal(creditlimt));
                }

                // The balance label is hidden when the customer id equals 52 and shown for every
                // other id.
                if (customerid == 52 )
                {
                    lblcrdr.Visible = false;
                }
                else
                {
                    lblcrdr.Visible = true;
                }
            }

            // The search box is cleared and the list hidden, whether or not a customer was picked.
            txtcustsearch.Text = "";
            listitem.Visible = false;
            txtitemsearch.Focus();
        }

        /// <summary>
        /// privilages(10) sets usersts. On "NO" the qtnpassword dialog runs, and the report opens
        /// only if adminid is 2 afterwards. btncashdrawer, btnunit and btnaganist use the same gate
        /// with other numbers.
        /// </summary>
        private void brnreport_Click(object sender, EventArgs e)
        {
            privilages(10);
            if (usersts == "NO")
            {
                qtnpassword up = new qtnpassword();
                up.ShowDialog();
                up.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }
            AlltransactionReport r = new AlltransactionReport();
            r.ShowDialog();
            r.Close();
            txtitemsearch.Focus();
        }

        /// <summary>
        /// Changes the unit of the selected dttrans line, behind privilege 13. Column 2 holds the
        /// item id, 4 the unit symbol, 5 the unit id and 6 the quantity. A nonzero unt.altsts after
        /// the unt dialog means a unit was chosen.
        /// </summary>
        private void btnunit_Click(object sender, EventArgs e)
        {
            privilages(13);
            if (usersts == "NO")
            {
                qtnpassword up = new qtnpassword();
                up.ShowDialog();
                up.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }
            if (dttrans.Rows.Count > 0)
            {
                tmpunitid = tmpunitprice = 0;
                unt.itemid = Convert.ToInt32(dttrans.Rows[selectedrow][2]);
                unt un = new unt();
                un.ShowDialog();
                un.Close();

                if (unt.altsts != 0)
                {
                    editqty = 0;
                    tmpunitid = unt.altunit;
                    tmpunitsymbol = unt.tmpunitsybl;
                    // In return mode, a line with negative quantity is checked by agnstreturn with
                    // the quantity made positive. If totretsts is then above 0, the handler
                    // returns before changing the unit and without refocusing the search box.
                    if (returntransaction_id > 0 && Convert.ToDouble(dttrans.Rows[selectedrow][6]) < 0)
                    {
                        agnstreturn(Convert.ToInt32(dttrans.Rows[selectedrow][2]), tmpunitid, Convert.ToDouble(dttrans.Rows[selectedrow][6]) * -1);
                        if (totretsts > 0)
                        {
                            return;
                        }
                    }
                    dttrans.Rows[selectedrow][5] = tmpunitid;
                    dttrans.Rows[selectedrow][4] = tmpunitsymbol;
                    // The new unit price from cls.calcunitprice is rounded to six decimals.
                    // editqtys runs only for a price above 0, so at 0 the line gets the new unit
                    // but keeps its old price.
                    string q = string.Format("{0:N6}", Convert.ToDecimal(cls.calcunitprice(tmpunitid, unt.itemid, defaultinclexcl, custtype, "S", "")));
                    editprice = float.Parse(q);
                    if (editprice > 0)
                    {
                        editqtys();
                    }
                }
                // Focus is restored only when dttrans has rows.
                txtitemsearch.Focus();
               
            }
        }

        /// <summary>
        /// Behind privilege 11, sends a fixed control string to the printer whose name is the first
        /// line of printerconfig.txt. The bool result is not checked.
        /// </summary>
        private void btncashdrawer_Click(object sender, EventArgs e)
        {
            privilages(11);
            if (usersts == "NO")
            {
                qtnpassword up = new qtnpassword();
                up.ShowDialog();
                up.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }

            StreamReader sr = new StreamReader(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            string u = sr.ReadLine();
            u = u.Replace("\n", "");
            SendStringToPrinter(u, "\x1B\x70\x00" + "\x25\u0250");

            txtitemsearch.Focus();               
        }

        /// <summary>
        /// Copies the string into unmanaged memory as ANSI bytes and uses its character count as
        /// the byte count, which matches for single-byte code pages. The memory is freed after the
        /// write, and the method always returns true whatever SendBytesToPrinter reports.
        /// </summary>
        public static bool SendStringToPrinter(string szPrinterName, string szString)
        {
            IntPtr pBytes;
            Int32 dwCount;
            dwCount = szString.Length;
            pBytes = Marshal.StringToCoTaskMemAnsi(szString);
            SendBytesToPrinter(szPrinterName, pBytes, dwCount);
            Marshal.FreeCoTaskMem(pBytes);
            return true;
        }

        /// <summary>
        /// Writes the bytes through the Windows spooler. The calls run in order OpenPrinter,
        /// StartDocPrinter, StartPagePrinter and WritePrinter, and each opened step is closed in
        /// reverse. The RAW data type tells the spooler to pass the bytes to the device unchanged.
        /// </summary>
        public static bool SendBytesToPrinter(string szPrinterName, IntPtr pBytes, Int32 dwCount)
        {
            Int32 dwError = 0, dwWritten = 0;
            IntPtr hPrinter = new IntPtr(0);
            DOCINFOA di = new DOCINFOA();
            bool bSuccess = false; // Assume failure unless you specifically succeed.

            di.pDocName = "RAW Document";
            di.pDataType = "RAW";

            // Open the printer.
            if (OpenPrinter(szPrinterName.Normalize(), out hPrinter, IntPtr.Zero))
            {
                // Start a document.
                if (StartDocPrinter(hPrinter, 1, di))
                {
                    // Start a page.
                    if (StartPagePrinter(hPrinter))
                    {
                        // Write your bytes.
                        bSuccess = WritePrinter(hPrinter, pBytes, dwCount, out dwWritten);
                        // The page and document are ended even when WritePrinter fails, so no job
                        // is left open. The result is true only when every step up to WritePrinter
                        // succeeded.
                        EndPagePrinter(hPrinter);
                    }
                    EndDocPrinter(hPrinter);
                }
                ClosePrinter(hPrinter);
            }
            // If you did not succeed, GetLastError may give more information
            // about why not.
            if (bSuccess == false)
            {
                dwError = Marshal.GetLastWin32Error();
            }
            return bSuccess;
        }
        /// <summary>
        /// Hosts Receipts inside panelload rather than as a separate window. TopLevel must be false
        /// before a Form can be added to a control's Controls collection.
        /// </summary>
        private void buttonreceipt_Click(object sender, EventArgs e)
        {
            panelload.Visible = true;

            Form n = new Receipts();
            n.TopLevel = false;
            n.TopMost = true;
            panelload.Controls.Add(n);

            // When the hosted form closes, Receipts_FormClosed hides the panel and refocuses item
            // search.
            n.FormClosed += new FormClosedEventHandler(Receipts_FormClosed);
            n.Show();
            // The panel is sized to the form after Show, then placed 20 pixels from the top and
            // centred horizontally.
            panelload.Width = n.Width;
            panelload.Height = n.Height;
            panelvoucherentry.Visible = false;
            panelload.Top = 20;
            panelload.Left = (this.Width / 2) - (panelload.Width / 2);
        }

        private void Receipts_FormClosed(object sender, FormClosedEventArgs e)
        {
            txtitemsearch.Focus();
            panelload.Visible = false;
        }

        /// <summary>
        /// Clicking panel4 hides the voucher menu.
        /// </summary>
        private void panel4_Click(object sender, EventArgs e)
        {
            panelvoucherentry.Visible = false;
        }

        /// <summary>
        /// Same hosting pattern as buttonreceipt_Click, for Payment.
        /// </summary>
        private void btnpayment_Click_1(object sender, EventArgs e)
        {
            panelload.Visible = true;

            Form n = new Payment();
            n.TopLevel = false;
            n.TopMost = true;
            panelload.Controls.Add(n);

            n.FormClosed += new FormClosedEventHandler(Payment_FormClosed);
            n.Show();
            panelload.Width = n.Width;
            panelload.Height = n.Height;
            panelvoucherentry.Visible = false;
            panelload.Top = 20;
            panelload.Left = (this.Width / 2) - (panelload.Width / 2);
        }

        private void Payment_FormClosed(object sender, FormClosedEventArgs e)
        {
            txtitemsearch.Focus();
            panelload.Visible = false;
        }

        /// <summary>
        /// Cashinout.type is set before the form is built, so that one form serves both cash in and
        /// cash out. This panel is centred vertically as well.
        /// </summary>
        private void btncashin_Click(object sender, EventArgs e)
        {
            Cashinout.type = "CASH IN";

            panelload.Visible = true;

            Form n = new Cashinout();
            n.TopLevel = false;
            n.TopMost = true;
            panelload.Controls.Add(n);

            n.FormClosed += new FormClosedEventHandler(Cashinout_FormClosed);
            n.Show();
            panelload.Width = n.Width;
            panelload.Height = n.Height;
            panelvoucherentry.Visible = false;
            panelload.Top = (this.Height / 2) - (panelload.Height / 2);
            panelload.Left = (this.Width / 2) - (panelload.Width / 2);
        }

        private void Cashinout_FormClosed(object sender, FormClosedEventArgs e)
        {
            txtitemsearch.Focus();
            panelload.Visible = false;
        }

        /// <summary>
        /// Same as btncashin_Click with "CASH OUT", sharing Cashinout_FormClosed.
        /// </summary>
        private void btncashout_Click(object sender, EventArgs e)
        {
            Cashinout.type = "CASH OUT";

            panelload.Visible = true;

            Form n = new Cashinout();
            n.TopLevel = false;
            n.TopMost = true;
            panelload.Controls.Add(n);

            n.FormClosed += new FormClosedEventHandler(Cashinout_FormClosed);
            n.Show();
            panelload.Width = n.Width;
            panelload.Height = n.Height;
            panelvoucherentry.Visible = false;
            panelload.Top = (this.Height / 2) - (panelload.Height / 2);
            panelload.Left = (this.Width / 2) - (panelload.Width / 2);
        }

        /// <summary>
        /// Down moves into the name list and selects its first entry, if any. Shift moves back to
        /// the code box.
        /// </summary>
        private void txtitemname_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Down)
            {
                listname.Focus();
                if (listname.Items.Count > 0)
                {
                    listname.SelectedIndex = 0;
                }
            }
            if (e.KeyCode == Keys.ShiftKey)
            {
                txtitemsearch.Focus();
            }
        }

        /// <summary>
        /// Name search runs whether or not extendsearch.txt exists. It matches a prefix (text%),
        /// unlike the substring code search, and ValueMember is id, so SelectedValue gives the item
        /// id.
        /// </summary>
        private void txtitemname_TextChanged(object sender, EventArgs e)
        {
            DataTable dt = new DataTable();
            if (codevalidests == 1)
            {
                qry = "select id,name  from  tbl_item_master where Name   like '" + txtitemname.Text.Replace("'", "''") + "%' and Name <>'' and floor <>'Y' order by name";
                dt = dl.dts(qry);
                listname.DataSource = dt;
                listname.DisplayMember = "name";
                listname.ValueMember = "id";
                listname.Visible = true;
                LISTCODE.Visible = false;
                listname.SelectedIndex = -1;
            }
            if (txtitemname.Text == "")
            {
                LISTCODE.Visible = false;
                listname.Visible = false;
            }
        }

        /// <summary>
        /// Sets itemid from the selected id and calls itemidsearch. codevalidests is 0 while the
        /// box is set and cleared, so no query runs in between.
        /// </summary>
        private void listname_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (Convert.ToString(listname.SelectedValue) != "")
            {
                codevalidests = 0;
                itemname = listname.Text;
                txtitemname.Text = listname.Text;
                itemid = Convert.ToString(listname.SelectedValue);
                itemidsearch();
                listname.Visible = false;
                txtitemname.Text = "";
                txtitemname.Text = "";
                txtitemname.Focus();
                codevalidests = 1;
            }
            listname.Visible = false;
            txtitemname.Text = "";
            txtitemname.Focus();
        }

        /// <summary>
        /// Return does what a double-click does, but without the empty-selection check.
        /// </summary>
        private void listname_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                codevalidests = 0;
                itemname = listname.Text;
                txtitemname.Text = listname.Text;
                itemid = Convert.ToString(listname.SelectedValue);
                itemidsearch();
                listname.Visible = false;
                txtitemname.Text = "";
                txtitemname.Text = "";
                txtitemname.Focus();
                codevalidests = 1;
            }
        }

        /// <summary>
        /// Looks up an item by id for the current custtype and adds it to the sale. Result columns:
        /// 0 name, 1 id, 2 code, 3 unit symbol, 4 unit, 5 price, 6 VAT id, 7 tax rate, 8 barcode, 9
        /// arabic name, 10 MRP.
        /// </summary>
        private void itemsearchbyId(int id)
        {
            int nostk = 0;
            int tst;
            weignscal1 = weignscal2 = 0;
            qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp  " +
           " from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where im.id='" +
           id + "' and cust_type ='" + custtype + "' and im.floor <>'Y'";
            dtitem = dl.dts(qry);
            // With no customer-type price, the item master row is used. Today's Promotion
            // newprice, if its date range includes today, replaces column 5. nostk=1 marks this
            // fallback.
            if (dtitem.Rows.Count == 0)
            {
                qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp  " +
                        "  from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id " +
                        " where im.id ='" + id + "' and im.floor <>'Y'";
                dtitem = dl.dts(qry);
                if (dtitem.Rows.Count > 0)
                {
                    qry = "select newprice from Promotion where itemid ='" + dtitem.Rows[0][1] + "' and fromdate <='" +
                    DateTime.Today.ToString("MM/dd/yyyy") + "' and todate >='" + DateTime.Today.ToString("MM/dd/yyyy") + "'";
                    string ss = dl.excScalar(qry);
                    if (ss != "")
                    {
                        dtitem.Rows[0][5] = ss;
                    }
                    nostk = 1;
                }
            }
            // Reset so a result from an earlier unt dialog is not taken as a new choice.
            unt.altsts = 0;
            // In the fallback with unitshowsts "Yes", and when the item has any customer price
            // rows, the unt dialog lets the user choose a unit.
            if (nostk == 1 && unitshowsts.Trim() == "Yes")
            {
                qry = "select count(*) from tbl_cust_saleprice where item_id ='" + dtitem.Rows[0][1] + "'";
                tst = dl.intscalar(qry);
                if (tst > 0)
                {
                    itemid = dtitem.Rows[0][1].ToString();
                    unt.itemid = 0;
                    unt obj = new unt();
                    obj.ShowDialog();
                    obj.Close();
                    // A chosen unit reloads the row for this custtype and unit, then tries
                    // cust_type '2' if none is found. Otherwise the master row is reloaded without
                    // the promotion lookup.
                    if (unt.altsts == 1)
                    {
                        qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp  " +
                        " from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit" +
                        " as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" + itemid +
                        "' and cust_type ='" + custtype + "' and cs.unit ='" + unt.altunit + "'";
                        dtitem = dl.dts(qry);
                        if (dtitem.Rows.Count == 0)
                        {
                            qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp  " +
                                   " from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" +
                                   itemid + "' and cust_type ='2' and cs.unit ='" + unt.altunit + "'";
                            dtitem = dl.dts(qry);
                        }
                    }
                    else
                    {
                        qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp  " +
                            " from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id" +
                            "  where im.id='" + itemid + "'";
                        dtitem = dl.dts(qry);
                    }
                }
            }
            if (dtitem.Rows.Count > 0)
            {
                
                // Unless sameitemsts is set, the pricesettings dialog asks for a price when column
                // 5 is 0, or when MRP is 0 in MRP mode. Its result is read from unitprice.
                if (sameitemsts == 0 && (float.Parse(dtitem.Rows[0][5].ToString()) == 0 || (float.Parse(dtitem.Rows[0][10].ToString()) == 0 && defaultinclexcl == "MRP")))
                {

                    pricesettings ps = new pricesettings();
                    ps.ShowDialog();
                    ps.Close();

                    // When checkvatincl is ticked, tax is taken out of the entered price: 115 at a
                    // rate of 15 gives 115*100/115 = 100.000000.
                    if (checkvatincl.Checked)
                    {
                        dtitem.Rows[0][5] = string.Format("{0:N6}", Convert.ToDecimal(unitprice) * 100 / (Convert.ToDecimal(dtitem.Rows[0][7]) + 100));
                    }
                    else
                    {
                        dtitem.Rows[0][5] = unitprice;
                    }
                }
                else
                {
                    // Otherwise the stored price, or the MRP in MRP mode, is treated as
                    // tax-inclusive and reduced the same way: MRP 52.50 at 5 gives 5250/105 =
                    // 50.000000.
                    if (defaultinclexcl == "MRP")
                    {
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (Convert.ToDecimal(dtitem.Rows[0][10]) * 100) / (Convert.ToDecimal(dtitem.Rows[0][7]) + 100));
                    }
                    else
                    {
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (Convert.ToDecimal(dtitem.Rows[0][5]) * 100) / (Convert.ToDecimal(dtitem.Rows[0][7]) + 100));
                    }
                }
                sameitem();

                // sameitem runs first. The stock check then uses one unit of the row's unit, and
                // addtogrid runs only when stkcheck leaves negstk at 0.
                stkchkqty = 1;
                stkunit = Convert.ToInt32(dtitem.Rows[0][4].ToString());
                itemid = dtitem.Rows[0][1].ToString();
                stkcheck();
                if (negstk == 0)
                {
                    addtogrid();
                }
            }
        }
        /// <summary>
        /// Leaving the employee box returns focus to item search.
        /// </summary>
        private void cmbemployee_Validated(object sender, EventArgs e)
        {
            txtitemsearch.Focus();
        }

        /// <summary>
        /// Return in the employee box also returns focus to item search.
        /// </summary>
        private void cmbemployee_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                txtitemsearch.Focus();
            }
        }

        /// <summary>
        /// Behind privilege 16, opens the bill search panel with both dates set to today.
        /// </summary>
        private void btnaganist_Click(object sender, EventArgs e)
        {
            privilages(16);
            if (usersts == "NO")
            {
                qtnpassword up = new qtnpassword();
                up.ShowDialog();
                up.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }
            panel6.Visible = true;
            txtsearch.Focus();
            fromdatepicker.Value = DateTime.Today;
            todatepicker.Value = DateTime.Today;

        }

        /// <summary>
        /// Chkdefalt searches a fixed range from 1990 to 2050. Otherwise the picked dates are
        /// widened to whole days, from 00:00:00 to 23:59:59.
        /// </summary>
        private void btbsrch_Click(object sender, EventArgs e)
        {
            if (Chkdefalt.Checked)
            {
                fromdate = Convert.ToDateTime("01/01/1990").ToString("MM/dd/yyyy") + " 00:00:00";
                todate = Convert.ToDateTime("01/01/2050").ToString("MM/dd/yyyy") + " 23:59:59";
            }
            else
            {
                fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
                todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            }

            // Lists bills on this counter whose vchno starts with the typed text and whose
            // saleretunid and cancel_flg are both empty strings.
            qry = "select s.vchno as BillNo,s.invdate as BillDate,a.name as Customer, s.netamount as NetAmount,s.Transactionid,a.id  from Tbl_salesdetails " +
            " as s left join tblAccounts as a on s.cust_id =a.id       where s.vchno like '" + txtsearch.Text.Replace("'", "''") + "%'  and (s.invdate between '" + fromdate + "' and '" +
             todate + "')" +
            "and s.counter='" + counter + "' and s.saleretunid='' and s.cancel_flg=''";
            dt_bill = dl.dts(qry);
            gridview.DataSource = dt_bill;
            gridview.Columns[3].DefaultCellStyle.Format = cls.griddecimal();
            gridview.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            // Transactionid and account id are hidden but remain in the grid for
            // gridview_CellMouseDoubleClick to read.
            gridview.Columns[4].Visible = false;
            gridview.Columns[5].Visible = false;


        }
        /// <summary>
        /// panel6 is hidden every time panel8 repaints, not only when it is clicked.
        /// </summary>
        private void panel8_Paint(object sender, PaintEventArgs e)
        {
            panel6.Visible = false;
        }

        /// <summary>
        /// Clicking panel8 closes the bill search panel and returns focus to item search.
        /// </summary>
        private void panel8_Click(object sender, EventArgs e)
        {
            panel6.Visible = false;
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Header clicks give RowIndex -1 and are ignored, so rowindexs keeps the last data row
        /// clicked.
        /// </summary>
        private void gridview_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                rowindexs = e.RowIndex;
            }
        }
        /// <summary>
        /// Down moves from the bill number box to the search button.
        /// </summary>
        private void txtsearch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Down)
            {
                btbsrch.Focus();
            }

        }
    }
}
