/*
 * Dialog that asks for a positive unit price and hands it back through the shared Home.unitprice
 * rather than a return value. Load resets that value to 0, so any way of closing except a valid OK
 * leaves 0 for the caller to test.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Asks the price of an item that has none (zero rate) into Home.unitprice; closed without
    /// a price it stays 0.
    /// </summary>
    public partial class pricesettings : Form
    {
        public pricesettings()
        {
            InitializeComponent();
        }

        private void pricesettings_Load(object sender, EventArgs e)
        {
            Home.unitprice = 0;
            numpad.Target = txtprice;
            txtprice.Focus();
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "أدخل السعر";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
        }

        private void ok()
        {
            float price;
            // Rejects text that is not a number, and any price of 0 or below; the warning dialog
            // gets its message through the static Warning.txt, and focus returns to the box for
            // another try.
            if (!float.TryParse(txtprice.Text, out price) || price <= 0)
            {
                Warning.txt = "Enter Price";
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
                txtprice.Focus();
                return;
            }
            Home.unitprice = price;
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

        private void pricesettings_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                ok();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
        }
    }
}
