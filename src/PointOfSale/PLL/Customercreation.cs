/*
 * Adds a customer in two steps: an account row created through the business layer, then a
 * custdetails row linking that account id to a code. Load proposes the code, and save validates,
 * creates, looks the id up again by name, and closes only on success.
 */
using System;
using System.Windows.Forms;
using PointofSale.BLL;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// New customer from the bill screen: a tblAccounts row under Sundry Debtors through
    /// create_accounts, and its custdetails code for the search by code.
    /// </summary>
    public partial class Customercreation : Form
    {
        bussinesslayer bl = new bussinesslayer();
        Paramlayer dp = new Paramlayer();

        public Customercreation()
        {
            InitializeComponent();
        }

        private void Customercreation_Load(object sender, EventArgs e)
        {
            // Proposes one past the largest custid, so an empty table gives 1; the user may
            // overwrite it, and save stores the textbox text as it stands.
            txtcode.Text = dp.excScalar("select isnull(max(custid),0)+1 from custdetails");
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "عميل جديد";
                label1.Text = "الاسم";
                label2.Text = "الرمز";
                label3.Text = "الجوال";
                label4.Text = "العنوان";
                label5.Text = "الرقم الضريبي";
                label6.Text = "حد الائتمان";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";
            }
            txtname.Focus();
        }

        /// <summary>
        /// Warning.txt is set before the dialog is built, so the modal shows this message.
        /// </summary>
        private void warning(string msg)
        {
            Warning.txt = msg;
            Form war = new Warning();
            war.ShowDialog();
            war.Close();
        }

        private void save()
        {
            // Stays 0 when the credit limit box is blank, because the TryParse branch is skipped
            // then; text that is not a number stops the save instead.
            float crlimit = 0;
            if (txtname.Text.Trim() == "")
            {
                warning("Enter Customer Name");
            }
            else if (txtcrlimit.Text != "" && !float.TryParse(txtcrlimit.Text, out crlimit))
            {
                warning("Enter Credit Limit");
            }
            else if (dp.excScalar("select count(*) from tblAccounts where name=@p0", txtname.Text.Trim()) != "0")
            {
                // The name check has no group filter, so a name used by any account in tblAccounts
                // blocks the save.
                warning("Customer already exists");
            }
            else
            {
                // Only name, address, mobile, TRN, credit limit, the Sundry Debtors group id,
                // Home's company and financial year ids and today's date as MM/dd/yyyy vary; every
                // other argument is a fixed literal.
                bl.create_account(txtname.Text.Trim(), "", "", Convert.ToInt32(dp.excScalar("select id from tblaccount_grp where name='Sundry Debtors'")), 0, "Dr", 0, "Dr", txtaddress.Text, "", "", txtmobile.Text, "", txttrn.Text, "",
                    Home.company_id, "", "Customer", "", "", "", 1, 0, Home.fyid, crlimit, 0, "Active", DateTime.Today.ToString("MM/dd/yyyy"));
                // If create_account added no row, this yields 0 and no custdetails row is written.
                string id = dp.excScalar("select isnull(max(id),0) from tblAccounts where name=@p0", txtname.Text.Trim());
                // The count check keeps a second custdetails row from being added for an id that
                // already has one.
                if (id != "0" && dp.excScalar("select count(*) from custdetails where custid=@p0", id) == "0")
                {
                    dp.excQry("insert into custdetails (custid,Code) values (@p0,@p1)", Convert.ToInt32(id), txtcode.Text.Trim());
                }
                // Reached only after a save; each validation failure shows a warning and leaves
                // the form open for correction.
                this.Close();
            }
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            save();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Customercreation_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
            else if (e.KeyCode == Keys.Enter && !txtaddress.Focused)
            {
                // Enter acts like Tab and wraps to the first control; inside the multiline address
                // box it is left alone so the box handles it.
                this.SelectNextControl(this.ActiveControl, true, true, true, true);
            }
        }
    }
}
