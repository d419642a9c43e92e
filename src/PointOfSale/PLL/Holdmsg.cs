/*
 * Edits a hold message in one of two ways, chosen by Recall.recalsts. When it is nonzero, the
 * stored message of that held bill is loaded and updated on confirmation. Otherwise the text is
 * only handed to Home.holdmsg. holdsts tells the caller whether the user confirmed.
 */
using System;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// The message of a held bill. From Home it goes to Home.holdmsg with holdsts 1 (0 when
    /// closed); from Recall's Rename (Recall.recalsts = the held bill's Transid) it is saved to
    /// that Holdbilldetails row.
    /// </summary>
    public partial class Holdmsg : Form
    {
        /// <summary>
        /// Becomes 1 only through ok; Load resets it to 0 so a value left from an earlier showing
        /// is not taken as confirmation.
        /// </summary>
        public static int holdsts;
        Paramlayer dp = new Paramlayer();

        public Holdmsg()
        {
            InitializeComponent();
        }

        private void Holdmsg_Load(object sender, EventArgs e)
        {
            holdsts = 0;
            // The nonzero value is used as the Transid of the held bill whose message is being
            // renamed.
            if (Recall.recalsts != 0)
            {
                txtmsg.Text = dp.excScalar("select msg from Holdbilldetails where Transid=@p0", Recall.recalsts);
            }
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "رسالة الحجز";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            txtmsg.Focus();
        }

        private void ok()
        {
            // Empty text is accepted on both paths; the rename path writes straight to the row and
            // leaves Home.holdmsg unchanged.
            if (Recall.recalsts != 0)
            {
                dp.excQry("update Holdbilldetails set msg=@p0 where Transid=@p1", txtmsg.Text, Recall.recalsts);
            }
            else
            {
                Home.holdmsg = txtmsg.Text;
            }
            holdsts = 1;
            this.Close();
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            ok();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            holdsts = 0;
            this.Close();
        }

        private void Holdmsg_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter confirms even while typing in the message box, the same as OK.
            if (e.KeyCode == Keys.Enter)
            {
                ok();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                // Escape and Close write nothing.
                holdsts = 0;
                this.Close();
            }
        }
    }
}
