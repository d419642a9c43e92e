/*
 * Runs a receipt voucher entry form. The user builds a list of Dr and Cr lines in dt_trans, which
 * is bound to gridtrans, while the fields credit and debit keep running totals that totdis shows
 * in lblcredit and lbldebit. save writes a balanced list to the voucher tables using SQL text
 * built by concatenation. It saves as a new voucher, or, when searchnum or ViewReceipt.search is
 * set, it deletes the rows under lbltransid and inserts them again. edit_load refills the form
 * from the static edit_trans table after a search, and loads resets everything to a fresh voucher.
 * print fills the shared Inhouseaccount.dtdata row, and printreports sends it to the printer named
 * in printerconfig.txt, with pd_PrintPagess drawing the slip.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Management;
using System.IO;
using System.Drawing.Printing;
using PointofSale;
using PointofSale.BLL;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    public partial class Receipts : Form
    {
        /// <summary>
        /// Helper object for formatting, trimming, message boxes, transaction ids, group lookups
        /// and account balances; the form uses it throughout.
        /// </summary>
        Module cls = new Module();
        bussinesslayer db = new bussinesslayer();
        /// <summary>
        /// Runs the raw SQL strings: dts returns a table, intscalar and excScalar return a single
        /// value, and excQry returns the count that save and delete test for success.
        /// </summary>
        Datalayer dl = new Datalayer();
        /// <summary>
        /// Scratch table that is reused for the employee list, the ledger list and the name/code
        /// account lists, so each rebinding replaces the previous content.
        /// </summary>
        System.Data.DataTable dt = new System.Data.DataTable();
        System.Data.DataTable dtdata = new System.Data.DataTable();
        /// <summary>
        /// Static, so the search dialog and this form share it. edit_load reads it by column index,
        /// and its column count decides the layout: more than 9 columns means cheque data is
        /// present.
        /// </summary>
        public static System.Data.DataTable edit_trans = new System.Data.DataTable();
        /// <summary>
        /// Backing table for gridtrans. Its columns are 0 Dr/Cr, 1 Particulars, 2 account id
        /// (hidden), 3 Debit and 4 Credit, all held as formatted strings, and every other method
        /// indexes them by these positions.
        /// </summary>
        System.Data.DataTable dt_trans = new System.Data.DataTable();
        /// <summary>
        /// Holds the account list from updateaccounts and is bound to cmbaccount.
        /// </summary>
        System.Data.DataTable dtac = new System.Data.DataTable();

        public DateTime invdate;
        public DateTime checkdate;
        /// <summary>
        /// Static edit flag. Together with ViewReceipt.search, it makes save take the update path
        /// when either is nonzero, and close, Escape and save set both back to 0.
        /// </summary>
        public static int searchnum;

        public string vch_type;
        public string particular;
        public string received;
        public string sts;
        public string qry;
        public string customer;
        public string dr_cr;
        public string bankname;
        public string checkno;
        public string narration;
        /// <summary>
        /// Running totals of the grid's Cr and Dr amounts. addtogrid adds to them, the double-click
        /// and Delete paths subtract from them, and edit_load rebuilds them from zero, so they
        /// match the grid only while every row change goes through one of these paths.
        /// </summary>
        float credit;
        float debit;
        float amount;
        /// <summary>
        /// Credit total of the last saved or loaded receipt, printed as the slip amount.
        /// </summary>
        float totamnt;

        /// <summary>
        /// 1 marks a cheque as post-dated (PDC). It is toggled by btnpdc and reset to 0 by every
        /// checkrd call. On save it sets the transaction status to "PDC" and is stored in Tbl_pdc.
        /// </summary>
        public int pdcflg;
        public int custid;
        public int i;
        /// <summary>
        /// Day and shift of the receipt loaded for editing. An update stamps these on the rewritten
        /// details row instead of the current ones; 0 means nothing was loaded.
        /// </summary>
        public int editdayid;
        public int editshiftid;
        public int transaction_id;
         public int searchno = 0;
         int party;

         public int primary_grp_id;
         public int grp_id;
         public int ac_id;
         public int account;
         public int collectionexecu;
         public int creditacnt;
         public int debitacnt;
         /// <summary>
         /// Grid row last clicked, used by deleterow; a header click stores -1, which deleterow
         /// ignores.
         /// </summary>
         public int rowno;

        public Receipts()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Doubles each single quote so the text can sit inside the quoted SQL literals below, and
        /// turns null into an empty string. For example, O'Neil becomes O''Neil.
        /// </summary>
        private static string sqlstr(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        private void Receipts_Load(object sender, EventArgs e)
        {
            loads();
        }

        /// <summary>
        /// Resets the form to a blank new receipt. Save, delete and New call it, and so does Load.
        /// It ends by loading a receipt for editing if a search is already pending.
        /// </summary>
        public void loads()
        {
            // Clearing these stops a later update from reusing the day and shift of a receipt that
            // was edited before.
            editdayid = editshiftid = 0;
            // Restores the current day and shift, which an update may have switched to the edited
            // receipt's values.
            Home.dayid = Home.tmpdayid;
            Home.shiftid = Home.tmpshiftid;
            datepickercheck.Enabled = false;
            // Today with no time of day.
            datepickercheck.Value = DateTime.Now.Date;
            datePickervch.Value = DateTime.Now.Date;

            // The schema is rebuilt on each reset. The grid autogenerates its columns from it, so
            // the column styling below has to come after the DataSource assignment.
            dt_trans.Rows.Clear();
            dt_trans.Columns.Clear();
            dt_trans.Columns.Add("Dr/Cr", typeof(string));
            dt_trans.Columns.Add("Particulars", typeof(string));
            dt_trans.Columns.Add("acid", typeof(string));
            dt_trans.Columns.Add("Debit", typeof(string));
            dt_trans.Columns.Add("Credit", typeof(string));
            gridtrans.DataSource = dt_trans;
            lblcrdr.Visible = false;
            // Right-aligns the Debit and Credit columns.
            gridtrans.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            gridtrans.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            gridtrans.EnableHeadersVisualStyles = false;
            gridtrans.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.CornflowerBlue;

            foreach (DataGridViewColumn col in gridtrans.Columns)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable; //Sort disable
            }
            // Hides the account id column; it stays in dt_trans for save and the double-click
            // path.
            gridtrans.Columns[2].Visible = false;

            // vch_no is cast to int so that the maximum is numeric, not textual: stored values "9"
            // and "10" give 10, so the next number is 11. An empty table gives 0+1 = 1.
            qry = "select ISNULL(max(Convert(int, vch_no )),0)+1 from Tbl_transactions where vch_series='1'  and vch_type='Receipt'";
            txtvchno.Text = Convert.ToString(dl.intscalar(qry));

            qry = "select id,Name from Tbl_employee where code <>'0'";
            dt = dl.dts(qry);
            cmbclctnexec.DataSource = dt;
            cmbclctnexec.DisplayMember = "Name";
            cmbclctnexec.ValueMember = "Id";
            // Starts with no executive chosen; save stores 0 when the box text is empty.
            cmbclctnexec.SelectedIndex = -1;

            searchnum = 0;
            lbltransid.Text = "";
            txtnarration.Text = "";
            txtref.Text = "";
            txtbank.Text = "";
            txtcheckno.Text = "";
            lblcredit.Text = cls.decimals(0);
            lbldebit.Text = cls.decimals(0);
            rdbcash.Checked = true;
            credit = 0;
            debit = 0;
            // transclear clears the Dr/Cr box, so "Cr" is set after it. updateaccounts then loads
            // the credit-side account list.
            transclear();
            dr_cr = "";
            cmbdrcr.Text = "Cr";
            
            updateaccounts();
            txtref.Focus();

            // Covers the form being opened while a search result is pending, as well as a reset
            // that leaves one pending.
            if (ViewReceipt.search != 0)
            {
                edit_load();
            }
        }

        private void txtref_Validated(object sender, EventArgs e)
        {
            txtref.Text = cls.trim(txtref.Text);
        }

        private void txtvchno_Validated(object sender, EventArgs e)
        {
            txtcheckno.Text = cls.trim(txtcheckno.Text);
        }

        private void rdbcheck_CheckedChanged(object sender, EventArgs e)
        {
            checkrd();
            // checkrd has just cleared pdcflg, so the button text is reset to match.
            btnpdc.Text = "Enable PDC entry";
            btnpdc.Visible = true;
        }
        /// <summary>
        /// Every toggle clears the PDC flag and disables the cheque date. Only Check makes the
        /// cheque number editable and the bank box enabled. Cash also empties the cheque number but
        /// leaves the bank text as it is.
        /// </summary>
        public void checkrd()
        {
            pdcflg = 0;
            datepickercheck.Enabled = false;
            if (rdbcheck.Checked)
            {
                txtcheckno.ReadOnly = false;
                txtbank.Enabled = true;
            }
            else
            {
                txtcheckno.ReadOnly = true;
                txtbank.Enabled = false;
                txtcheckno.Text = "";
            }
        }

        private void rdbcash_CheckedChanged(object sender, EventArgs e)
        {
            checkrd();
            btnpdc.Visible = false;
        }

        private void btnadd_Click(object sender, EventArgs e)
        {
            addtogrid();
        }
        /// <summary>
        /// Validates the entry row and appends it to dt_trans. After a Cr line, it pre-fills a
        /// balancing Dr line: for example, Cr 100 on a customer leaves the entry set to Dr, account
        /// id 6 and amount 100.00, so one more Enter balances the voucher.
        /// </summary>
        public void addtogrid()
        {
            // Convert.ToString turns a null SelectedValue into "", which is how an unselected
            // account is caught.
            string res = Convert.ToString(cmbaccount.SelectedValue);
            if (res == "")
            {
                string mag = "Please select account";
                string capt = "Can't Add";
                cls.warning_msg(mag, capt);
                cmbaccount.Focus();
            }
            else if (!float.TryParse(txtamnt.Text, out float amnt) || amnt == 0)
            {
                string mag = "Amount cannot be zero";
                string capt = "Can't Add";
                cls.warning_msg(mag, capt);
                txtamnt.Focus();
            }
            else
            {
                // The new row's index equals the old count, because Rows.Add appends at the end.
                int j = dt_trans.Rows.Count;
                dt_trans.Rows.Add();
                // Any text other than "Dr" is stored as "Cr", so a blank Dr/Cr box adds a credit
                // line.
                dt_trans.Rows[j][0] = cmbdrcr.Text == "Dr" ? "Dr" : "Cr";
                dt_trans.Rows[j][1] = cmbaccount.Text;
                dt_trans.Rows[j][2] = cmbaccount.SelectedValue;
                if (cmbdrcr.Text == "Dr")
                {
                    // The account's text and id are already copied into the row, so rebinding the
                    // list here, which clears the selection, does not affect the new line.
                    updateaccounts();
                    debit = debit + float.Parse(txtamnt.Text);
                    dt_trans.Rows[j][3] = cls.decimals(Convert.ToDecimal(txtamnt.Text));
                    dt_trans.Rows[j][4] = cls.decimals(Convert.ToDecimal(0));
                }
                else
                {
                    updateaccounts();
                    credit = credit + float.Parse(txtamnt.Text);
                    dt_trans.Rows[j][4] = cls.decimals(Convert.ToDecimal(txtamnt.Text));
                    dt_trans.Rows[j][3] = cls.decimals(Convert.ToDecimal(0));
                }
                gridtrans.DataSource = dt_trans;

                totdis();

                // Replaces the list that updateaccounts just bound with the ledger set from
                // select_ledgers, so the pre-selection of account id 6 below looks in that set.
                dt = dt = db.select_ledgers(0, 14, 0, "");
                cmbaccount.DataSource = dt;
                cmbaccount.DisplayMember = "Name";
                cmbaccount.ValueMember = "Id";

                // After a row is added the count is at least 1, so the choice rests on whether the
                // new line was a credit.
                if (dt_trans.Rows.Count  !=  0 && cmbdrcr.Text  ==  "Cr")
                {
                    cmbdrcr.Text = "Dr";
                    cmbaccount.SelectedValue = 6;
                    
                    // Proposes the whole credit total as the debit amount, passed through
                    // cls.decimals.
                    txtamnt.Text = cls.decimals(Convert.ToDecimal(lblcredit.Text));
                }
                else
                {
                    // After a debit line, the entry row is cleared for the next line.
                    transclear();
                }
                lblcrdr.Visible = false;
                cmbaccount.Focus();
            }
        }
        /// <summary>
        /// Binds cmbaccount to the list for the current Dr/Cr choice. The two queries split
        /// accounts on the same group and id test; the Cr branch also drops Inactive accounts. The
        /// selection is cleared, so any chosen account is lost.
        /// </summary>
        private void updateaccounts()
        {
            if (cmbdrcr.Text == "Dr")
            {
                qry = "select id,name from tblaccounts where grp='11' or grp ='13' or id=53  and status <>'Inactive'";
            }
            else
            {
                qry = "select id,name from tblaccounts where (grp<>'11' and grp <>'13' and id <>53) and status <>'Inactive'";
            }
            dtac = dl.dts(qry);
            cmbaccount.DataSource = dtac;
            cmbaccount.DisplayMember = "Name";
            cmbaccount.ValueMember = "Id";
            cmbaccount.SelectedIndex = -1;
        }
        /// <summary>
        /// Shows the running totals. save compares these two label strings, so balance is judged on
        /// the formatted text.
        /// </summary>
        public void totdis()
        {
            lblcredit.Text = cls.decimals(Convert.ToDecimal(credit));
            lbldebit.Text = cls.decimals(Convert.ToDecimal(debit));
        }

        private void txtamnt_Validated(object sender, EventArgs e)
        {
            // An empty box, or one that is no number (two dots), becomes 0 so that
            // Convert.ToDecimal has something to parse.
            if (!decimal.TryParse(txtamnt.Text, out _))
            {
                // cls.decimals then reformats the value, so the box always shows the same decimal
                // style as the grid.
                txtamnt.Text = "0";
            }
            txtamnt.Text = cls.decimals(Convert.ToDecimal(txtamnt.Text));
        }

        /// <summary>
        /// Control keys such as Backspace pass. Letters, minus signs and commas are dropped, so a
        /// negative amount cannot be typed, though more than one dot can be.
        /// </summary>
        private void txtamnt_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!(char.IsControl(e.KeyChar)) && !(char.IsDigit(e.KeyChar)) && e.KeyChar != '.')
            {
                e.Handled = true;
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            // Clears both edit flags first, so the next opening of the form starts a new receipt.
            searchnum = ViewReceipt.search = 0;
            Close();
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            save();
            searchnum = ViewReceipt.search = 0;
        }
        /// <summary>
        /// Checks the voucher, then saves it as new or as an update. The checks run in order:
        /// totals equal, at least one line, and for a cheque, number and bank filled; only the
        /// first failing one is shown. The new or update path is chosen by whether both edit flags
        /// are 0.
        /// </summary>
        public void save()
        {
            // Example: Cr 100 with Dr 100 gives "100.00" on both labels and passes; Cr 100 with Dr
            // 90 stops here.
            if (lblcredit.Text != lbldebit.Text)
            {
                string mag = "Invalid Entry";
                string capt = "Can't Save";
                cls.warning_msg(mag, capt);
                cmbdrcr.Focus();
            }
            else if (dt_trans.Rows.Count == 0)
            {
                string mag = "Blank Receipt cannot be saved";
                string capt = "Can't Save";
                cls.warning_msg(mag, capt);
                cmbdrcr.Focus();
            }
            else if (rdbcheck.Checked && txtcheckno.Text == "")
            {
                string mag = "Check number cannot be blank";
                string capt = "Can't Save";
                cls.warning_msg(mag, capt);
                txtcheckno.Focus();
            }
            else if (rdbcheck.Checked && txtbank.Text == "")
            {
                string mag = "Bank name cannot be blank";
                string capt = "Can't Save";
                cls.warning_msg(mag, capt);
                txtbank.Focus();
            }
            else
            {
                // A fresh transaction id is taken from cls.selecttransid. It is used only by the
                // new-receipt path, because the update path replaces it with lbltransid.
                transaction_id = cls.selecttransid();
                // Parses the formatted credit label; this becomes the printed amount.
                totamnt = float.Parse(lblcredit.Text);

                if (searchnum == 0 && ViewReceipt.search == 0)
                {
                    // Only a non-blank reference can clash, because of the refno <>'' test; blank
                    // references are never treated as duplicates.
                    qry = "select id from Tbl_Receipt where  RefNo='" + sqlstr(txtref.Text) + "' and refno <>''";
                    i = dl.intscalar(qry);
                    if (i > 0)
                    {
                        MessageBox.Show("Reference Allredy Exist");
                        txtref.Focus();
                        return;
                    }
                }


                if (searchnum == 0 && ViewReceipt.search == 0)
                {
                    string mag = "Do you want to Save?";
                    string capt = "Save";
                    DialogResult res;
                    res = cls.Question_msg(mag, capt);

                    if (res == DialogResult.No)
                    {
                        return;
                    }
                    // Each line is written with the same voucher number, date and transaction id,
                    // so they form one voucher.
                    invdate = datePickervch.Value;
                    for (int j = 0; j < dt_trans.Rows.Count; j++)
                    {
                        dr_cr = dt_trans.Rows[j][0].ToString();
                        account = Convert.ToInt32(dt_trans.Rows[j][2].ToString());
                        // Cr lines take their amount from column 4 and Dr lines from column 3.
                        // Because the loop overwrites creditacnt and debitacnt, each ends up
                        // holding the account of the last line of its side, and those are the
                        // accounts stored in the details and PDC rows.
                        if (dr_cr == "Cr")
                        {
                            amount = float.Parse(dt_trans.Rows[j][4].ToString());
                            dr_cr = "C";
                            creditacnt = account;
                            party = account;
                            customer = dt_trans.Rows[j][1].ToString();
                            custid = account;
                        }
                        else
                        {
                            amount = float.Parse(dt_trans.Rows[j][3].ToString());
                            dr_cr = "D";
                            debitacnt = account;
                        }

                        // An empty executive box stores 0; otherwise the bound employee id is
                        // stored.
                        if (cmbclctnexec.Text == "")
                        {
                            collectionexecu = 0;
                        }
                        else
                        {
                            collectionexecu = Convert.ToInt32(cmbclctnexec.SelectedValue);
                        }
                        ac_id = (Convert.ToInt32(account));
                        // Group and primary group are looked up per account and stored with each
                        // transaction line.
                        grp_id = cls.parent_grps(ac_id);
                        primary_grp_id = cls.primary_grps(grp_id);
                        vch_type = "Receipt";
                        sts = "";
                        if (pdcflg == 1)
                        {
                            sts = "PDC";
                        }
                        // Dates go into the SQL as MM/dd/yyyy text, both here and in the insert
                        // statements below.
                        i = Convert.ToInt32(db.insert_transactions(vch_type, 1, txtvchno.Text, ac_id, dr_cr, amount, txtnarration.Text, grp_id, primary_grp_id, invdate.ToString("MM/dd/yyyy"), transaction_id, sts, Home.fyid));

                        qry = "insert into Tbl_Receipt values ('" + sqlstr(txtvchno.Text) + "','" + sqlstr(txtref.Text) + "','" + account + "','" + dr_cr + "','" + invdate.ToString("MM/dd/yyyy") + "','" + sqlstr(txtnarration.Text) + "','" + amount + "','" + transaction_id + "','" + collectionexecu + "','" + sqlstr(dt_trans.Rows[j][1].ToString()) + "')";
                        i = dl.excQry(qry);
                    }

                    // One summary row per voucher. The totals are the label texts with thousands
                    // separators removed, together with the current counter, user, day, shift and
                    // location from Home.
                    qry = "insert into Tbl_receiptdetails values ('" + invdate.ToString("MM/dd/yyyy") + "','" + debitacnt + "','" + lbldebit.Text.Replace(",", "") + "','" + creditacnt + "','" + lblcredit.Text.Replace(",", "") + "','" + sqlstr(txtvchno.Text) + "','" + transaction_id + "','" + Home.counter + "','" + Home.userid + "','" + sqlstr(txtref.Text) + "','" + Home.dayid + "','" + Home.shiftid + "','" + Home.location + "','1','"+sqlstr(txtvchno.Text)+"')";
                    i = dl.excQry(qry);
          
                    // Links the transaction id to the voucher number; the delete path removes this
                    // row again.
                    qry = "insert into Tbl_Transactionid values ('" + transaction_id + "','" + sqlstr(txtvchno.Text) + "')";
                    i = dl.excQry(qry);

                    if (rdbcheck.Checked)
                    {
                        // A cheque receipt adds one Tbl_pdc row with status Pending, the PDC flag,
                        // the full credit total and the last credit and debit accounts.
                        qry = "Insert into Tbl_pdc values ('" + sqlstr(txtcheckno.Text) + "','" + sqlstr(txtbank.Text) + "','" + datepickercheck.Value.ToString("MM/dd/yyyy") + "','" + lblcredit.Text.Replace(",", "") + "','" + transaction_id + "','"+sqlstr(txtvchno.Text)+"','" + sqlstr(txtref.Text) + "','Pending','" + pdcflg + "','Receipt','" + datePickervch.Value.ToString("MM/dd/yyyy") + "','" + creditacnt + "','1900-01-01','" + debitacnt + "')";
                        i = dl.excQry(qry);
                    }

                    // i holds only the result of the last statement run: the Tbl_pdc insert for a
                    // cheque, otherwise the Tbl_Transactionid insert.
                    if (i != 0)
                    {
                        MessageBox.Show("Saved Succussfully");
                        mag = "Do you want to Print?";
                        capt = "Print";
                        res = cls.Question_msg(mag, capt);
                        if (res == DialogResult.Yes)
                        {
                            print();
                        }
                    }
                    else
                    {
                        MessageBox.Show("Failed To Save");
                    }
                    ViewReceipt.search = 0;
                    searchno = 0;

                    // The form is reset whether the save succeeded or failed.
                    loads();
                }
                else
                {
                    string mag = "Do you want to Upate?";
                    string capt = "Update";
                    DialogResult res;
                    res = cls.Question_msg(mag, capt);

                    if (res == DialogResult.No)
                    {
                        return;
                    }
                    // Uses the loaded receipt's day and shift for the rewritten details row. They
                    // are put back only after a successful update, and loads also restores them.
                    if (editdayid != 0 && editshiftid != 0)
                    {
                        Home.dayid = editdayid;
                        Home.shiftid = editshiftid;
                    }
                    // The update replaces every row under lbltransid; the Tbl_Transactionid row
                    // from the first save is not touched and keeps the same id.
                    qry = "delete from Tbl_Receipt where Transactionid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    qry = "delete from Tbl_receiptdetails where transactionid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    qry = "delete from Tbl_pdc where Transid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);

                    qry = "delete from Tbl_Transactions where Trans_id ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);

                    // Reuses the original transaction id so that the reinserted rows stay under
                    // the same voucher.
                    transaction_id = Convert.ToInt32(lbltransid.Text);
                    invdate = datePickervch.Value;
                    for (int j = 0; j < dt_trans.Rows.Count; j++)
                    {
                        dr_cr = dt_trans.Rows[j][0].ToString();
                        account = Convert.ToInt32(dt_trans.Rows[j][2].ToString());
                        if (dr_cr == "Cr")
                        {
                            amount = float.Parse(dt_trans.Rows[j][4].ToString());
                            dr_cr = "C";
                            creditacnt = account;
                            party = account;
                            customer = dt_trans.Rows[j][1].ToString();
                            custid = account;
                        }
                        else
                        {
                            amount = float.Parse(dt_trans.Rows[j][3].ToString());
                            dr_cr = "D";
                            debitacnt = account;
                        }

                        if (cmbclctnexec.Text == "")
                        {
                            collectionexecu = 0;
                        }
                        else
                        {
                            collectionexecu = Convert.ToInt32(cmbclctnexec.SelectedValue);
                        }

                        ac_id = (Convert.ToInt32(account));
                        grp_id = cls.parent_grps(ac_id);
                        primary_grp_id = cls.primary_grps(grp_id);
                        vch_type = "Receipt";
                        // For a line on account id 6, particular takes the Particulars of the line
                        // before it, or of the line after it when it is the first line.
                        if (dt_trans.Rows[j][2].ToString() == "6")
                        {
                            if (j > 0)
                            {
                                particular = dt_trans.Rows[(j - 1)][1].ToString();
                            }
                            else
                            {
                                particular = dt_trans.Rows[(j + 1)][1].ToString();
                            }
                        }
                        sts = "";
                        if (pdcflg == 1)
                        {
                            sts = "PDC";
                        }
                        i = Convert.ToInt32(db.insert_transactions(vch_type, 1, txtvchno.Text, ac_id, dr_cr, amount, txtnarration.Text, grp_id, primary_grp_id, invdate.ToString("MM/dd/yyyy"), transaction_id, sts, Home.fyid));

                        qry = "insert into Tbl_Receipt values ('" + sqlstr(txtvchno.Text) + "','" + sqlstr(txtref.Text) + "','" + account + "','" + dr_cr + "','" + invdate.ToString("MM/dd/yyyy") + "','" + sqlstr(txtnarration.Text) + "','" + amount + "','" + transaction_id + "','" + collectionexecu + "','" + sqlstr(dt_trans.Rows[j][1].ToString()) + "')";
                        i = dl.excQry(qry);
                    }

                    qry = "insert into Tbl_receiptdetails values ('" + invdate.ToString("MM/dd/yyyy") + "','" + debitacnt + "','" + lbldebit.Text.Replace(",", "") + "','" + creditacnt + "','" + lblcredit.Text.Replace(",", "") + "','" + sqlstr(txtvchno.Text) + "','" + transaction_id + "','" + Home.counter + "','" + Home.userid + "','" + sqlstr(txtref.Text) + "','" + Home.dayid + "','" + Home.shiftid + "','" + Home.location + "','1','"+sqlstr(txtvchno.Text)+"')";
                    i = dl.excQry(qry);

                    if (rdbcheck.Checked)
                    {
                        qry = "Insert into Tbl_pdc values ('" + sqlstr(txtcheckno.Text) + "','" + sqlstr(txtbank.Text) + "','" + datepickercheck.Value.ToString("MM/dd/yyyy") + "','" + lblcredit.Text.Replace(",", "") + "','" + transaction_id + "','"+sqlstr(txtvchno.Text)+"','" + sqlstr(txtref.Text) + "','Pending','" + pdcflg + "','Receipt','" + datePickervch.Value.ToString("MM/dd/yyyy") + "','" + creditacnt + "','1900-01-01','" + debitacnt + "')";
                        i = dl.excQry(qry);
                    }

                    // As in the new path, success is judged by the last statement run.
                    if (i != 0)
                    {
                        MessageBox.Show("Updated");
                        mag = "Do you want to Print?";
                        capt = "Print";
                        res = cls.Question_msg(mag, capt);
                        if (res == DialogResult.Yes)
                        {
                            print();
                        }
                        searchno = ViewReceipt.search = 0;
                        Home.dayid = Home.tmpdayid;
                        Home.shiftid = Home.tmpshiftid;
                        loads();
                    }
                    else
                    {
                        MessageBox.Show("Failed To Update");
                    }
                }
            }
        }
        /// <summary>
        /// Resets the entry row to amount 0 and no selection in either combo box.
        /// </summary>
        public void transclear()
        {
            txtamnt.Text = cls.decimals(Convert.ToDecimal(0));
            cmbaccount.SelectedIndex = -1;
            cmbdrcr.SelectedIndex = -1;
        }

        /// <summary>
        /// Moves a grid line back into the entry fields for correction: its amount is subtracted
        /// from the matching running total and the row is removed.
        /// </summary>
        private void gridtrans_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                cmbdrcr.Text = dt_trans.Rows[e.RowIndex][0].ToString();
                cmbaccount.SelectedValue = dt_trans.Rows[e.RowIndex][2].ToString();
                if (cmbdrcr.Text == "Dr")
                {
                    debit = debit - float.Parse(dt_trans.Rows[e.RowIndex][3].ToString());
                    txtamnt.Text = dt_trans.Rows[e.RowIndex][3].ToString();
                }
                else
                {
                    credit = credit - float.Parse(dt_trans.Rows[e.RowIndex][4].ToString());
                    txtamnt.Text = dt_trans.Rows[e.RowIndex][4].ToString();
                }
                // The rows were added without AcceptChanges, so Delete removes them from the table
                // outright, and the row indices stay in step with the grid.
                DataRow dr = dt_trans.Rows[e.RowIndex];
                dr.Delete();
                gridtrans.DataSource = dt_trans;
                totdis();
            }
        }

        private void txtnarration_Validated(object sender, EventArgs e)
        {
            txtnarration.Text = cls.trim(txtnarration.Text);
        }

        /// <summary>
        /// Opens the search dialog modally. edit_load then does nothing unless searchnum or
        /// ViewReceipt.search is nonzero after the dialog closes.
        /// </summary>
        private void Btnsearch_Click(object sender, EventArgs e)
        {
            Form search = new ViewReceipt();
            search.ShowDialog();
            search.Close();
            edit_load();
        }
        /// <summary>
        /// Rebuilds the form from edit_trans. Row 0 supplies the header fields, and every row
        /// becomes a grid line: column 3 is the account id, 4 the name, 5 D or C, and 6 the amount.
        /// Totals are recomputed from zero, so the labels match the loaded lines.
        /// </summary>
        public void edit_load()
        {
            credit = 0;
            debit = 0;
            if (searchnum != 0 || ViewReceipt.search != 0)
            {
                transclear();
                dt_trans.Rows.Clear();
                for (int j = 0; j < edit_trans.Rows.Count; j++)
                {
                    if (j == 0)
                    {
                        // Row 0 columns: 7 executive, 0 voucher number, 2 date, 1 reference.
                        cmbclctnexec.SelectedValue = edit_trans.Rows[j][7];
                        txtvchno.Text = edit_trans.Rows[j][0].ToString();
                        datePickervch.Value = Convert.ToDateTime(edit_trans.Rows[j][2]);
                        txtref.Text = edit_trans.Rows[j][1].ToString();

                        // The wide layout holds 8 cheque number, 9 bank, 10 cheque date, 11
                        // narration and 12 PDC flag; the narrow layout holds the narration at 8.
                        if (edit_trans.Columns.Count >9)
                        {
                            txtbank.Text = edit_trans.Rows[j][9].ToString();
                            txtcheckno.Text = edit_trans.Rows[j][8].ToString();
                            // Setting Checked raises CheckedChanged only when it changes the
                            // button, and checkrd then resets pdcflg to 0 and disables the cheque
                            // date picker. The PDC state below is therefore set after this, never
                            // before it, for either stored flag.
                            if (txtcheckno.Text != "")
                            {
                                rdbcheck.Checked = true;
                            }
                            else
                            {
                                rdbcash.Checked = true;
                            }
                            txtnarration.Text = edit_trans.Rows[j][11].ToString();
                            if (Convert.ToInt32(edit_trans.Rows[j][12]) == 1)
                            {
                                pdcflg = Convert.ToInt32(edit_trans.Rows[j][12]);
                                if (pdcflg == 1)
                                {
                                    datepickercheck.Enabled = true;
                                    btnpdc.Text = "Disable PDC entry";
                                }
                                else
                                {
                                    datepickercheck.Enabled = false;
                                    btnpdc.Text = "Enable PDC entry";
                                }

                                // The stored cheque date is loaded only for a PDC receipt;
                                // otherwise the picker keeps its previous value.
                                datepickercheck.Value = Convert.ToDateTime(edit_trans.Rows[j][10]);
                            }
                            else
                            {
                                pdcflg = 0;
                                datepickercheck.Enabled = false;
                                btnpdc.Text = "Enable PDC entry";
                            }
                            txtnarration.Text = edit_trans.Rows[j][11].ToString();
                        }
                        else
                        {
                            txtnarration.Text = edit_trans.Rows[j][8].ToString();
                        }
                        // ViewReceipt.search holds the transaction id, which the update and delete
                        // paths use through this label.
                        lbltransid.Text = ViewReceipt.search.ToString();
                        qry = "select dayid,shiftid from Tbl_receiptdetails where transactionid='" + lbltransid.Text + "'";
                        DataTable dtz = new DataTable();
                        dtz = dl.dts(qry);
                        // Requires a details row for the transaction; the saved day and shift are
                        // used when the update rewrites the receipt.
                        editdayid = Convert.ToInt32(dtz.Rows[0][0]);
                        editshiftid = Convert.ToInt32(dtz.Rows[0][1]);
                    }
                    // Local i hides the field of the same name within this loop.
                    int i = dt_trans.Rows.Count;
                    dt_trans.Rows.Add();
                    dt_trans.Rows[i][1] = edit_trans.Rows[j][4];
                    dt_trans.Rows[i][2] = edit_trans.Rows[j][3];
                    string str = edit_trans.Rows[j][5].ToString();
                    if (str == "D")
                    {
                        dt_trans.Rows[i][0] = "Dr";
                        dt_trans.Rows[i][3] = cls.decimals(Convert.ToDecimal(edit_trans.Rows[j][6].ToString()));
                        dt_trans.Rows[i][4] = cls.decimals(Convert.ToDecimal(0));
                        debit = debit + float.Parse(edit_trans.Rows[j][6].ToString());
                    }
                    else
                    {
                        dt_trans.Rows[i][0] = "Cr";
                        dt_trans.Rows[i][4] = cls.decimals(Convert.ToDecimal(edit_trans.Rows[j][6].ToString()));
                        dt_trans.Rows[i][3] = cls.decimals(Convert.ToDecimal(0));
                        credit = credit + float.Parse(edit_trans.Rows[j][6].ToString());
                        // Cr lines set the party that the slip prints; with several credit lines,
                        // the last one wins.
                        party = Convert.ToInt32(edit_trans.Rows[j][3]);
                        customer = edit_trans.Rows[j][4].ToString();
                        custid = party;
                    }
                }
                // The printed amount is the credit total.
                totamnt = credit;
                totdis();
                cmbdrcr.Focus();
                gridtrans.DataSource = dt_trans;
                gridtrans.Columns[2].Visible = false;
                gridtrans.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                gridtrans.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                gridtrans.EnableHeadersVisualStyles = false;
                gridtrans.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.CornflowerBlue;
                foreach (DataGridViewColumn col in gridtrans.Columns)
                {
                    col.SortMode = DataGridViewColumnSortMode.NotSortable; //Sort disable
                }
            }
        }

        private void btnnew_Click(object sender, EventArgs e)
        {
            ViewReceipt.search = 0;
            searchno = 0;
            loads();
        }

        /// <summary>
        /// Deletes the voucher under lbltransid from all five tables. Success is judged by the
        /// count from the last delete, on Tbl_Transactions. Every delete runs even when lbltransid
        /// is empty, as it is after loads.
        /// </summary>
        private void Btndelete_Click(object sender, EventArgs e)
        {
            string mag = "Do you want to Delete?";
            string capt = "Close";
            DialogResult res;
            res = cls.Question_msg(mag, capt);

            if (res == DialogResult.No)
            {
                cmbdrcr.Focus();
            }
            else
            {
                qry = "delete from Tbl_Receipt where Transactionid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_receiptdetails where transactionid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_pdc where Transid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_Transactionid where Transid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);

                qry = "delete from Tbl_Transactions where Trans_id ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);

                if (i > 0)
                {
                    MessageBox.Show("deleted Succussfully");
                    ViewReceipt.search = 0;
                    loads();
                }
                else
                {
                    MessageBox.Show("Failed to delete");
                }
            }
        }

        /// <summary>
        /// KeyPreview is set on the form, so Escape closes it whichever control has focus, clearing
        /// the edit flags as Close does.
        /// </summary>
        private void Receipts_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                searchnum = ViewReceipt.search = 0;
                Close();
            }
        }

        /// <summary>
        /// Toggles the post-dated state; the cheque date can be edited only while the flag is 1.
        /// The button is visible only for cheque receipts.
        /// </summary>
        private void btnpdc_Click(object sender, EventArgs e)
        {
            if (pdcflg == 0)
            {
                pdcflg = 1;
                datepickercheck.Enabled = true;
                btnpdc.Text = "Disable PDC entry";
            }
            else
            {
                pdcflg = 0;
                datepickercheck.Enabled = false;
                btnpdc.Text = "Enable PDC entry";
            }
        }

        private void txtbank_KeyDown(object sender, KeyEventArgs e)
        {
        }

        private void txtref_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                datePickervch.Focus();
            }
        }

        /// <summary>
        /// Enter moves through reference, date, Dr/Cr, account and amount. Reaching Dr/Cr resets it
        /// to "Cr", so each voucher starts with its credit line.
        /// </summary>
        private void datePickervch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                cmbdrcr.Focus();
                cmbdrcr.Text = "Cr";
            }
        }

        private void cmbdrcr_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                cmbaccount.Focus();
            }
        }

        private void cmbaccount_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Enter on a blank Dr/Cr and account skips to the narration, which marks the end
                // of line entry.
                if (cmbdrcr.Text == "" && cmbaccount.Text == "")
                {
                    txtnarration.Focus();
                }
                else
                {
                    txtamnt.Focus();
                }
            }
        }

        private void txtamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Enter on the amount adds the line, just as the Add button does.
                addtogrid();
            }
        }

        private void txtnarration_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                cmbclctnexec.Focus();
            }
        }

        private void cmbclctnexec_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Enter on the executive box saves, completing the narration-to-executive keyboard
                // path.
                save();
            }
        }

        private void txtcheckno_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                txtbank.Focus();
            }
        }

        private void datepickercheck_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                txtnarration.Focus();
            }
        }

        private void gridtrans_UserDeletedRow(object sender, DataGridViewRowEventArgs e)
        {
            // Rebinds the grid to dt_trans after a row is deleted by the user.
            gridtrans.DataSource = dt_trans;
        }

        private void gridtrans_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            rowno = e.RowIndex;
        }

        /// <summary>
        /// Removes the clicked line and subtracts its amount from the matching total. The bounds
        /// test ignores a header click (-1) and a stale index left by an earlier delete.
        /// </summary>
        public void deleterow()
        {
            if (rowno >= 0 && rowno < dt_trans.Rows.Count)
            {
                if (dt_trans.Rows[rowno][0].ToString() == "Dr")
                {
                    debit = debit - float.Parse(dt_trans.Rows[rowno][3].ToString());
                }
                else
                {
                    credit = credit - float.Parse(dt_trans.Rows[rowno][4].ToString());
                }
                DataRow dr = dt_trans.Rows[rowno];
                dr.Delete();
                gridtrans.DataSource = dt_trans;
                totdis();
            }
        }

        private void gridtrans_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                deleterow();
            }
        }

        /// <summary>
        /// Rejects a voucher date before the financial year start or after its end and resets it to
        /// now. For example, with a year starting 01/04, a date of 31/03 gives cmp &gt; 0 and is
        /// reset.
        /// </summary>
        private void datePickervch_Validated(object sender, EventArgs e)
        {
            int cmp;
            string fydate = cls.fydate();
            cmp = DateTime.Compare(Convert.ToDateTime(fydate), datePickervch.Value);
            if (cmp > 0)
            {
                string mag = "Date must be with in the financial year";
                string capt = "";
                cls.warning_msg(mag, capt);
                datePickervch.Value = System.DateTime.Now;
            }
            else
            {
                fydate = cls.fydateend();
                cmp = DateTime.Compare(Convert.ToDateTime(fydate), datePickervch.Value);
                if (cmp < 0)
                {
                    string mag = "Date must be with in the financial year";
                    string capt = "";
                    cls.warning_msg(mag, capt);
                    datePickervch.Value = System.DateTime.Now;
                }
            }
        }

        /// <summary>
        /// Opens the drop-down on any typed key, so the list shows while the user types.
        /// </summary>
        private void cmbaccount_KeyPress(object sender, KeyPressEventArgs e)
        {
            cmbaccount.DroppedDown = true;
        }

        /// <summary>
        /// Shows the chosen account's balance. A positive value is shown as Cr and any other as Dr
        /// with the sign flipped: -250 shows "Dr  250.00". A null selection converts to account id
        /// 0.
        /// </summary>
        private void cmbaccount_Validated(object sender, EventArgs e)
        {
            lblcrdr.Text = cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(cmbaccount.SelectedValue))));
            if (float.Parse(lblcrdr.Text)>0)
            {
                lblcrdr.Text = "Cr  " + lblcrdr.Text;
            }
            else
            {
                lblcrdr.Text = "Dr  " + cls.decimals((Convert.ToDecimal(lblcrdr.Text) * -1));
            }
            // The label is shown only while an account name is in the box.
            if (cmbaccount.Text=="")
            {
                lblcrdr.Visible = false;
            }
            else
            {
                lblcrdr.Visible = true;
            }
        }

        private void cmbdrcr_Validated(object sender, EventArgs e)
        {
            // Rebinds the account list for the new Dr/Cr side, which also clears the selected
            // account.
            updateaccounts();
        }

        private void btnprint_Click(object sender, EventArgs e)
        {
            print();
        }
        private void print()
        {
            // customer, custid and totamnt are set during save and edit_load, so the slip
            // reflects the last saved or loaded receipt.
            print("CASH  RECEIPT", customer, custid, totamnt, txtvchno.Text, datePickervch.Value);
        }
        /// <summary>
        /// Fills row 0 of the shared Inhouseaccount.dtdata and prints it: the voucher's title,
        /// party, amount and number (Payment prints its vouchers on this slip too).
        /// pd_PrintPagess reads its columns by index, so the column order here must match.
        /// </summary>
        internal void print(string title, string party, int partyid, float total, string vchno, DateTime date)
        {
            // The company query must return a row; columns 3 and 4 (Tel, Mob) are joined into the
            // Mob field.
            DataTable dt = new DataTable();
            Inhouseaccount.dtdata.Rows.Clear();
            Inhouseaccount.dtdata.Columns.Clear();
            Inhouseaccount.dtdata.Columns.Add("Company", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Address", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Mob", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Paidtype", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Date", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Customer", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Netamt", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Paid", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("footer", typeof(string));
            Inhouseaccount.dtdata.Columns.Add("Billno", typeof(string));
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dt = dl.dts(qry);
            Inhouseaccount.dtdata.Rows.Add();
            Inhouseaccount.dtdata.Rows[0][0] = dt.Rows[0][0];
            Inhouseaccount.dtdata.Rows[0][1] = dt.Rows[0][1];
            Inhouseaccount.dtdata.Rows[0][2] = ("" + dt.Rows[0][3] + "," + dt.Rows[0][4]);
            Inhouseaccount.dtdata.Rows[0][3] = title;
            Inhouseaccount.dtdata.Rows[0][4] = date.ToString("dd/MM/yyyy");
            Inhouseaccount.dtdata.Rows[0][5] = party;
            Inhouseaccount.dtdata.Rows[0][6] = cls.decimals(Convert.ToDecimal(total)) + " BD";
            // lblcrdr gets the party's balance negated; that is the value printed as the balance
            // amount.
            lblcrdr.Text = cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(partyid)) * -1);
            Inhouseaccount.dtdata.Rows[0][7] = lblcrdr.Text; 
            // The footer field holds the party account's adress column.
            Inhouseaccount.dtdata.Rows[0][8] = dl.excScalar("select adress from tblaccounts where id ='" + partyid + "'");
            Inhouseaccount.dtdata.Rows[0][9] = vchno;
            printreports();
        }
        private StreamReader streamToPrint;
        public Font printFont;
        public Font printFontitem;
        public Font printFontother;
        public Font printFonthead;
        public Font printFontaddress;
        public Font printFontmob;
        public Font printFontdelivery;
        public Font printFontotheritem;
        public PrintDocument pd;
        public float leftMargin;
        public float topMargin;
        public float bottomMargin;
        public float rightMargin;
        public float HmarginX;
        public float HmarginY;
        public float pageW;
        public float pageH;
        private float linesPerPage = 0;
        /// <summary>
        /// Prints one slip from Inhouseaccount.dtdata. It writes a one-line file next to the
        /// program and opens a reader on it, closed in finally. It takes the printer name from the
        /// first line of printerconfig.txt. Any exception, such as a missing config file, is shown
        /// in a message box.
        /// </summary>
        void printreports()
        {
            string filePath = "";
            filePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".txt");
            StreamWriter sw = new StreamWriter(filePath);
            sw.WriteLine("");
            sw.Close();
            // A new PrintDocument per call means only one PrintPage handler is attached.
            // HasMorePages is never set, so the slip is a single page.
            pd = new PrintDocument();
            try
            {
                streamToPrint = new StreamReader(filePath);
                try
                {
                    printFontotheritem = new System.Drawing.Font("Times New Roman", 9, System.Drawing.FontStyle.Bold);
                    printFonthead = new System.Drawing.Font("Times New Roman", 12, System.Drawing.FontStyle.Bold);
                    printFontaddress = new System.Drawing.Font("Lucida Console", 10, System.Drawing.FontStyle.Regular);
                    printFont = new System.Drawing.Font("Lucida Console", 13, System.Drawing.FontStyle.Regular);
                    printFontother = new System.Drawing.Font("Calibri", 11, System.Drawing.FontStyle.Regular);
                    printFontitem = new System.Drawing.Font("Calibri", 10, System.Drawing.FontStyle.Bold);
                    // Zero margins, so positions below are measured from the page edge.
                    Margins margins = new Margins(0, 0, 0, 0);
                    pd.DefaultPageSettings.Margins = margins;
                    StreamReader sr = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                    string teststr;
                    teststr = sr.ReadLine();
                    teststr = teststr.Replace("\n", "");
                    sr.Close();
                    string path1 = dl.excScalar(qry);
                    pd.PrinterSettings.PrinterName = teststr;
                    pd.PrintPage += new PrintPageEventHandler(pd_PrintPagess);
                    pd.Print();
                }
                finally
                {
                    streamToPrint.Close();
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Draws the slip top to bottom. Line j sits at topMargin + j times the height of
        /// printFont, whatever font draws it. topMargin and leftMargin are never assigned in this
        /// class, so they stay at 0.
        /// </summary>
        private void pd_PrintPagess(object sender, System.Drawing.Printing.PrintPageEventArgs ev)
        {
            string[] add = new string[2];

            int j = 0;
            float yPos = 0;
            string tex;

            linesPerPage = ev.MarginBounds.Height / printFontaddress.GetHeight(ev.Graphics);
            System.Drawing.Size sizeMax = new System.Drawing.Size(int.MaxValue, int.MinValue);

            //Print header///////////////////////////////////////////////////////////////////////////////////////
            j = 0;
            tex = Inhouseaccount.dtdata.Rows[0][0].ToString();
            System.Drawing.Size sizeOfText;
            int initcent;
            // Rough centring: x is (12 minus half the length) times 10 pixels, never below 0. A
            // 10-character name starts at x = 70.
            initcent = 12 - tex.Length / 2;
            if (initcent < 0) { initcent = 0; }
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, initcent * 10, yPos, new StringFormat());
            j++;
            tex = Inhouseaccount.dtdata.Rows[0][1].ToString().Replace("\r", "");
            add = tex.Split('\n');
            // Blank address lines are skipped. A line over 30 characters prints as its first 30,
            // then the rest on the next line; the rest is not split again.
            foreach (string line in add)
            {
                if (Convert.ToString(line) != "")
                {


                    if (line.Length > 30)
                    {
                        // Example: a 40-character line gives 15 - 20 = -5, clamped to 0, so it
                        // starts at x = 0. Its 10-character remainder gives 15 - 5 = 10, so it
                        // starts at x = 100.
                        initcent = 15 - line.Length / 2;
                        if (initcent < 0) { initcent = 0; }
                        tex = line.Substring(0, 30);
                        sizeOfText = TextRenderer.MeasureText(tex, printFontaddress, sizeMax);
                        yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(tex, printFontaddress, Brushes.Black, initcent * 10, yPos, new StringFormat());

                        j++;
                        initcent = 0;

                        tex = line.Substring(30, line.Length - 30);
                        initcent = 15 - tex.Length / 2;
                        if (initcent < 0) { initcent = 0; }
                        sizeOfText = TextRenderer.MeasureText(tex, printFontaddress, sizeMax);
                        yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(tex, printFontaddress, Brushes.Black, initcent * 10, yPos, new StringFormat());
                        j++;

                    }
                    else
                    {
                        tex = line;
                        initcent = 15 - line.Length / 2;
                        if (initcent < 0) { initcent = 0; }
                        sizeOfText = TextRenderer.MeasureText(tex, printFontaddress, sizeMax);
                        yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(tex, printFontaddress, Brushes.Black, initcent * 10, yPos, new StringFormat());
                        j++;
                    }

                }
            }
            tex = Inhouseaccount.dtdata.Rows[0][2].ToString().Replace("\r", "");
            sizeOfText = TextRenderer.MeasureText(tex, printFontaddress, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            // The phone line and the title are drawn at a fixed x of 70 rather than centred.
            ev.Graphics.DrawString(tex, printFontaddress, Brushes.Black, 70, yPos, new StringFormat());
            j++;


            tex = Inhouseaccount.dtdata.Rows[0][3].ToString().Replace("\r", "");
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 70, yPos, new StringFormat());
            j++;


            sizeOfText = TextRenderer.MeasureText("-------------------------------------------------", printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("-------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());
            j++;



            sizeOfText = TextRenderer.MeasureText("Date ", printFontother, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Date ", printFontother, Brushes.Black, leftMargin, yPos, new StringFormat());

            tex = Inhouseaccount.dtdata.Rows[0][4].ToString();
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            // Values sit at x = 90 on the same line as their captions, because j is advanced only
            // after both are drawn.
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 90, yPos, new StringFormat());
            j++;

            sizeOfText = TextRenderer.MeasureText("Receipt No ", printFontother, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Receipt No ", printFontother, Brushes.Black, leftMargin, yPos, new StringFormat());

            tex = Inhouseaccount.dtdata.Rows[0][9].ToString();
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 90, yPos, new StringFormat());

            // The double step leaves a blank line before the separator.
            j++;
            j++;


            sizeOfText = TextRenderer.MeasureText("-------------------------------------------------", printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("-------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());

            j++;


            j++;

            sizeOfText = TextRenderer.MeasureText("Recived From :", printFontaddress, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Recived From :", printFontaddress, Brushes.Black, leftMargin, yPos, new StringFormat());

            j++;

            tex = Inhouseaccount.dtdata.Rows[0][5].ToString().Replace("\r", "");
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            // The party name and amount are each drawn on their own line below their captions,
            // indented to x = 50.
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 50, yPos, new StringFormat());

            j++;


            sizeOfText = TextRenderer.MeasureText("Amount :", printFontaddress, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Amount :", printFontaddress, Brushes.Black, leftMargin, yPos, new StringFormat());

            j++;

            tex = Inhouseaccount.dtdata.Rows[0][6].ToString().Replace("\r", "");
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 50, yPos, new StringFormat());

            j++;


            sizeOfText = TextRenderer.MeasureText("-------------------------------------------------", printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("-------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());

            j++;



            sizeOfText = TextRenderer.MeasureText("Received By ", printFontother, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Received By ", printFontother, Brushes.Black, leftMargin, yPos, new StringFormat());

            sizeOfText = TextRenderer.MeasureText("Signature ", printFontother, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Signature By ", printFontother, Brushes.Black, 130, yPos, new StringFormat());



            // Three line steps leave room for a signature.
            j++;
            j++;
            j++;

            sizeOfText = TextRenderer.MeasureText("Balance Amount :", printFontaddress, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString("Balance Amount :", printFontaddress, Brushes.Black, leftMargin, yPos, new StringFormat());

            j++;

            tex = Inhouseaccount.dtdata.Rows[0][7].ToString().Replace("\r", "");
            sizeOfText = TextRenderer.MeasureText(tex, printFonthead, sizeMax);
            yPos = topMargin + (j) * printFont.GetHeight(ev.Graphics);
            ev.Graphics.DrawString(tex, printFonthead, Brushes.Black, 70, yPos, new StringFormat());
            j++;
        }

        /// <summary>
        /// Handles both the Name and Code buttons. Each call tests only rdbname.Checked, so the
        /// list ends up matching the final button state. Code mode lists only accounts with a
        /// non-blank code in custdetails, shown by that code.
        /// </summary>
        private void rdbname_CheckedChanged(object sender, EventArgs e)
        {
            if (rdbname.Checked)
            {
                if (cmbdrcr.Text == "Dr")
                {
                    qry = "select id,name from tblaccounts where grp='11' or grp ='13'";
                }
                else
                {
                    qry = "select id,name from tblaccounts where (grp<>'11' and grp <>'13')";
                }
                dt = dl.dts(qry);
                cmbaccount.DataSource = dt;
                cmbaccount.DisplayMember = "Name";
                cmbaccount.ValueMember = "Id";
            }
            else
            {
                if (cmbdrcr.Text == "Dr")
                {
                    qry = "select ac.id,cd.Code  from tblaccounts as ac left join custdetails as cd on ac.id=cd.custid  where (grp='11' or grp ='13') and Code <>'' and Code is not null";
                }
                else
                {
                    qry = "select ac.id,cd.Code  from tblaccounts as ac left join custdetails as cd on ac.id=cd.custid  where (grp<>'11' and grp <>'13') and Code <>'' and Code is not null";
                }
                dt = dl.dts(qry);
                cmbaccount.DataSource = dt;
                cmbaccount.DisplayMember = "Code";
                cmbaccount.ValueMember = "Id";
            }
        }
    }
}
