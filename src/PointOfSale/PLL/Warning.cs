using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// The program's message box: shows Warning.txt, set by the caller before ShowDialog, and
    /// closes on OK, Enter or Escape.
    /// </summary>
    public partial class Warning : Form
    {
        public static string txt;

        public Warning()
        {
            InitializeComponent();
        }

        private void Warning_Load(object sender, EventArgs e)
        {
            lblmsg.Text = txt;
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "تحذير";
                btnok.Text = "موافق";
            }
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Warning_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
        }
    }
}
