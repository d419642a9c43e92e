/*
 * Displays one amount string in a small dialog that closes on OK, Enter or Escape. The caller must
 * assign the static amnt before showing it, because Load copies it into the label only once.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Shows the change due after a saved sale (amnt, set by the payment screen).
    /// </summary>
    public partial class Balanceamnt : Form
    {
        public static string amnt;

        public Balanceamnt()
        {
            InitializeComponent();
        }

        private void Balanceamnt_Load(object sender, EventArgs e)
        {
            lblamnt.Text = amnt;
            // Arabic mode replaces only the header and button captions; the amount text stays
            // exactly as assigned.
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "المبلغ المتبقي";
                btnok.Text = "موافق";
            }
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Balanceamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
        }
    }
}
