/*
 * Takes one number from the numpad and returns it through Home.editqty or Home.editprice rather
 * than a return value. The caller sets the static fields before showing the form and reads the
 * Home fields after it closes. The statics keep their values between openings, so each caller must
 * set the ones it relies on.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Number entry for the selected bill line. head "Enter Quantity" sets Home.editqty (0 = none);
    /// "Enter Price" sets Home.editprice (below 0 = none) with Home.editqty 0, and shows the
    /// item's rate for the line's unit and whether the price is VAT inclusive (incl).
    /// </summary>
    public partial class Qtypriceset : Form
    {
        public static string head = "Enter Quantity", incl = "false", defaultinclexcl = "";
        public static int itemid, unit, custtype;
        Module cls = new Module();

        public Qtypriceset()
        {
            InitializeComponent();
        }

        private void Qtypriceset_Load(object sender, EventArgs e)
        {
            // The sentinels are reset on every load, so closing without OK reports "none" instead
            // of a value left over from the last use.
            Home.editqty = 0;
            Home.editprice = -1;
            numpad.Target = txtvalue;
            lblhead.Text = head;
            if (head == "Enter Price")
            {
                // The rate comes from calcunitprice for this unit, item, default incl/excl mode,
                // customer type and "S", formatted by cls.decimals. It is shown for reference
                // only.
                lblrate.Text = "Rate : " + cls.decimals(Convert.ToDecimal(cls.calcunitprice(unit, itemid, defaultinclexcl, custtype, "S", ""))) + (incl == "true" ? "  (VAT Incl.)" : "");
                if (Home.arabicsts == 1)
                {
                    lblhead.Text = "أدخل السعر";
                }
            }
            else if (Home.arabicsts == 1)
            {
                lblhead.Text = "أدخل الكمية";
            }
            if (Home.arabicsts == 1)
            {
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            txtvalue.Focus();
        }

        private void ok()
        {
            float value;
            // Negative input is always rejected. Zero is rejected for a quantity but accepted for
            // a price, so "0" under "Enter Quantity" shows the warning, which displays the head
            // text.
            if (!float.TryParse(txtvalue.Text, out value) || value < 0 || (value == 0 && head != "Enter Price"))
            {
                Warning.txt = head;
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
                txtvalue.Focus();
                return;
            }
            // Only the exact head "Enter Price" sets a price; any other head is treated as a
            // quantity.
            if (head == "Enter Price")
            {
                Home.editprice = value;
            }
            else
            {
                Home.editqty = value;
            }
            this.Close();
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            ok();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Qtypriceset_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                ok();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                // Escape closes the form with the sentinels still in place, which the caller reads
                // as no change.
                this.Close();
            }
        }
    }
}
