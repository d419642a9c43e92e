/*
 * Collects one discount through two boxes that share an on-screen numpad, checks it against the
 * base amount and the user's limit, and reports it through result(). Typing in one box empties the
 * other, so at most one box holds text when OK runs. Subclasses can override current() and
 * result() to read a different base amount and write to different outputs.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Line discount as a percent or an amount of curamnt. OK sets sts 1 and either discper
    /// (discamnt 0) or discamnt (discper 0), whichever box holds the value; Close sets sts 0. A
    /// percent above the user's limit (Tbl_user.Discount in Home.userdisc, 0 = none) or above
    /// the amount is refused. Billdisc is the same dialog for the bill.
    /// </summary>
    public partial class itemdisc : Form
    {
        /// <summary>
        /// These are static so the caller can read them after ShowDialog returns. They keep their
        /// values between openings until Load resets them.
        /// </summary>
        public static float curamnt, discper, discamnt;
        public static int sts;
        Module cls = new Module();

        public itemdisc()
        {
            InitializeComponent();
        }

        protected virtual float current()
        {
            return curamnt;
        }

        protected virtual void result(int s, float per, float amnt)
        {
            sts = s;
            discper = per;
            discamnt = amnt;
        }

        private void itemdisc_Load(object sender, EventArgs e)
        {
            // Because Load resets the outputs, a dialog closed by any route other than a
            // successful OK leaves sts 0 and no discount left over from an earlier use.
            result(0, 0, 0);
            // The numpad types into whichever box last took focus; txt_Enter retargets it.
            numpad.Target = txtdiscper;
            lblamnt.Text = cls.decimals(Convert.ToDecimal(current()));
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "خصم الصنف";
                label1.Text = "المبلغ";
                label2.Text = "الخصم %";
                label3.Text = "مبلغ الخصم";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            txtdiscper.Focus();
        }

        private void txt_Enter(object sender, EventArgs e)
        {
            numpad.Target = (TextBox)sender;
        }

        private void txtdiscper_TextChanged(object sender, EventArgs e)
        {
            // The emptiness check stops the two handlers from looping. Emptying the other box
            // fires that box's handler with empty text, which then does nothing.
            if (txtdiscper.Text != "")
            {
                txtdiscamnt.Text = "";
            }
        }

        private void txtdiscamnt_TextChanged(object sender, EventArgs e)
        {
            if (txtdiscamnt.Text != "")
            {
                txtdiscper.Text = "";
            }
        }

        private void ok()
        {
            float per = 0, amnt = 0;
            // When the percent box has text, only that box is parsed. Otherwise an empty amount
            // box counts as valid with a value of 0, so OK with both boxes empty returns sts 1 and
            // no discount.
            bool valid = txtdiscper.Text != "" ? float.TryParse(txtdiscper.Text, out per) : (txtdiscamnt.Text == "" || float.TryParse(txtdiscamnt.Text, out amnt));
            // An amount is turned into a percent for the checks; 15 off 60 gives 15*100/60 = 25. A
            // zero base amount gives 0 instead of dividing by zero.
            float percent = per != 0 ? per : (current() != 0 ? amnt * 100 / current() : 0);
            string msg = "";
            if (!valid || per < 0 || amnt < 0)
            {
                msg = "Enter Discount";
            }
            else if (percent > 100 || amnt > current())
            {
                msg = "Discount is greater than amount";
            }
            else if (Home.userdisc > 0 && percent > Home.userdisc)
            {
                // This is reached only when Home.userdisc is positive. With a limit of 10, the 25%
                // from the example above is refused.
                msg = "Discount limit is " + Home.userdisc + "%";
            }
            if (msg != "")
            {
                // The message reaches the dialog through Warning's static txt. Returning
                // afterwards leaves this dialog open so the value can be corrected.
                Warning.txt = msg;
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
                return;
            }
            // At most one of per and amnt is nonzero here, because only one box is ever parsed.
            result(1, per, amnt);
            this.Close();
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            ok();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            result(0, 0, 0);
            this.Close();
        }

        private void itemdisc_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // Enter runs the same checks as OK, so a refused value leaves the dialog open.
                ok();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                result(0, 0, 0);
                this.Close();
            }
        }
    }
}
