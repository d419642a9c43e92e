using System;
using System.Windows.Forms;

namespace PointofSale.PLL.Print
{
    /// <summary>
    /// The customer display on the second screen: the bill total and the amount received.
    /// Callers set the statics and call loads() on a new instance that is never shown, so
    /// loads() refreshes the display that is open.
    /// </summary>
    public partial class Multimonitor : Form
    {
        public static string received = "0", total = "0";

        public Multimonitor()
        {
            InitializeComponent();
        }

        public void loads()
        {
            foreach (Form form in Application.OpenForms)
            {
                Multimonitor open = form as Multimonitor;
                if (open != null)
                {
                    open.display();
                }
            }
        }

        private void display()
        {
            lblcompany.Text = Home.companyname;
            lbltotal.Text = total;
            lblreceived.Text = received;
            decimal tot, rec;
            lblbalance.Text = decimal.TryParse(total, out tot) && decimal.TryParse(received, out rec) && rec > tot ? (rec - tot).ToString("N" + Home.decimalsnumber) : "";
        }

        private void Multimonitor_Load(object sender, EventArgs e)
        {
            if (Home.arabicsts == 1)
            {
                label1.Text = "المجموع";
                label2.Text = "المستلم";
                label3.Text = "الباقي";
            }
            display();
        }
    }
}
