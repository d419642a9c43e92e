using System;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Cash taken into or out of the drawer during the shift. Home sets type ("CASH IN" or "CASH
    /// OUT") before showing it; each entry is a cashinout row of the current day and shift, which
    /// the shift and day-end slips list and count in the cash balance.
    /// </summary>
    public partial class Cashinout : Form
    {
        public static string type;
        Paramlayer pl = new Paramlayer();
        Module cls = new Module();

        public Cashinout()
        {
            InitializeComponent();
        }

        private void Cashinout_Load(object sender, EventArgs e)
        {
            label1.Text = type;
            if (Home.arabicsts == 1)
            {
                label1.Text = type == "CASH IN" ? "إدخال نقدي" : "إخراج نقدي";
                label2.Text = "وصف";
                label3.Text = "المبلغ";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";
            }
            txtdescription.Focus();
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            decimal amount;
            if (!decimal.TryParse(txtamount.Text, out amount) || amount <= 0)
            {
                cls.warning_msg("Enter Amount", "Can't Save");
                txtamount.Focus();
                return;
            }
            pl.excQry("insert into cashinout (dayid,shiftid,userid,type,description,amount) values (@p0,@p1,@p2,@p3,@p4,@p5)",
                Home.dayid, Home.shiftid, Home.userid, type, cls.trim(txtdescription.Text), amount);
            MessageBox.Show("Saved Succussfully");
            Close();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void txtamount_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.')
            {
                e.Handled = true;
            }
        }

        private void Cashinout_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
    }
}
