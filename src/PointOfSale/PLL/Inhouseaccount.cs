/*
 * Loads active customers, ordered by name, and pay modes into two combo boxes, and shows a
 * customer's balance once the user picks one. Save checks the customer and amount, then writes a
 * two-leg voucher, a Tbl_Transactionid link and an inhouse row, and closes the form. All four
 * writes share one transaction id from cls.selecttransid and one voucher number, which ties them
 * together. Keystrokes in the amount box are filtered, and Escape closes the form.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PointofSale.BLL;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// In-house account entry: money a customer pays onto his account at the counter, by a pay
    /// mode. Each entry is an inhouse row of the current day and shift under the pay mode's
    /// ledger (typeid), which the shift and day-end slips sum, and is posted to the ledger: the
    /// pay mode's ledger debited, the customer credited. dtdata holds the slip Receipts prints.
    /// </summary>
    public partial class Inhouseaccount : Form
    {
        /// <summary>
        /// Static, so one table is shared by every instance of the form and outlives each of them.
        /// </summary>
        public static DataTable dtdata = new DataTable();
        Paramlayer pl = new Paramlayer();
        bussinesslayer db = new bussinesslayer();
        Module cls = new Module();

        public Inhouseaccount()
        {
            InitializeComponent();
        }

        private void Inhouseaccount_Load(object sender, EventArgs e)
        {
            cmbcustomer.DataSource = pl.dts("select id,name from tblAccounts where cust_vend='Customer' and status<>'Inactive' order by name");
            cmbcustomer.DisplayMember = "name";
            cmbcustomer.ValueMember = "id";
            // Setting the index to -1 after binding leaves no customer chosen, so SelectedValue is
            // null. Convert.ToString(null) gives "", and Save refuses to run until the user picks
            // a customer.
            cmbcustomer.SelectedIndex = -1;
            // The same pay modes the day-end slip lists under the in-house account.
            cmbpaymode.DataSource = pl.dts("select Post_Ledger_id,name from tbl_paymod_master where id<>'3' and id<>'2'");
            cmbpaymode.DisplayMember = "name";
            // SelectedValue is the pay mode's ledger id, not its row id, and that ledger is what
            // Save debits and stores as typeid.
            cmbpaymode.ValueMember = "Post_Ledger_id";
            txtamount.Text = "";
            lblbalance.Text = "";
            if (Home.arabicsts == 1)
            {
                label1.Text = "حساب داخلي";
                label2.Text = "الزبون";
                label3.Text = "طريقة الدفع";
                label4.Text = "المبلغ";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";
            }
        }

        private void cmbcustomer_SelectionChangeCommitted(object sender, EventArgs e)
        {
            // Runs only on a user's committed choice, not on the programmatic SelectedIndex change
            // at load. The balance comes from calc_creditdebit for the customer id, converted to
            // decimal and formatted by cls.decimals.
            lblbalance.Text = cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(cmbcustomer.SelectedValue))));
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            decimal amount;
            if (Convert.ToString(cmbcustomer.SelectedValue) == "")
            {
                cls.warning_msg("Please select customer", "Can't Save");
                cmbcustomer.Focus();
                return;
            }
            // TryParse also fails on "", "." or "1.2.3", which the key filter lets through. Those
            // inputs, and zero or negative values, all get the same message.
            if (!decimal.TryParse(txtamount.Text, out amount) || amount <= 0)
            {
                cls.warning_msg("Amount cannot be zero", "Can't Save");
                txtamount.Focus();
                return;
            }
            int custid = Convert.ToInt32(cmbcustomer.SelectedValue);
            int typeid = Convert.ToInt32(cmbpaymode.SelectedValue);
            int transid = cls.selecttransid();
            // The next voucher is the highest numeric Inhouse vch_no plus one, and ISNULL makes
            // the first one 1. For example, existing numbers 7 and 12 give "13".
            string vchno = pl.excScalar("select ISNULL(max(Convert(int, vch_no)),0)+1 from Tbl_transactions where vch_type='Inhouse'");
            string date = DateTime.Now.ToString("MM/dd/yyyy");
            string narration = "Inhouse Account " + cmbpaymode.Text;
            // The debit leg goes to the pay mode's ledger, with its parent and primary groups
            // looked up from that ledger id.
            db.insert_transactions("Inhouse", 1, vchno, typeid, "D", (float)amount, narration, cls.parent_grps(typeid), cls.primary_grps(cls.parent_grps(typeid)), date, transid, "", Home.fyid);
            // The credit leg goes to the customer for the same amount, so the voucher balances.
            db.insert_transactions("Inhouse", 1, vchno, custid, "C", (float)amount, narration, cls.parent_grps(custid), cls.primary_grps(cls.parent_grps(custid)), date, transid, "", Home.fyid);
            pl.excQry("insert into Tbl_Transactionid values (@p0,@p1)", transid, vchno);
            pl.excQry("insert into inhouse (dayid,shiftid,userid,typeid,custid,amount,transactionid) values (@p0,@p1,@p2,@p3,@p4,@p5,@p6)",
                Home.dayid, Home.shiftid, Home.userid, typeid, custid, amount, transid);
            MessageBox.Show("Saved Succussfully");
            Close();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void txtamount_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Backspace and other control characters pass, as do digits and any number of dots.
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.')
            {
                e.Handled = true;
            }
        }

        private void Inhouseaccount_KeyDown(object sender, KeyEventArgs e)
        {
            // This only sees Escape because the designer sets KeyPreview, so the form gets keys
            // before the focused control.
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
    }
}
