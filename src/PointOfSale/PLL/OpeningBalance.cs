/*
 * Reads the opening cash and files the counter's shift under the branch's open day, creating that
 * day first when the branch has none. The Enter key and the save button both run save(), and
 * Escape and the close button both set OPENINGSTS to 0. The form returns nothing; it hands its
 * result back through static fields on Home.
 */
using System;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Shift opening at login: takes the opening cash, opens a DAYEND day for the branch when
    /// none is open, and opens this counter's DAYSHIFT row (status 'O') for the user. Home.OPENINGSTS
    /// becomes 1 only when the shift is saved; Login goes on to Home only then.
    /// </summary>
    public partial class OpeningBalance : Form
    {
        Paramlayer dp = new Paramlayer();

        public OpeningBalance()
        {
            InitializeComponent();
        }

        private void OpeningBalance_Load(object sender, EventArgs e)
        {
            numpad.Target = txtamount;
            txtamount.Focus();
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "الرصيد الافتتاحي";
                label1.Text = "المبلغ";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";
            }
        }

        private void save()
        {
            float opbal;
            // Commas are stripped first, so "1,500.50" parses as 1500.5. Empty or non-numeric text
            // shows the warning and returns without writing any row.
            if (!float.TryParse(txtamount.Text.Replace(",", ""), out opbal))
            {
                Warning.txt = "Enter Opening Balance";
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
                txtamount.Focus();
                return;
            }
            DateTime now = DateTime.Now;
            // isnull(max(DAYID),0) turns "no open day for this branch" into 0, which the next
            // block treats as the cue to start a day. If several open days exist, the highest
            // DAYID is used.
            int dayid = Convert.ToInt32(dp.excScalar("select isnull(max(DAYID),0) from DAYEND where branch=@p0 and status='O'", Home.location));
            if (dayid == 0)
            {
                // The new DAYID is the highest across every branch plus one, so with ids 1 to 7 on
                // file the new day is 8, and an empty table gives 1.
                dayid = Convert.ToInt32(dp.excScalar("select isnull(max(DAYID),0)+1 from DAYEND"));
                dp.excQry("insert into DAYEND (DAYID,STARTDATE,STARTTIME,status,branch) values (@p0,@p1,@p2,'O',@p3)",
                    dayid, now, now.ToString("h:mm:ss"), Home.location);
            }
            // shiftid is numbered the same way, as a single sequence over all DAYSHIFT rows
            // regardless of day or branch.
            int shiftid = Convert.ToInt32(dp.excScalar("select isnull(max(shiftid),0)+1 from DAYSHIFT"));
            dp.excQry("insert into DAYSHIFT (DAYID,shiftid,counter,branch,USERID,op_balance,CL_BALANCE,DIFFERENCE,status,starttime) values (@p0,@p1,@p2,@p3,@p4,@p5,0,0,'O',@p6)",
                dayid, shiftid, Home.counter, Home.location, Home.userid, opbal, now);
            // These are set only after both inserts, so Home.dayid is the day this shift was filed
            // under.
            Home.dayid = dayid;
            Home.cashierin = 1;
            Home.OPENINGSTS = 1;
            this.Close();
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            save();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            // The explicit 0 tells the caller the opening was cancelled.
            Home.OPENINGSTS = 0;
            this.Close();
        }

        private void txtamount_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                save();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                Home.OPENINGSTS = 0;
                this.Close();
            }
        }
    }
}
