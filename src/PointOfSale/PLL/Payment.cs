/*
 * Records payment vouchers. The user builds Dr/Cr lines in the in-memory table dt_trans, which is
 * bound to gridtrans, and save writes them out once debit and credit balance. loads resets the
 * form, takes the next voucher number and fills the account and executive lists. addtogrid, the
 * grid double-click and deleterow change the float totals debit and credit together with the rows,
 * and totdis copies those totals to the labels that save compares. A nonzero static searchnum or
 * Viewpayment.search selects edit mode: edit_load rebuilds the lines from the static edit_trans,
 * and save then deletes the stored rows for lbltransid and inserts them again instead of creating
 * a new voucher. The KeyDown handlers move focus in entry order on Enter, ending in save.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Drawing;
using PointofSale.BLL;
using CrystalDecisions.CrystalReports.Engine;

namespace PointofSale.PLL
{
    public partial class Payment : Form
    {
        /// <summary>
        /// Helper object used here for message boxes, amount formatting, trimming, account group
        /// lookups, financial-year dates, account balances and new transaction ids.
        /// </summary>
        Module cls = new Module();
        /// <summary>
        /// Used only for insert_transactions, which writes one ledger row per voucher line.
        /// </summary>
        bussinesslayer db = new bussinesslayer();
        /// <summary>
        /// Runs raw SQL text: intscalar for single integers, dts for tables and excQry for
        /// statements whose integer result is checked.
        /// </summary>
        PointofSale.DAL.Datalayer dl = new PointofSale.DAL.Datalayer();
        /// <summary>
        /// Employee list bound to the collection executive combo in loads.
        /// </summary>
        DataTable dt = new DataTable();
        /// <summary>
        /// The voucher lines: Dr/Cr, Particulars, acid (hidden account id), Debit and Credit, all
        /// held as strings, with amounts formatted by cls.decimals; the columns are rebuilt in
        /// loads.
        /// </summary>
        DataTable dt_trans = new DataTable();
        /// <summary>
        /// Account list for cmbaccount, reloaded by updateaccounts whenever the Dr/Cr side changes.
        /// </summary>
        DataTable dtac = new DataTable();
        /// <summary>
        /// edit_load reads it by column index: 0 voucher no, 1 ref, 2 date, 3 account id, 4 account
        /// name, 5 D/C, 6 amount, 7 executive id; with more than 9 columns also 8 cheque no, 9
        /// bank, 10 cheque date, 11 narration, 12 PDC flag, otherwise 8 is the narration.
        /// </summary>
        public static DataTable edit_trans = new DataTable();
        DateTime invdate, checkdate;
        /// <summary>
        /// A nonzero value, like a nonzero Viewpayment.search, sends save down the update path;
        /// loads sets it back to 0.
        /// </summary>
        public static int searchnum = 0;
        /// <summary>
        /// pdcflg 1 marks a post-dated cheque; rowno is the last clicked grid row; party is the
        /// last debit account, which print uses; editdayid and editshiftid hold the stored day and
        /// shift of the voucher being edited.
        /// </summary>
        int i, pdcflg, transaction_id, party,
            searchno, primary_grp_id, grp_id, ac_id, account, collectionexecu, creditacnt, debitacnt, rowno, editdayid, editshiftid;
        /// <summary>
        /// qry is scratch text reused for every SQL statement in turn.
        /// </summary>
        string qry, dr_cr, bankname, checkno, narration, vch_type, particular, sts;
        /// <summary>
        /// Running totals kept in step with dt_trans rows; amount holds the current line's value
        /// during save.
        /// </summary>
        float credit, debit, amount;
        public Payment()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Doubles single quotes so text can sit inside a quoted SQL literal, e.g. it's becomes
        /// it''s; null is returned unchanged.
        /// </summary>
        private static string sqltext(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }
        private void Payment_Load(object sender, EventArgs e)
        {
            // All setup lives in loads so New, save and delete can reset the form the same way.
            loads();
        }
        public void loads()
        {
            // Clears the edited voucher's day and shift, and restores Home.dayid and Home.shiftid
            // from the tmp values, which the update path may have switched.
            editdayid = editshiftid = 0;
            Home.dayid = Home.tmpdayid;
            Home.shiftid = Home.tmpshiftid;
            lblcrdr.Visible = false;
            datepickercheck.Enabled = false;
            datepickercheck.Value = DateTime.Now.Date;
            datePickervch.Value = DateTime.Now.Date;
            // Rows and columns are both cleared because adding a column whose name already exists
            // throws, and loads runs again after each save, delete or New.
            dt_trans.Rows.Clear();
            dt_trans.Columns.Clear();
            dt_trans.Columns.Add("Dr/Cr", typeof(string));
            dt_trans.Columns.Add("Particulars", typeof(string));
            dt_trans.Columns.Add("acid", typeof(string));
            dt_trans.Columns.Add("Debit", typeof(string));
            dt_trans.Columns.Add("Credit", typeof(string));
            gridtrans.DataSource = dt_trans;
            // Indexes follow the column order just built: 3 is Debit, 4 is Credit.
            gridtrans.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            gridtrans.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            gridtrans.EnableHeadersVisualStyles = false;
            gridtrans.ColumnHeadersDefaultCellStyle.BackColor = Color.CornflowerBlue;
            // Sorting is turned off so grid row indexes stay equal to dt_trans row indexes, which
            // the double-click, cell-click and delete code use directly.
            foreach (DataGridViewColumn column in gridtrans.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            // acid stays in the table for save and print but is hidden from the user.
            gridtrans.Columns[2].Visible = false;
            // Next voucher number is the highest numeric Payment vch_no in series 1 plus one; with
            // no rows ISNULL gives 0, so the first voucher is 1, and after 41 comes 42.
            qry = "select ISNULL(max(Convert(int, vch_no )),0)+1 from Tbl_transactions where vch_series='1' and vch_type='Payment'";
            txtvchno.Text = Convert.ToString(dl.intscalar(qry));
            qry = "select id,Name from Tbl_employee where code <>'0'";
            dt = dl.dts(qry);
            cmbclctnexec.DataSource = dt;
            cmbclctnexec.DisplayMember = "Name";
            cmbclctnexec.ValueMember = "Id";
            // Starts with no executive chosen, so save sees an empty combo text unless the user
            // picks one.
            cmbclctnexec.SelectedIndex = -1;
            searchnum = 0;
            lbltransid.Text = "";
            txtnarration.Text = "";
            txtref.Text = "";
            txtbank.Text = "";
            txtcheckno.Text = "";
            lblcredit.Text = cls.decimals(0);
            lbldebit.Text = cls.decimals(0);
            // Changing this radio raises CheckedChanged, which runs checkrd and hides the PDC
            // button.
            rdbcash.Checked = true;
            credit = 0;
            debit = 0;
            transclear();
            dr_cr = "";
            txtref.Focus();
            // transclear has just emptied cmbdrcr, so this loads the non-Cr account list.
            updateaccounts();
            // Set when a voucher was picked to edit; edit_load then replaces the blank entry with
            // it.
            if (Viewpayment.search != 0)
            {
                edit_load();
            }
        }
        public void addtogrid()
        {
            string acnt,errMsg,status;
            // An unselected combo has a null SelectedValue, which Convert.ToString turns into an
            // empty string, so this catches a missing account.
            acnt = Convert.ToString(cmbaccount.SelectedValue);
            if (acnt == "")
            {
                errMsg = "Please select account";
                status = "Can't Add";
                cls.warning_msg(errMsg, status);
                cmbaccount.Focus();
            }
            else if (!float.TryParse(txtamnt.Text, out float amnt) || amnt == 0)
            {
                // Reached when the amount text does not parse as a float or parses to zero, e.g.
                // an empty box or 0.00.
                errMsg = "Amount cannot be zero";
                status = "Can't Add";
                cls.warning_msg(errMsg, status);
                txtamnt.Focus();
            }
            else
            {
                lblcrdr.Visible = false;
                // q is the index of the row about to be appended at the end.
                int q = dt_trans.Rows.Count;
                dt_trans.Rows.Add();
                // Any side other than exactly Dr, including a blank box, is stored as Cr.
                dt_trans.Rows[q][0] = cmbdrcr.Text == "Dr" ? "Dr" : "Cr";
                dt_trans.Rows[q][1] = cmbaccount.Text;
                dt_trans.Rows[q][2] = cmbaccount.SelectedValue;
                
                // The float total and the decimal-formatted cell both come from the same text, so
                // later subtractions in deleterow and the double-click take back what was added
                // here.
                if (cmbdrcr.Text == "Dr")
                {
                    debit = debit + float.Parse(txtamnt.Text);
                    dt_trans.Rows[q][3] = cls.decimals(Convert.ToDecimal(txtamnt.Text));
                    dt_trans.Rows[q][4] = cls.decimals(Convert.ToDecimal(0));
                }
                else
                {
                    credit = credit + float.Parse(txtamnt.Text);
                    dt_trans.Rows[q][4] = cls.decimals(Convert.ToDecimal(txtamnt.Text));
                    dt_trans.Rows[q][3] = cls.decimals(Convert.ToDecimal(0));
                }
                gridtrans.DataSource = dt_trans;
                totdis();
                // After a Dr line the form turns to the Cr side, reloads the Cr account list,
                // preselects account id 6 and offers the remaining difference; e.g. debits 500 and
                // credits 0 suggest 500.00.
                if (dt_trans.Rows.Count != 0 && cmbdrcr.Text == "Dr")
                {
                    cmbdrcr.Text = "Cr";
                    updateaccounts();
                    cmbaccount.SelectedValue = 6;
                    // The amount is only prefilled when debits are not below credits, so no
                    // negative amount is suggested.
                    if ((Convert.ToDecimal(lbldebit.Text) - Convert.ToDecimal(lblcredit.Text)) >= 0)
                    {
                        txtamnt.Text = cls.decimals(Convert.ToDecimal(lbldebit.Text) - Convert.ToDecimal(lblcredit.Text));
                    }
                }
                else if (dt_trans.Rows.Count != 0 && cmbdrcr.Text == "Cr")
                {
                    // Stays on Cr and reloads the list, which also clears the account choice, then
                    // offers any remaining difference.
                    updateaccounts();
                    if ((Convert.ToDecimal(lbldebit.Text) - Convert.ToDecimal(lblcredit.Text)) >= 0)
                    {
                        txtamnt.Text = cls.decimals(Convert.ToDecimal(lbldebit.Text) - Convert.ToDecimal(lblcredit.Text));
                    }
                }
                else
                {
                    // The row was just added, so this is reached only when the Dr/Cr box holds
                    // neither value, e.g. blank.
                    transclear();
                }
                cmbaccount.Focus();
            }
        }
        public void totdis()
        {
            // Copies the float totals to the labels that save compares and writes to the summary
            // row.
            lblcredit.Text = cls.decimals(Convert.ToDecimal(credit));
            lbldebit.Text = cls.decimals(Convert.ToDecimal(debit));
        }
        
        public void save()
        {
            string errMsg, status;
            // Compares formatted label text, so the voucher balances only when both totals format
            // to the same string, e.g. 500.00 and 500.00.
            if (lblcredit.Text != lbldebit.Text)
            {
                errMsg = "Invalid Entry";
                status = "Can't Save";
                cls.warning_msg(errMsg, status);
                cmbdrcr.Focus();
            }
            else if (dt_trans.Rows.Count == 0)
            {
                errMsg = "Blank Receipt cannot be saved";
                status = "Can't Save";
                cls.warning_msg(errMsg, status);
                cmbdrcr.Focus();
            }
            else if (rdbcheck.Checked && txtcheckno.Text == "")
            {
                errMsg = "Check number cannot be blank";
                status = "Can't Save";
                cls.warning_msg(errMsg, status);
                txtcheckno.Focus();
            }
            else if (rdbcheck.Checked && txtbank.Text == "")
            {
                errMsg = "Bank name cannot be blank";
                status = "Can't Save";
                cls.warning_msg(errMsg, status);
                txtbank.Focus();
            }
            else
            {
                // A new id is fetched on both paths; the update path then replaces it with the
                // stored id from lbltransid.
                transaction_id = cls.selecttransid();
                if (searchnum == 0 && Viewpayment.search == 0)
                {
                    if (searchnum == 0 && Viewpayment.search == 0)
                    {
                        // Reference numbers must be unique among payments; an empty reference is
                        // never matched because of refno <> ''.
                        qry = "select id from Tbl_payment where  RefNo='" + sqltext(txtref.Text) + "' and refno <>''";
                        i = dl.intscalar(qry);
                        if (i > 0)
                        {
                            MessageBox.Show("Reference Allredy Exist");
                            txtref.Focus();
                            return;
                        }
                    }
                    errMsg = "Do you want to Save?";
                    status = "Save";
                    DialogResult result1 = cls.Question_msg(errMsg, status);
                    if (result1 == DialogResult.No)
                    {
                        return;
                    }
                    // One date, read once, is written to every line of the voucher.
                    invdate = datePickervch.Value;
                    // Each line becomes one ledger row through insert_transactions and one
                    // Tbl_payment row; creditacnt and debitacnt end up holding the last Cr and
                    // last Dr accounts, which go into the summary row below.
                    for (int j = 0; j < dt_trans.Rows.Count; j++)
                    {
                        dr_cr = dt_trans.Rows[j][0].ToString();
                        account = Convert.ToInt32(dt_trans.Rows[j][2].ToString());
                        
                        if (dr_cr == "Cr")
                        {
                            amount = float.Parse(dt_trans.Rows[j][4].ToString());
                            // Grid sides Cr and Dr are stored as the codes C and D.
                            dr_cr = "C";
                            creditacnt = account;
                        }
                        else
                        {
                            amount = float.Parse(dt_trans.Rows[j][3].ToString());
                            dr_cr = "D";
                            debitacnt = account;
                            party = account;
                        }
                        if (cmbclctnexec.Text == "")
                        {
                            // With no executive chosen a new voucher stores executive 2; the
                            // update path stores 0 instead.
                            collectionexecu = 2;
                        }
                        else
                        {
                            collectionexecu = Convert.ToInt32(cmbclctnexec.SelectedValue);
                        }
                        ac_id = Convert.ToInt32(account);
                        // The account's parent group and primary group are looked up per line and
                        // written with the ledger row.
                        grp_id = cls.parent_grps(account);
                        primary_grp_id = cls.primary_grps(grp_id);
                        vch_type = "Payment";
                        sts = "";
                        // The PDC flag set by btnpdc marks every ledger line with status PDC.
                        if (pdcflg == 1)
                        {
                            sts = "PDC";
                        }
                        // Dates go into SQL as MM/dd/yyyy text.
                        i = Convert.ToInt32(db.insert_transactions(vch_type, 1, txtvchno.Text, ac_id,
                            dr_cr, amount, txtnarration.Text, grp_id, primary_grp_id, invdate.ToString("MM/dd/yyyy"), transaction_id, sts, Home.fyid));

                        qry = "insert into Tbl_payment values ('" + sqltext(txtvchno.Text) + "','" + sqltext(txtref.Text) + "'," +
                            "'" + account + "','" + dr_cr + "','" + invdate.ToString("MM/dd/yyyy") + "','" + sqltext(txtnarration.Text) + "'," +
                            "'" + amount + "','" + transaction_id + "','" + collectionexecu + "','" + sqltext(dt_trans.Rows[j][1].ToString()) + "')";
                        i = dl.excQry(qry);
                    }
                    // One summary row per voucher; commas are stripped from the label totals, so
                    // 1,250.00 is written as 1250.00.
                    qry = "insert into Tbl_paymentdetails values ('" + invdate.ToString("MM/dd/yyyy") + "','" + debitacnt + "'," +
                        "'" + lbldebit.Text.Replace(",", "") + "','" + creditacnt + "','" + lblcredit.Text.Replace(",", "") + "'," +
                        "'" + sqltext(txtvchno.Text) + "','" + transaction_id + "','" + sqltext(txtnarration.Text) + "'," +
                        "'" + Home.counter + "','" + Home.userid + "','','" + Home.dayid + "','" + Home.shiftid + "','" + Home.location + "','1','" + sqltext(txtvchno.Text) + "')";
                    i = dl.excQry(qry);
                    // Links the new transaction id to the voucher number.
                    qry = "insert into Tbl_Transactionid values ('" + transaction_id + "','" + sqltext(txtvchno.Text) + "')";
                    i = dl.excQry(qry);

                    // Cheque details are kept as a Pending Tbl_pdc row with the credit total, the
                    // PDC flag and both dates.
                    if (rdbcheck.Checked)
                    {
                        qry = "Insert into Tbl_pdc values ('" + sqltext(txtcheckno.Text) + "','" + sqltext(txtbank.Text) + "','" + datepickercheck.Value.ToString("MM/dd/yyyy") + "'," +
                            "'" + lblcredit.Text.Replace(",", "") + "','" + transaction_id + "','" + sqltext(txtvchno.Text) + "','" + sqltext(txtref.Text) + "'," +
                            "'Pending','" + pdcflg + "','Payment','" + datePickervch.Value.ToString("MM/dd/yyyy") + "','" + debitacnt + "','1900-01-01','"+creditacnt+"')";
                        i = dl.excQry(qry);
                    }
 
                    // i holds only the result of the last statement run: the Tbl_pdc insert for a
                    // cheque, otherwise the Tbl_Transactionid insert.
                    if (i != 0)
                    {
                        MessageBox.Show("Saved Succussfully");
                        errMsg = "Do you want to Print?";
                        status = "Print";
                        DialogResult result = cls.Question_msg(errMsg, status);
                        if (result == DialogResult.Yes)
                        {
                            print();
                        }
                        // Cleared so the loads call below starts a blank voucher instead of
                        // reloading this one.
                        Viewpayment.search = 0;
                        
                        // When formclose_flg is set the form closes after saving; execution still
                        // continues into loads.
                        if (Home.formclose_flg != 0)
                        {
                            this.Close();
                        }

                    }
                    else
                    {
                        MessageBox.Show("Failed To Save");
                    }
                    // Runs whether the save succeeded or failed, so the entered lines are cleared
                    // either way.
                    searchno = 0;
                    loads();
                }
                else
                {
                    errMsg = "Do you want to Upate?";
                    status = "Update";
                    DialogResult result1 = cls.Question_msg(errMsg, status);
                    if (result1 == DialogResult.No)
                    {
                        return;
                    }
                    // Uses the stored day and shift of the voucher being edited so its summary row
                    // keeps them.
                    if (editdayid != 0 && editshiftid != 0)
                    {
                        Home.dayid = editdayid; Home.shiftid = editshiftid;
                    }
                    // Update works by deleting every row stored under the transaction id and
                    // inserting the current lines again; Tbl_Transactionid is left as it is.
                    qry = "delete from Tbl_payment where Transactionid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    qry = "delete from Tbl_paymentdetails where transactionid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    qry = "delete from Tbl_pdc where Transid ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    qry = "delete from Tbl_Transactions where Trans_id ='" + lbltransid.Text + "'";
                    i = dl.excQry(qry);
                    invdate = datePickervch.Value;
                    // Reinserted rows keep the original transaction id, which must be the number
                    // held in lbltransid.
                    transaction_id = Convert.ToInt32(lbltransid.Text);
                    for (int j = 0; j < dt_trans.Rows.Count; j++)
                    {
                        dr_cr = dt_trans.Rows[j][0].ToString();
                        account = Convert.ToInt32(dt_trans.Rows[j][2].ToString());
                        if (dr_cr == "Cr")
                        {
                            amount = float.Parse(dt_trans.Rows[j][4].ToString());
                            dr_cr = "C";
                            creditacnt = account;
                        }
                        else
                        {
                            amount = float.Parse(dt_trans.Rows[j][3].ToString());
                            dr_cr = "D";
                            debitacnt = account;
                            party = account;
                        }
                        // With no executive chosen an updated voucher stores 0.
                        if (cmbclctnexec.Text == "")
                        {
                            collectionexecu = 0;
                        }
                        else
                        {
                            collectionexecu = Convert.ToInt32(cmbclctnexec.SelectedValue);
                        }
                        ac_id = Convert.ToInt32(account);
                        grp_id = cls.parent_grps(ac_id);
                        primary_grp_id = cls.primary_grps(grp_id);
                        vch_type = "Payment";
                        if (dt_trans.Rows[j][2].ToString() == "6")
                        {
                            if (j > 0)
                            {
                                particular = dt_trans.Rows[j - 1][1].ToString();
                            }
                            else
                            {
                                particular = dt_trans.Rows[j + 1][1].ToString();
                            }
                        }
                        sts = "";
                        if (pdcflg == 1)
                        {
                            sts = "PDC";
                        }
                        i = Convert.ToInt32(db.insert_transactions(vch_type, 1, txtvchno.Text, ac_id,
                            dr_cr, amount, txtnarration.Text, grp_id, primary_grp_id, invdate.ToString("MM/dd/yyyy"), transaction_id, sts, Home.fyid));

                        qry = "insert into Tbl_payment values ('" + sqltext(txtvchno.Text) + "','" + sqltext(txtref.Text) + "'," +
                            "'" + account + "','" + dr_cr + "','" + invdate.ToString("MM/dd/yyyy") + "','" + sqltext(txtnarration.Text) + "'," +
                            "'" + amount + "','" + transaction_id + "','" + collectionexecu + "','" + sqltext(dt_trans.Rows[j][1].ToString()) + "')";
                        i = dl.excQry(qry);
                    }
                    qry = "insert into Tbl_paymentdetails values ('" + invdate.ToString("MM/dd/yyyy") + "','" + debitacnt + "'," +
                        "'" + lbldebit.Text.Replace(",", "") + "','" + creditacnt + "','" + lblcredit.Text.Replace(",", "") + "'," +
                        "'" + sqltext(txtvchno.Text) + "','" + transaction_id + "','" + sqltext(txtnarration.Text) + "'," +
                        "'" + Home.counter + "','" + Home.userid + "','','" + Home.dayid + "','" + Home.shiftid + "','" + Home.location + "','1','" + sqltext(txtvchno.Text) + "')";
                    i = dl.excQry(qry);

                    if (rdbcheck.Checked)
                    {
                        qry = "Insert into Tbl_pdc values ('" + sqltext(txtcheckno.Text) + "','" + sqltext(txtbank.Text) + "','" + datepickercheck.Value.ToString("MM/dd/yyyy") + "'," +
                            "'" + lblcredit.Text.Replace(",", "") + "','" + transaction_id + "','" + sqltext(txtvchno.Text) + "','" + sqltext(txtref.Text) + "'," +
                            "'Pending','" + pdcflg + "','Payment','" + datePickervch.Value.ToString("MM/dd/yyyy") + "','" + debitacnt + "','1900-01-01','"+creditacnt+"')";
                        i = dl.excQry(qry);
                    }
 
                    if (i != 0)
                    {
                        MessageBox.Show("Updated");
                        errMsg = "Do you want to Print?";
                        status = "Print";
                        DialogResult result = cls.Question_msg(errMsg, status);
                        if (result == DialogResult.Yes)
                        {
                            print();
                        }
                        Viewpayment.search = 0;
                        searchno = 0;
                        // After a successful update the current day and shift are restored.
                        Home.dayid = Home.tmpdayid; Home.shiftid = Home.tmpshiftid;
                        if (Home.formclose_flg != 0)
                        {
                            this.Close();
                        }
                        // Runs only on success, so after a failed update the entered lines stay on
                        // screen.
                        loads();
                    }
                    else
                    {
                        MessageBox.Show("Failed To Update");
                    }
                }
            }
        }
        public void transclear()
        {
            // Resets only the line-entry fields; the lines in dt_trans and the totals are
            // untouched.
            txtamnt.Text = cls.decimals(0);
            cmbaccount.SelectedIndex = -1;
            cmbdrcr.SelectedIndex = -1;
            return;
        }
        public void edit_load()
        {
            // Totals are rebuilt from the loaded lines, so earlier values must not carry over.
            credit = 0;debit = 0;
            // Does nothing unless an edit was requested, e.g. after the search dialog closes with
            // no choice.
            if (searchnum != 0 || Viewpayment.search != 0)
            {
                transclear();
                dt_trans.Rows.Clear();
                for (int j = 0; j < edit_trans.Rows.Count; j++)
                {
                    // Header fields come from the first row; every row then adds one line.
                    if (j == 0)
                    {
                        cmbclctnexec.SelectedValue = edit_trans.Rows[j][7];
                        txtvchno.Text = edit_trans.Rows[j][0].ToString();
                        datePickervch.Value = Convert.ToDateTime(edit_trans.Rows[j][2]);
                        txtref.Text = edit_trans.Rows[j][1].ToString();
                        // More than 9 columns means the loaded row includes cheque fields;
                        // otherwise column 8 holds the narration.
                        if (edit_trans.Columns.Count >9)
                        {
                            txtbank.Text = edit_trans.Rows[j][9].ToString();
                            txtcheckno.Text = edit_trans.Rows[j][8].ToString();
                            txtnarration.Text = edit_trans.Rows[j][11].ToString();
                            // Setting a radio raises CheckedChanged, and checkrd clears pdcflg, so
                            // the PDC state is set only after this.
                            if (txtcheckno.Text != "")
                            {
                                rdbcheck.Checked = true;
                            }
                            else
                            {
                                rdbcash.Checked = true;
                            }
                            // A stored flag of 1 turns PDC entry on with the stored cheque date;
                            // any other flag turns it off here, since checking a radio button that
                            // is already checked raises no CheckedChanged.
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
                        // The search value itself is used as the transaction id of the voucher
                        // being edited.
                        lbltransid.Text = Viewpayment.search.ToString();
                        // The stored day and shift are kept so an update writes them back; a
                        // transaction with no summary row makes Rows[0] throw.
                        qry = "select dayid,shiftid from Tbl_paymentdetails where transactionid='" + lbltransid.Text + "'";
                        DataTable dtday = new DataTable();
                        dtday = dl.dts(qry);
                        editdayid = Convert.ToInt32(dtday.Rows[0][0]);
                        editshiftid = Convert.ToInt32(dtday.Rows[0][1]);
                        
                    }
                    // This local i hides the field of the same name inside the loop.
                    int i = dt_trans.Rows.Count;
                    dt_trans.Rows.Add();
                    dt_trans.Rows[i][1] = edit_trans.Rows[j][4];
                    dt_trans.Rows[i][2] = edit_trans.Rows[j][3];
                    string dr_cr = edit_trans.Rows[j][5].ToString();
                    // Any code other than D is loaded as a Cr line.
                    if (dr_cr == "D")
                    {
                        dt_trans.Rows[i][0] = "Dr";
                        dt_trans.Rows[i][3] = cls.decimals(Convert.ToDecimal(edit_trans.Rows[j][6].ToString()));
                        dt_trans.Rows[i][4] = cls.decimals(0);
                        debit = debit + float.Parse(edit_trans.Rows[j][6].ToString());
                        // The last debit account read becomes party for printing.
                        party = Convert.ToInt32(edit_trans.Rows[j][3]);
                    }
                    else
                    {
                        dt_trans.Rows[i][0] = "Cr";
                        dt_trans.Rows[i][4] = cls.decimals(Convert.ToDecimal(edit_trans.Rows[j][6].ToString()));
                        dt_trans.Rows[i][3] = cls.decimals(0);
                        credit = credit + float.Parse(edit_trans.Rows[j][6].ToString());
                    }
                }
                totdis();
                cmbdrcr.Focus();
                // The grid is rebound, and the column styles set in loads are applied again to the
                // rebound columns.
                gridtrans.DataSource = dt_trans;
                gridtrans.Columns[2].Visible = false;
                gridtrans.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                gridtrans.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                gridtrans.EnableHeadersVisualStyles = false;
                gridtrans.ColumnHeadersDefaultCellStyle.BackColor = Color.CornflowerBlue;
                foreach (DataGridViewColumn column in gridtrans.Columns)
                {
                    column.SortMode = DataGridViewColumnSortMode.NotSortable;
                }
            }
        }
        private void btnnew_Click(object sender, EventArgs e)
        {
            // Clears the edit flag before loads so a blank voucher is shown.
            Viewpayment.search=0;
            searchno = 0;
            loads();

        }
        private void Btndelete_Click(object sender, EventArgs e)
        {
            string errMsg = "Do you want to Delete?";
            string status = "Close";
            DialogResult result = cls.Question_msg(errMsg, status);
            if (result == DialogResult.No)
            {
                cmbdrcr.Focus();
            }
            else
            {
                // Deletes every row stored under the transaction id, including the id link in
                // Tbl_Transactionid.
                qry = "delete from Tbl_payment where Transactionid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_paymentdetails where transactionid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_pdc where Transid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_Transactionid where Transid ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                qry = "delete from Tbl_Transactions where Trans_id ='" + lbltransid.Text + "'";
                i = dl.excQry(qry);
                // Success is judged only by the last delete, so it needs at least one ledger row
                // removed.
                if (i > 0)
                {
                    MessageBox.Show("deleted Succussfully");
                    Viewpayment.search = 0;
                    if (Home.formclose_flg != 0)
                    {
                        this.Close();
                    }
                    loads();
                }
                else
                {
                    MessageBox.Show("Failed to delete");
                }


            }
        }
        private void Btnsearch_Click(object sender, EventArgs e)
        {
            
            // Modal, so edit_load runs only after the user leaves the search window.
            Form frm2 = new Viewpayment();
            frm2.ShowDialog();
            frm2.Close();
            edit_load();
           
        }
        private void gridtrans_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Header double-clicks give -1 and are ignored.
            if (e.RowIndex >= 0)
            {
                // Moves the line back into the entry fields: side, then its account list, account
                // and amount, so the user can change it and add it again.
                cmbdrcr.Text = dt_trans.Rows[e.RowIndex][0].ToString();
                updateaccounts();
                cmbaccount.SelectedValue = dt_trans.Rows[e.RowIndex][2].ToString();
                if (cmbdrcr.Text == "Dr")
                {
                    // Takes the line's amount out of the running total before the row is removed,
                    // keeping the labels balanced with the table.
                    debit = debit - float.Parse(dt_trans.Rows[e.RowIndex][3].ToString());
                    txtamnt.Text = dt_trans.Rows[e.RowIndex][3].ToString();
                }
                else
                {
                    credit = credit - float.Parse(dt_trans.Rows[e.RowIndex][4].ToString());
                    txtamnt.Text = dt_trans.Rows[e.RowIndex][4].ToString();
                }
                DataRow Row = dt_trans.Rows[e.RowIndex];
                // Rows added in memory are removed outright by Delete, so later row indexes shift
                // down by one.
                Row.Delete();
                gridtrans.DataSource = dt_trans;
                totdis();
            }
        }

        private void txtnarration_Validated(object sender, EventArgs e)
        {
            txtnarration.Text = cls.trim(txtnarration.Text);
        }

        private void txtref_Validated(object sender, EventArgs e)
        {
            txtref.Text = cls.trim(txtref.Text);
        }


        private void txtamnt_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Allows digits, the decimal point and control keys such as Backspace; text with two
            // points still fails TryParse in addtogrid.
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.')
            {
                e.Handled = true;
            }
        }

        private void btnadd_Click(object sender, EventArgs e)
        {
            addtogrid();
        }

        private void rdbcheck_CheckedChanged(object sender, EventArgs e)
        {
            // Any change of payment mode clears the PDC state first.
            checkrd();
            btnpdc.Text = "Enable PDC entry";
            btnpdc.Visible = true;
        }
        public void checkrd()
        {
            // Both radio handlers call this, so any change of payment mode turns PDC off and locks
            // the cheque date.
            pdcflg = 0;
            datepickercheck.Enabled = false;
            if (rdbcheck.Checked)
            {
                txtcheckno.ReadOnly = false;
                txtbank.Enabled = true;
            }
            else
            {
                // Cash locks and empties the cheque fields, so none are saved.
                txtcheckno.ReadOnly = true;
                txtbank.Enabled = false;
                txtcheckno.Text = "";
                txtbank.Text = "";
            }
        }
        private void rdbcash_CheckedChanged(object sender, EventArgs e)
        {
            checkrd();
            btnpdc.Visible = false;
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            // Clears the edit flag so the next opening of the form starts blank.
            Viewpayment.search = 0;
            searchno = 0;
            this.Close();
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            save();
        }

        private void txtcheckno_Validated(object sender, EventArgs e)
        {
            txtcheckno.Text = cls.trim(txtcheckno.Text);
        }

        private void txtbank_Validated(object sender, EventArgs e)
        {
            txtbank.Text = cls.trim(txtbank.Text);
        }

        private void Payment_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is on, so Escape closes the form from any control.
            if (e.KeyCode == Keys.Escape)
            {
                Viewpayment.search = searchno = 0;
                this.Close();
            }
        }
        private void txtref_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                datePickervch.Focus();
            }
        }

        private void datePickervch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                cmbdrcr.Focus();
                // The first line defaults to the Dr side.
                cmbdrcr.Text = "Dr";
            }
        }

        private void cmbdrcr_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                cmbaccount.Focus();
            }
        }

        private void cmbaccount_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // An empty side and account skip line entry and go straight to the narration.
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
        void updateaccounts()
        {
            // Cr lines may only use accounts in groups 11 or 13; every other side lists the
            // remaining groups; inactive accounts are left out of both.
            if (cmbdrcr.Text == "Cr")
            {
                qry = "select id,name from tblaccounts where (grp='11' or grp ='13') and status <>'Inactive'";
            }
            else
            {
                qry = "select id,name from tblaccounts where (grp<>'11' and grp <>'13') and status <>'Inactive'";
            }
            dtac = dl.dts(qry);
            cmbaccount.DataSource = dtac;
            cmbaccount.DisplayMember = "Name";
            cmbaccount.ValueMember = "Id";
            // Starts with no account selected, so addtogrid asks for one.
            cmbaccount.SelectedIndex = -1;
        }
        private void txtamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                addtogrid();
            }
        }

        private void txtnarration_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                cmbclctnexec.Focus();
            }
        }

        private void cmbclctnexec_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // Enter in the last field saves the voucher.
                save();
            }
        }

        private void datepickercheck_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                txtnarration.Focus();
            }
        }

        private void txtcheckno_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                txtbank.Focus();
            }
        }

        private void btnpdc_Click(object sender, EventArgs e)
        {
            // Each click flips PDC on or off, and the cheque date is editable only while it is on.
            if(pdcflg==0)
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

        private void gridtrans_UserDeletedRow(object sender, DataGridViewRowEventArgs e)
        {
            gridtrans.DataSource = dt_trans;
        }
        public void deleterow()
        {
            // rowno comes from the last clicked cell; header clicks give -1, and an index left
            // over after rows were removed or reloaded points past the table, so both are ignored.
            if (rowno >= 0 && rowno < dt_trans.Rows.Count)
            {
                // Takes the line's amount out of the matching total before the row is deleted.
                if (dt_trans.Rows[rowno][0].ToString() == "Dr")
                {
                    debit = debit - float.Parse(dt_trans.Rows[rowno][3].ToString());
                }
                else
                {
                    credit = credit - float.Parse(dt_trans.Rows[rowno][4].ToString());
                }
                DataRow Row = dt_trans.Rows[rowno];
                Row.Delete();
                gridtrans.DataSource = dt_trans;
                totdis();
            }
        }

        private void gridtrans_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Remembered for the Delete key handler; header clicks store -1.
            rowno = e.RowIndex;
        }

        private void gridtrans_KeyDown(object sender, KeyEventArgs e)
        {
            if(e.KeyCode==Keys.Delete)
            {
                deleterow();
            }
        }

        private void datePickervch_Validated(object sender, EventArgs e)
        {
            int result; string fydate, messageBoxText;
            fydate = cls.fydate();
            // A date before the financial year start gives a positive compare, e.g. a date one day
            // before the start; it warns and resets to today.
            result = DateTime.Compare(Convert.ToDateTime(fydate), datePickervch.Value);
            if (result > 0)
            {
                messageBoxText = "Date must be with in the financial year";
                fydate = "";
                cls.warning_msg(messageBoxText, fydate);
                datePickervch.Value = DateTime.Now;
            }
            else
            {
                fydate = cls.fydateend();
                // A date after the financial year end gives a negative compare and is reset the
                // same way.
                result = DateTime.Compare(Convert.ToDateTime(fydate), datePickervch.Value);
                if (result < 0)
                {
                    messageBoxText = "Date must be with in the financial year";
                    fydate = "";
                    cls.warning_msg(messageBoxText, fydate);
                    datePickervch.Value = DateTime.Now;
                }
            }
        }

        private void cmbaccount_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Opens the list on each keystroke so matches are visible while typing.
            cmbaccount.DroppedDown = true;
        }

        private void cmbaccount_Validated(object sender, EventArgs e)
        {
            // Shows the account's balance: a positive value as Cr, anything else as Dr with the
            // sign flipped, e.g. -250 shows Dr  250.00 and 0 shows Dr  0.00.
            lblcrdr.Text = cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(cmbaccount.SelectedValue))));
            if (float.Parse(lblcrdr.Text) > 0)
            {
                lblcrdr.Text = "Cr  " + lblcrdr.Text;
            }
            else
            {
                lblcrdr.Text = "Dr  " + cls.decimals(Convert.ToDecimal(lblcrdr.Text) * -1);
            }
            // The balance is hidden when no account is entered.
            if (cmbaccount.Text == "")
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
            // Changing the side reloads the account list to match it.
            updateaccounts();
        }

        private void Btnprint_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Prints the voucher just saved on Receipts' slip: paid to the account of its last debit
        /// line (party), for the debit total.
        /// </summary>
        private void print()
        {
            using (Receipts slip = new Receipts())
            {
                // The payee name comes from the first line whose acid equals party; the slip is
                // disposed when printing returns.
                slip.print("CASH  PAYMENT", dt_trans.Select("acid = '" + party + "'")[0][1].ToString(), party, float.Parse(lbldebit.Text), txtvchno.Text, datePickervch.Value);
            }
        }
    }
}
