/*
 * Runs the sales screen's toolbar and customer lookup. Customer search keys copy the picked
 * account into shared fields (customerid, custtype, creditlimt) and show its balance. Toolbar
 * buttons check a privilege number and, if needed, a password dialog before opening voucher,
 * receipt or settings screens, toggling return mode, clearing or cancelling a bill, or launching
 * an on-screen keyboard. edit() rebuilds the grid table dttrans from a saved sale and any linked
 * return, and btncancel_Click flags a saved sale or return as cancelled and recalculates stock for
 * each of its items.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Resources;
using System.Reflection;
using PointofSale.PLL;
namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        /// <summary>
        /// Down moves focus into the suggestion list. Return takes the list's selected account only
        /// when the search box is not empty. Any other key hides the list.
        /// </summary>
        private void txtcustsearch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Down)
            {
                listitem.Focus();

            }
            else if (e.KeyCode == Keys.Return)
            {

                // Both the list and the search box must be non-empty; otherwise the account fields
                // keep their earlier values, but the balance label below is still rebuilt from the
                // current creditamnt.
                if (Convert.ToString(listitem.SelectedValue) != "" && txtcustsearch.Text != "")
                {
                    txtcustomer.Text = listitem.Text;
                    DataTable dtac = new DataTable();
                    txtcustomer.Text = listitem.Text;
                    customerid = Convert.ToInt32(listitem.SelectedValue);

                    // The account row gives type, credit limit and name; if no row comes back,
                    // custtype and creditlimt keep their earlier values.
                    qry = "select typeid,crlimit,name from tblaccounts where id='" + customerid + "'";
                    dtac = dl.dts(qry);
                    if (dtac.Rows.Count > 0)
                    {
                        custtype = Convert.ToInt32(dtac.Rows[0][0].ToString());
                        creditlimt = Convert.ToInt32(dtac.Rows[0][1].ToString());
                        textBox1.Text = dtac.Rows[0][2].ToString();
                    }

                    // creditamnt is computed separately from the account row and drives the
                    // balance label formatted below.
                    creditamnt = cls.calc_creditdebit(Convert.ToInt32(customerid));
                }
                txtcustsearch.Text = "";
                listitem.Visible = false;
                lblcrdr.Text = cls.decimals(Convert.ToDecimal(Convert.ToDecimal(creditamnt)));
                // The sign of the formatted balance picks the label. For example, a balance that
                // formats as -125.50 is below zero, so it is negated and shown as "Dr  125.50"; a
                // positive one is shown unchanged after "Cr". Zero also takes the Dr branch.
                if (float.Parse(lblcrdr.Text) > 0)
                {
                    lblcrdr.Text = "Balance Amount :Cr  " + lblcrdr.Text;
                }
                else
                {
                    lblcrdr.Text = "Balance Amount :Dr  " + (cls.decimals(Convert.ToDecimal(lblcrdr.Text) * -1));

                }
                // Customer id 52 is the same id btnclears_Click sets for a fresh bill, and the
                // balance label stays hidden for it.
                if (customerid == 52)
                {
                    lblcrdr.Visible = false;
                }
                else
                {
                    lblcrdr.Visible = true;
                }
                // Focus goes back to item entry so scanning can continue once a customer is
                // chosen.
                txtitemsearch.Focus();

            }
            else
            {
                listitem.Visible = false;
            }
        }

        /// <summary>
        /// Does the same account lookup as the Return branch of txtcustsearch_KeyDown when Return
        /// is pressed inside the list. It does not require text in the search box, and it builds
        /// the balance label only when a value is selected.
        /// </summary>
        private void listitem_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                if (Convert.ToString(listitem.SelectedValue) != "")
                {
                    System.Data.DataTable dtac = new System.Data.DataTable();
                    txtcustomer.Text = listitem.Text;
                    customerid = Convert.ToInt32(listitem.SelectedValue);
                    qry = "select typeid,crlimit,name from tblaccounts where id='" + customerid + "'";
                    dtac = dl.dts(qry);
                    if (dtac.Rows.Count > 0)
                    {
                        custtype = Convert.ToInt32(dtac.Rows[0][0].ToString());
                        creditlimt = Convert.ToInt32(dtac.Rows[0][1].ToString());
                        textBox1.Text = dtac.Rows[0][2].ToString();
                    }

                    creditamnt = cls.calc_creditdebit(Convert.ToInt32(customerid));
                    lblcrdr.Text = cls.decimals(Convert.ToDecimal(creditamnt));
                    if (float.Parse(lblcrdr.Text) > 0)
                    {
                        lblcrdr.Text = "Balance Amount :Cr  " + lblcrdr.Text;
                    }
                    else
                    {
                        lblcrdr.Text = "Balance Amount :Dr  " + (cls.decimals(Convert.ToDecimal(lblcrdr.Text) * -1));
                    }
                    if (customerid == 52)
                    {
                        lblcrdr.Visible = false;
                    }
                    else
                    {
                        lblcrdr.Visible = true;
                    }
                }
                // The search box is cleared and the list hidden whether or not a value was
                // selected.
                txtcustsearch.Text = "";
                listitem.Visible = false;
                txtitemsearch.Focus();
            }

        }


        /// <summary>
        /// A typed search sets itemname and resets itemid to "0" before itemsearch runs, which the
        /// search appears to treat as no specific item id.
        /// </summary>
        private void btnenter_Click(object sender, EventArgs e)
        {
            if (txtitemsearch.Text != "")
            {
                itemname = txtitemsearch.Text;
                itemid = "0";
                itemsearch();
            }
            // This check runs even when the search box was empty, so it tests whatever dtitem
            // already held from the last search.
            if (dtitem.Rows.Count == 0)
            {
           
                    Warning.txt = " Item not found ";
                    Form warning = new Warning();
                    warning.ShowDialog();
                    warning.Close();
            }
            txtitemsearch.Text = "";
            txtitemname.Text = "";
        }

        /// <summary>
        /// Counts held bills first. If any exist, the user must confirm before the closing balance
        /// form opens. With none, it opens directly.
        /// </summary>
        private void btnexit_Click(object sender, EventArgs e)
        {
            qry = "SELECT count(*) from Holdbilldetails";
            int holdbills = dl.intscalar(qry);
            if (holdbills > 0)
            {
                string detail = "Hold Bills Exist.  Do you want to Continue?";
                string caption = "Continue";
                DialogResult result = cls.Question_msg(detail, caption);
                if (result == DialogResult.No)
                {
                    return;
                }
                Form closingbalance = new Closingbalance();
                closingbalance.ShowDialog();
                closingbalance.Close();
            }
            else
            {
                Form closingbalance = new Closingbalance();
                closingbalance.ShowDialog();
                closingbalance.Close();
            }
           
        }


        /// <summary>
        /// Switches return mode on or off. When the user's privilege status is "NO", a password
        /// dialog must leave adminid at 2 for the switch to go ahead.
        /// </summary>
        private void btnreturn_Click(object sender, EventArgs e)
        {
            // usersts is read right after privilages(15); the same check-then-password pattern
            // appears in the receipt, payment, settings and cancel handlers with their own
            // privilege numbers.
            privilages(15);
            if (usersts == "NO")
            {

                Form a = new qtnpassword();
                a.ShowDialog();
                a.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;

                }
            }
            // returnsts flips between 0 and 1. The button image is removed while returns are on
            // and set back to Return_OFF when they are off, matching what btnclears_Click resets.
            if (returnsts == 0)
            {
                returnsts = 1;
                btnreturn.BackgroundImage = null;
            }
            else
            {
                returnsts = 0;
                btnreturn.BackgroundImage = PointofSale.Properties.Resources.Return_OFF;
            }
            txtitemsearch.Focus();
        }

        /// <summary>
        /// Opens the in-house account form inside panelload instead of as a separate window, after
        /// the same privilege and password gate.
        /// </summary>
        private void btnreceipt_Click(object sender, EventArgs e)
        {
            privilages(5);
            if (usersts == "NO")
            {

                Form a = new qtnpassword();
                a.ShowDialog();
                a.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;

                }
            }

            panelload.Visible = true;
            Form frm = new Inhouseaccount();
            // TopLevel must be false before the form can be added to a panel's Controls; adding a
            // top-level form as a child throws.
            frm.TopLevel = false;
            frm.TopMost = true;
            panelload.Controls.Add(frm);
            // Closing the embedded form hides panelload through Inhouseaccount_FormClosed, so the
            // panel does not remain as an empty box.
            frm.FormClosed += new FormClosedEventHandler(Inhouseaccount_FormClosed);
            frm.Show();

            //show receipt panel
            panelload.Width = frm.Width;
            // The panel takes the form's size and is centred horizontally. For example, a
            // 1366-wide window with a 600-wide form gives Left = 683 - 300 = 383.
            panelload.Height = frm.Height;
            panelload.Top = 20;
            panelload.Left = this.Width / 2 - panelload.Width / 2;
        }
        private void Inhouseaccount_FormClosed(Object sender, FormClosedEventArgs e)
        {
            panelload.Visible = false;

        }
        /// <summary>
        /// After the privilege gate, swaps the balance panel for the voucher entry panel on the
        /// same screen.
        /// </summary>
        private void btnpayment_Click(object sender, EventArgs e)
        {
            privilages(6);

            if (usersts == "NO")
            {

                Form a = new qtnpassword();
                a.ShowDialog();
                a.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;

                }
            }

            panelbalance.Visible = false;
            panelvoucherentry.Visible = true;
        }


        /// <summary>
        /// Resets the screen for a new bill. When a held bill was recalled (recallid non-zero), its
        /// master and detail rows are deleted first, so recalling and then clearing consumes the
        /// hold.
        /// </summary>
        private void btnclears_Click(object sender, EventArgs e)
        {
            if (recallid != 0)
            {
                qry = "delete from Billholdmaster where transid='" + recallid + "'";
                dl.excQry(qry);
                qry = "delete from Holdbilldetails where transid='" + recallid + "'";
                dl.excQry(qry);
                recallid = 0;
            }
            editdate = "";
            searchsno = 0;
            cmbemployee.DisplayMember = "Name";
            // The employee combo goes back to its first entry while the employee field is set to
            // 2. Customer 52, type 3 and return series 5 are the defaults that the customer
            // handlers and edit() later overwrite.
            cmbemployee.SelectedIndex = 0;
            employee = 2;

            custtype = 3;
            returnseries = 5;
            returnvchno = "0";
          
            // vchcalc runs before seriesname is copied into txtseries, so the series box shows the
            // value current after that call.
            vchcalc();
            txtseries.Text = seriesname;
            todaydatepicker.Value = DateTime.Now;
            txtcustomer.Text = textBox1.Text = "";
            txtbilldiscper.Text = "0";
            returnsts = 0;
            btnreturn.BackgroundImage = PointofSale.Properties.Resources.Return_OFF;
            customerid = 52;
            // Item, batch and delivery-charge tables are cleared together with their totals, so no
            // rows or amounts from the previous bill carry over.
            dtbatch.Rows.Clear();
            dttrans.Rows.Clear();
            txtnetamnt.Text = cls.decimals(0);
            txtnetvalue.Text = cls.decimals(0);
            txtvatamnt.Text = cls.decimals(0);
            txtamount.Text = cls.decimals(0);
            txtroundoff.Text = cls.decimals(0);
            txtafterroundoff.Text = cls.decimals(0);
            txtbilldiscamnt.Text = cls.decimals(0);

            txtdeliveryamnt.Text = cls.decimals(0);
            txttotdeliveryamnt.Text = cls.decimals(0);
                 dtdeliverycharges.Rows.Clear();
            lbltotlnd.Text = "TOTAL LND COST : 0";
            lndcost.Text = "LND COST : 0";
            lblstk.Text = "0 Nos";
            lblcnt.Text = "0 Items";
            txtitemsearch.Text = "";
            txtitemname.Text = "";
            totallandingcost = 0;
            // searchsale.retruntransid is shared with the search form. Zeroing it here, together
            // with searchsno, stops a later cancel or edit from acting on the previously loaded
            // sale or return.
            searchsale.retruntransid = 0;
            txtitemsearch.Focus();
            lblcrdr.Visible = false;
            // The print button is disabled only when printbtnsts is 0. Otherwise it keeps its
            // current state.
            if (printbtnsts == 0)
            {
                btnprint.Enabled = false;
            }
            panelbalance.Visible = false;
            editdayid=editshiftid = 0;
            // Day and shift ids taken from an edited bill are dropped, and dayid goes back to
            // tmpdayid.
            dayid = tmpdayid;
            returnid = 0;
            returntransaction_id = 0;
            payreturnvchno = "0";
            lblrtnno.Visible = false;
            edtpaymod = "";
        }

        /// <summary>
        /// After confirmation, Environment.Exit(0) ends the whole process at once, without closing
        /// the form through the normal Close path.
        /// </summary>
        private void btnlogout_Click(object sender, EventArgs e)
        {
            Module mc = new Module();
            string detail = "Do you want to Close?";
            string caption = "Close";
            DialogResult result = mc.Question_msg(detail, caption);
            if (result == DialogResult.No)
            {
                return;
            }
            Environment.Exit(0);
        }

        /// <summary>
        /// After the privilege gate, opens Settings modally and then reloads everything the
        /// settings may have changed.
        /// </summary>
        private void btnsetting_Click(object sender, EventArgs e)
        {
            privilages(7);
            if (usersts == "NO")
            {

                Form a = new qtnpassword();
                a.ShowDialog();
                a.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;

                }
            }
            Form a1 = new Settings();
            a1.ShowDialog();
            a1.Close();
            // The default sale price mode is read back; only the exact text "VAT Inclusive" ticks
            // the inclusive box, and any other value clears it.
            qry = "select defaultsaleprice from Tbl_configuration";
            defaultinclexcl = dl.excScalar(qry);
            if (defaultinclexcl == "VAT Inclusive")
            {
                checkvatincl.Checked = true;
            }
            else
            {
                checkvatincl.Checked = false;
            }
            refreash();
            txtitemsearch.Focus();
            // The language is reapplied after refreash, based on arabicsts.
            if (arabicsts == 0)
            {
                english();
            }
            else
            {
                loadarabic();
            }
        }

        /// <summary>
        /// The search form reports its choice through searchsno or the static
        /// searchsale.retruntransid. Either being set loads that bill into the screen and enables
        /// printing it again.
        /// </summary>
        private void btnsearch_Click(object sender, EventArgs e)
        {
            Form a1 = new searchsale();
            a1.ShowDialog();
            a1.Close();
            if (searchsno != 0 || searchsale.retruntransid>0)
            {
                edit();
                btnprint.Enabled = true;
            }
            txtitemsearch.Focus();

        }

        /// <summary>
        /// Loads a saved sale, and any return linked to it or chosen on its own, into dttrans. Sale
        /// rows come from dt_edittrans, and return rows are appended after them with negated
        /// quantities and amounts. Delivery charges are reloaded and totals recalculated. When the
        /// bill had a discount, the discount is rebuilt from the rows.
        /// </summary>
        private void edit()
        {
         
            // loads() runs before dt_edittrans is read. The rows below are written by index, so
            // dttrans must be empty when the loop starts for each new row to land at index i.
            loads();
            for (int i = 0; i < dt_edittrans.Rows.Count; i++)
            {
                // Bill-level values such as discount, customer, voucher number, dates, employee,
                // day, shift, delivery and round-off are taken once, from the first row.
                if (i == 0)
                {

                    billdiscper = float.Parse(dt_edittrans.Rows[i][22].ToString());
                    txtbilldiscper.Text = Convert.ToString(billdiscper);
                    billdiscamnt = float.Parse(dt_edittrans.Rows[i][21].ToString());
                    txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(billdiscamnt));
                    txtcustomer.Text = dt_edittrans.Rows[i][26].ToString();
                    textBox1.Text = txtcustomer.Text;
                    customerid = Convert.ToInt32(dt_edittrans.Rows[i][2].ToString());
                    txtvchno.Text = dt_edittrans.Rows[i][1].ToString();
                    returnid = Convert.ToInt32(dt_edittrans.Rows[i][41].ToString());
                    editdate = dt_edittrans.Rows[i][8].ToString();
                    transactionid = dt_edittrans.Rows[i][32].ToString();
                    editpaid = float.Parse(dt_edittrans.Rows[i][39].ToString());
                    cmbemployee.SelectedValue = dt_edittrans.Rows[i][36].ToString();
                    editdayid = Convert.ToInt32(dt_edittrans.Rows[i][52].ToString());
                    editshiftid = Convert.ToInt32(dt_edittrans.Rows[i][53].ToString());
                    txtdeliveryamnt.Text = cls.decimals(Convert.ToDecimal(dt_edittrans.Rows[i][31].ToString()));
                    txttotdeliveryamnt.Text = cls.decimals(Convert.ToDecimal(dt_edittrans.Rows[i][31].ToString()));
                    txtroundoff.Text = cls.decimals(Convert.ToDecimal(dt_edittrans.Rows[i][54].ToString()));
                }
                dttrans.Rows.Add();
                dttrans.Rows[i][0] = i + 1;
                dttrans.Rows[i][1] = dt_edittrans.Rows[i][24].ToString();
                dttrans.Rows[i][2] = dt_edittrans.Rows[i][3].ToString();
                dttrans.Rows[i][3] = dt_edittrans.Rows[i][27].ToString();
                dttrans.Rows[i][4] = dt_edittrans.Rows[i][25].ToString();
                dttrans.Rows[i][5] = dt_edittrans.Rows[i][5].ToString();
                // A quantity containing a decimal point is shown with three decimals; whole
                // quantities keep their stored text.
                if (dt_edittrans.Rows[i][4].ToString().Contains("."))
                {
                    dttrans.Rows[i][6] = string.Format("{0:N3}", Convert.ToDecimal(dt_edittrans.Rows[i][4].ToString()));
                }
                else
                {
                    dttrans.Rows[i][6] = dt_edittrans.Rows[i][4].ToString();
                }


                dttrans.Rows[i][7] = cls.decimals(Convert.ToDecimal(dt_edittrans.Rows[i][6].ToString()));
                dttrans.Rows[i][20] = string.Format("{0:N6}", Convert.ToDecimal(dt_edittrans.Rows[i][6].ToString()));
                // Column 21 holds the name cut to its first 20 characters; shorter names are
                // copied whole. Columns 23 and 24 are set the same way in both branches.
                if (dt_edittrans.Rows[i][24].ToString().Length > 20)
                {
                    dttrans.Rows[i][21] = dt_edittrans.Rows[i][24].ToString().Substring(0, 20);
                    dttrans.Rows[i][23] = dt_edittrans.Rows[i][42].ToString();
                    dttrans.Rows[i][24] = dt_edittrans.Rows[i][43].ToString();
                }
                else
                {
                    dttrans.Rows[i][21] = dt_edittrans.Rows[i][24].ToString();
                    dttrans.Rows[i][23] = dt_edittrans.Rows[i][42].ToString();
                    dttrans.Rows[i][24] = dt_edittrans.Rows[i][43].ToString();


                }
                dttrans.Rows[i][8] = dt_edittrans.Rows[i][7].ToString();
                dttrans.Rows[i][9] = dt_edittrans.Rows[i][16].ToString();
                dttrans.Rows[i][10] = dt_edittrans.Rows[i][17].ToString();
                dttrans.Rows[i][11] = dt_edittrans.Rows[i][19].ToString();
                dttrans.Rows[i][12] = dt_edittrans.Rows[i][40].ToString();
                dttrans.Rows[i][13] = dt_edittrans.Rows[i][11].ToString();
                dttrans.Rows[i][14] = dt_edittrans.Rows[i][12].ToString();
                dttrans.Rows[i][15] = dt_edittrans.Rows[i][20].ToString();
                dttrans.Rows[i][16] = cls.decimals(Convert.ToDecimal(dt_edittrans.Rows[i][6].ToString()));
                dttrans.Rows[i][17] = "";
                dttrans.Rows[i][18] = "";
                dttrans.Rows[i][19] = "";
                // Column 26 is the price including the row's tax percentage. For example, price
                // 10.00 with tax 5 gives 10 × 105 / 100 = 10.50.
                dttrans.Rows[i][26] = cls.decimals(Convert.ToDecimal((Convert.ToDouble(dt_edittrans.Rows[i][6].ToString()) * (Convert.ToDouble(100 + Convert.ToDouble(dt_edittrans.Rows[i][40].ToString())) / 100))));
                dttrans.Rows[i][27] = dttrans.Rows[i][6];
                dttrans.Rows[i][28] = dttrans.Rows[i][8];
                dttrans.Rows[i][29] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][10]));
                dttrans.Rows[i][30] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][11]));
                dttrans.Rows[i][31] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][14]));
                dttrans.Rows[i][32] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][15]));
            }
            // cnt starts after the sale rows, so return rows are appended below them.
            int cnt = dttrans.Rows.Count;
            // With no standalone return chosen, the return linked to the loaded sale is fetched by
            // its id from dt_edittrans column 41. Otherwise the chosen return is fetched with
            // extra columns for customer, voucher number, sale id and date.
            if (searchsale.retruntransid == 0 && dt_edittrans.Rows.Count>0)
            {
                qry = "select im.Name,im.Id,im.Code,unt.unitSymbol , sr.unit,sr.qty,sr.price,sr.amount,sr.Disc,sr.DiscAmount ,sr.netvalue,tm.Value,sr.tax_cat,sr.tax_amnt ,sr.netamount,sr.srno,sr.transactionid,im.barcode   from Tbl_salesreturnmaster as sr  join tbl_item_master as im on sr.item_id =im.Id left join tbl_unit as unt on sr.unit =unt.UnitId left join tbl_tax_master as tm on sr.tax_cat =tm.Id  where sr.transactionid ='" + dt_edittrans.Rows[0][41] + "' and sr.transactionid<>0";
            }
            else
            {
                qry = "select im.Name,im.Id,im.Code,unt.unitSymbol , sr.unit,sr.qty,sr.price,sr.amount,sr.Disc,sr.DiscAmount ,sr.netvalue,tm.Value,sr.tax_cat,sr.tax_amnt ,sr.netamount,sr.srno,sr.transactionid,im.barcode,sm.cust_id,ac.name,sm.vchno,sm.saletransid,sm.invdate   from Tbl_salesreturnmaster as sr  join tbl_item_master as im on sr.item_id =im.Id left join tbl_unit as unt on sr.unit =unt.UnitId left join tbl_tax_master as tm on sr.tax_cat =tm.Id join Tbl_salesreturndetails as sm on sr.Transactionid =sm.Transactionid left join tblAccounts as ac on ac.id=sm.cust_id  where sr.transactionid ='" + searchsale.retruntransid + "' and sr.transactionid<>0";
            }
            dt = dl.dts(qry);
            for (int i = 0; i < dt.Rows.Count; i++)
            {

                if (i == 0)
                {

                    returnvchno = dt.Rows[i][15].ToString();
                    returnid = Convert.ToInt32(dt.Rows[i][16].ToString());
                    // The linked-return query returns 18 columns and the standalone one 23, so a
                    // count above 19 tells which query ran. Only the wider result carries customer
                    // and against-voucher details.
                    if (dt.Columns.Count > 19)
                    {
                        returntransaction_id = Convert.ToInt32(dt.Rows[i][21].ToString());
                        payreturnvchno = dt.Rows[i][20].ToString();
                        editdate = dt.Rows[i][22].ToString();
                        txtcustomer.Text = dt.Rows[i][19].ToString();
                        textBox1.Text = txtcustomer.Text;
                        
                        customerid = Convert.ToInt32(dt.Rows[i][18].ToString());
                        lblrtnno.Visible = true;
                        lblrtnno.Text = "Against No :"+payreturnvchno;
                    }
                    else
                    {
                        returntransaction_id = 0;
                        payreturnvchno = "0";
                    }
                }
                dttrans.Rows.Add();
                dttrans.Rows[cnt][0] = cnt + 1;
                dttrans.Rows[cnt][1] = dt.Rows[i][0].ToString();
                dttrans.Rows[cnt][2] = dt.Rows[i][1].ToString();
                dttrans.Rows[cnt][3] = dt.Rows[i][2].ToString();
                dttrans.Rows[cnt][4] = dt.Rows[i][3].ToString();
                dttrans.Rows[cnt][5] = dt.Rows[i][4].ToString();
                // Return rows store quantity, amounts, discount amount, net value, tax and net
                // amount as negatives, so they reduce the bill totals when summed with the sale
                // rows.
                dttrans.Rows[cnt][6] = float.Parse(dt.Rows[i][5].ToString()) * -1;
                dttrans.Rows[cnt][7] = cls.decimals(Convert.ToDecimal(dt.Rows[i][6].ToString()));
                dttrans.Rows[cnt][8] = cls.decimals(Convert.ToDecimal(dt.Rows[i][7].ToString()) * -1);
                dttrans.Rows[cnt][9] = dt.Rows[i][8].ToString();
                dttrans.Rows[cnt][10] = cls.decimals(Convert.ToDecimal(dt.Rows[i][9].ToString()) * -1);
                dttrans.Rows[cnt][11] = cls.decimals(Convert.ToDecimal(dt.Rows[i][10].ToString()) * -1);
                dttrans.Rows[cnt][12] = dt.Rows[i][11].ToString();
                dttrans.Rows[cnt][13] = dt.Rows[i][12].ToString();
                dttrans.Rows[cnt][14] = cls.decimals(Convert.ToDecimal(dt.Rows[i][13].ToString()) * -1);
                dttrans.Rows[cnt][15] = cls.decimals(Convert.ToDecimal(dt.Rows[i][14].ToString()) * -1);
                dttrans.Rows[cnt][16] = cls.decimals(Convert.ToDecimal(dt.Rows[i][6].ToString()) * -1);
                dttrans.Rows[cnt][17] = "";
                dttrans.Rows[cnt][18] = "";
                dttrans.Rows[cnt][19] = "";
                dttrans.Rows[cnt][20] = string.Format("{0:N6}", Convert.ToDecimal(dt.Rows[i][6].ToString()));
                if (dt.Rows[i][0].ToString().Length > 20)
                {
                    dttrans.Rows[cnt][21] = dt.Rows[i][0].ToString().Substring(0, 20);
                    dttrans.Rows[cnt][23] = dt.Rows[i][17].ToString();
                }
                else
                {
                    dttrans.Rows[cnt][21] = dt.Rows[i][0].ToString();
                    dttrans.Rows[cnt][23] = dt.Rows[i][17].ToString();
                }
                // Same tax-inclusive price as for sale rows, but computed in decimal and left
                // positive.
                dttrans.Rows[cnt][26] = cls.decimals(Convert.ToDecimal(dt.Rows[i][6].ToString()) * (100 + Convert.ToDecimal(dt.Rows[i][11].ToString())) / 100);
                dttrans.Rows[cnt][27] = dttrans.Rows[cnt][6];
                dttrans.Rows[cnt][28] = dttrans.Rows[cnt][8];
                dttrans.Rows[cnt][29] = dttrans.Rows[cnt][10];
                dttrans.Rows[cnt][30] = cls.decimals(Convert.ToDecimal(dttrans.Rows[cnt][11]));
                dttrans.Rows[cnt][31] = cls.decimals(Convert.ToDecimal(dttrans.Rows[cnt][14]));
                dttrans.Rows[cnt][32] = cls.decimals(Convert.ToDecimal(dttrans.Rows[cnt][15]));
                cnt += 1;

            }
            DataTable dtsundry = new DataTable();
            // Bill sundries are fetched with transactionid, which is set only by the sale branch
            // above; Convert.ToInt32 will fail if it is empty or not a number.
            dtsundry = db1.select_billsundry(Convert.ToInt32(transactionid), "S", "SELECT");
            dtdeliverycharges.Rows.Clear();
            for (int j1 = 0; j1 < dtsundry.Rows.Count; j1++)
            {
                dtdeliverycharges.Rows.Add();
                dtdeliverycharges.Rows[j1][0] = dtsundry.Rows[j1][0];
                dtdeliverycharges.Rows[j1][1] = dtsundry.Rows[j1][1];
                dtdeliverycharges.Rows[j1][2] = cls.decimals(Convert.ToDecimal(dtsundry.Rows[j1][2]));
            }
            // The delivery grid is rebound after the table is refilled, and the totals are
            // recalculated before the discount is rebuilt.
            Griddelivery.DataSource = dtdeliverycharges;
            tmptotalcalc();
            if (billdiscamnt > 0)
                    {
            // The bill discount is rebuilt from the row discounts: "Disc Amt1" summed for VATid
            // "1", plus the VATid "2" sum raised by 5%. For example, sums 4 and 10 give 4 + 10.5 =
            // 14.5.
            float tmp1 = dttrans.AsEnumerable().Where(r => r.Field<string>("VATid") == "1" ).Sum(c => c.Field<float>("Disc Amt1"));
            float tmp2 = dttrans.AsEnumerable().Where(r => r.Field<string>("VATid") == "2").Sum(c => c.Field<float>("Disc Amt1"));
            tmp2 = tmp1 + (tmp2 + (tmp2 * 5 / 100));
            // discreverse runs before the new discount amount is written and discchange after, so
            // the row amounts are reset and then recomputed with the rebuilt discount.
            discreverse();
            txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(tmp2));
            discchange();
                    }
        }

        /// <summary>
        /// Cancels the loaded sale (searchsno) or, if none, the loaded return
        /// (searchsale.retruntransid) by setting cancel flags in the detail, transaction and item
        /// log tables. It then recalculates stock for every row in dttrans. If nothing is loaded it
        /// only shows a warning.
        /// </summary>
        private void btncancel_Click(object sender, EventArgs e)
        {

            privilages(9);


            if (usersts == "NO")
            {

                Form a = new qtnpassword();
                a.ShowDialog();
                a.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;

                }
            }
            if (searchsno == 0 && searchsale.retruntransid == 0)
            {

                Warning.txt = "Unsaved sale Cannot be Cancel";
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
            }
            else
            {
                string detail = "Do you want to Cancel?";
                string caption = "Cancel";
                DialogResult result = cls.Question_msg(detail, caption);
                if (result == DialogResult.No)
                {
                    return;
                }
                if (searchsno != 0)
                {
                    qry = "update Tbl_salesdetails set cancel_flg='Y' where Transactionid='" + searchsno + "'";
                    dl.excQry(qry);
                    qry = "update Tbl_transactions set cancel_sts='Y' where Trans_id='" + searchsno + "'";
                    dl.excQry(qry);
                    qry = "update Tbl_itemtransactionlog set cancelsts='Y' where Transaction_id='" + searchsno + "'";
                    // The class-level i keeps the result of the item-log update; it decides the
                    // success message after the stock loop.
                    i = Convert.ToInt32(dl.excQry(qry));
                }
                else
                {
                    qry = "update Tbl_salesreturndetails set cancel_sts='Y' where Transactionid='" + searchsale.retruntransid + "'";
                    dl.excQry(qry);
                    qry = "update Tbl_transactions set cancel_sts='Y' where Trans_id='" + searchsale.retruntransid + "'";
                    dl.excQry(qry);
                    qry = "update Tbl_itemtransactionlog set cancelsts='Y' where Transaction_id='" + searchsale.retruntransid + "'";
                    i = Convert.ToInt32(dl.excQry(qry));
                }


                // For each grid row, closingstk runs on the item id in column 2 before
                // updatestk_cost receives the shared balance and value fields, so this order must
                // stay. The sale's return rows, if loaded, are processed too.
                for (int i = 0; i < dttrans.Rows.Count; i++)
                {

                    cls.closingstk(Convert.ToInt32(dttrans.Rows[i][2].ToString()), location);
                    dl.updatestk_cost(Convert.ToInt32(dttrans.Rows[i][2].ToString()), balstk, staticitemavgvalue, staticitemvalue, staticbaseunitqty, balstk1, staticitemavgvalue, staticitemvalue1, staticbaseunitqty1, fyid, 2, 0, 0, 0, "", staticavgval, staticavgval1, todaydatepicker.Value.ToString("MM/dd/yyyy"));
                    // Ingredient stock is also recalculated, only when a recipe.txt file exists in
                    // the application folder.
                    if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @"recipe.txt")) == true)
                    {
                        recipe(Convert.ToInt32(dttrans.Rows[i][2].ToString()), Convert.ToInt32(dttrans.Rows[i][5].ToString()), float.Parse(dttrans.Rows[i][6].ToString()), searchsno);
                    }
                }

                // A value above zero from the item-log update counts as success. The search ids
                // are then cleared so the cancelled bill cannot be cancelled or edited again, and
                // loads() runs.
                if (i > 0)
                {
                    MessageBox.Show("Cancelled Succussfully");
                    searchsno = 0;
                    searchsale.retruntransid = 0;               
                        loads();
                }
                else
                {
                    MessageBox.Show("Failed to cancel");
                }
                txtitemsearch.Focus();
            }
        }
        /// <summary>
        /// Finds the recipe for the item and unit, takes its first match, and runs the same
        /// closingstk and updatestk_cost pair for each ingredient in its detail rows, using
        /// location 2. Nothing happens when no recipe matches.
        /// </summary>
        private void recipe(int tmpitemid, int itemunit, float qty,int transid)
        {
            DataTable dtrec = new DataTable();
            DataTable dtreceiepemaster = new DataTable();
            qry = "select ID,qty,price,amount,mqty from receipemaster where itemid='" + tmpitemid + "' and unitid ='" + itemunit + "'";
            dtreceiepemaster = dl.dts(qry);
            if (dtreceiepemaster.Rows.Count > 0)
            {
                qry = "select *  from receipedetails where    msid ='" + dtreceiepemaster.Rows[0][0] + "'";
               
                dtrec = dl.dts(qry);
                for (int j = 0; j < dtrec.Rows.Count; j++)
                {
                    cls.closingstk(Convert.ToInt32(dtrec.Rows[j][1]), 2);
                    dl.updatestk_cost(Convert.ToInt32(dtrec.Rows[j][1]), balstk, staticitemavgvalue, staticitemvalue, staticbaseunitqty, balstk1, staticitemavgvalue, staticitemvalue1, staticbaseunitqty1, fyid, 2, 0, 0, 0, "", staticavgval, staticavgval1, todaydatepicker.Value.ToString("MM/dd/yyyy"));
                }
            }
        }


        /// <summary>
        /// itemid is set to "0" before the category picker opens, so any other value afterwards
        /// means an item was picked and is looked up by id.
        /// </summary>
        private void btnlist_Click(object sender, EventArgs e)
        {
            itemid = "0";
            Form a = new categoriseditem();
            a.ShowDialog();
            a.Close();
            if (itemid != "0")
            {
                itemidsearch();
            }

            txtitemsearch.Focus();
        }



        /// <summary>
        /// Starts the configured on-screen keyboard, or brings back its window if a process with
        /// the same file name (without extension) is already running.
        /// </summary>
        private void button8_Click(object sender, EventArgs e)
        {
            var processes = Process.GetProcesses().Where(fi => string.Equals(fi.ProcessName, Path.GetFileNameWithoutExtension(OnScreenKeyboadApplication)));
            var productProcess = processes.FirstOrDefault();
            if (productProcess == null)
            {
                IntPtr ptr = new IntPtr();
                bool Wow64RevertWorked = false;
                // On a 64-bit system, WOW64 file system redirection is turned off while the
                // program starts so that a 32-bit process resolves system-folder paths to the
                // native folder. It is turned back on only if turning it off worked.
                if (Environment.Is64BitOperatingSystem)
                {
                    Wow64RevertWorked = Wow64DisableWow64FsRedirection(ref ptr);
                }

                // The using block disposes only the Process object here; the started keyboard
                // keeps running.
                using (var process4 = new System.Diagnostics.Process())
                {
                    process4.StartInfo.FileName = OnScreenKeyboadApplication;
                    process4.Start();
                }

                if (Environment.Is64BitOperatingSystem)
                    if (Wow64RevertWorked == true)
                        Wow64RevertWow64FsRedirection(ptr);
            }
            else
            {
                // WM_SYSCOMMAND with SC_RESTORE asks the running keyboard's main window to restore
                // from minimized or maximized.
                IntPtr hWnd = productProcess.MainWindowHandle;
                SendMessage(hWnd, WM_SYSCOMMAND, new IntPtr(SC_RESTORE), new IntPtr(0));
            }

        }

        /// <summary>
        /// The employee name is captured from the combo before printsbill runs, and focus then
        /// returns to item entry.
        /// </summary>
        private void btnprint_Click(object sender, EventArgs e)
        {
            empname = cmbemployee.Text;
            printsbill();
            txtitemsearch.Focus();
        }
    }
}
