/*
 * Lets an operator pick a user and edit that user's menu permissions as a YES/NO grid, then
 * rewrite those permissions in the posprivillage table. Load binds the user list and shows user
 * 2's rows. Choosing a user calls dis, which reads that user's rows or, if there are none, user
 * 2's rows as a template. Double-clicking a row flips its status and colour in the grid only. Save
 * deletes every stored row for the chosen user, then inserts one row per grid row.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PointofSale.DAL;
namespace PointofSale.PLL
{
    public partial class Previllages : Form
    {
        Datalayer dl = new Datalayer();
        string qry;
        DataTable dt = new DataTable();
        DataTable dtdata = new DataTable();
        /// <summary>
        /// userid is the user whose rows dis loads. sts stays 0 until Load finishes, so combo
        /// events raised while binding are ignored.
        /// </summary>
        int userid,sts;
        public Previllages()
        {
            InitializeComponent();
        }

        private void Previllages_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            // An unselected combo (SelectedIndex -1) gives a null SelectedValue, which converts to
            // an empty string and stops the save with a warning.
            if (Convert.ToString(cmbuser.SelectedValue) == "")
            {
                Warning.txt = "Select User";
                Form _warning = new Warning();
                _warning.ShowDialog();
                _warning.Close();
            }
            else
            {
                string user = Convert.ToString(cmbuser.SelectedValue).Replace("'", "''");
                // Existing rows are removed first so the inserts below replace the user's
                // permissions instead of adding to them.
                qry = "delete from posprivillage where userid='" + user + "'";
                dl.excQry(qry);

                // Values are positional in the order id, status, user, menu, matching the order
                // dis selects. Cell 2 is replaced by the chosen user, so rows shown from the user
                // 2 template are saved under the new user but keep the template's id values. Every
                // grid row is written, including any blank rows dis padded on.
                for (int i = 0; i < Gridreport.Rows.Count; i++)
                {
                    qry = "insert into posprivillage values ('" + Convert.ToString(Gridreport.Rows[i].Cells[0].Value).Replace("'", "''") + "','" + Convert.ToString(Gridreport.Rows[i].Cells[1].Value).Replace("'", "''") + "','" + user + "','" + Convert.ToString(Gridreport.Rows[i].Cells[3].Value).Replace("'", "''") + "')";
                    dl.excQry(qry);
                }
                MessageBox.Show("Saved Succussfully");
                Close();
            }
        }

        private void Previllages_Load(object sender, EventArgs e)
        {
            // Users with id 1 and 2 are left out of the list, so they cannot be chosen here.
            qry = "select id,user_name from Tbl_user where id<>'1' and id<>'2'";
            dt = dl.dts(qry);
            cmbuser.DataSource = dt;
            cmbuser.DisplayMember = "user_name";
            cmbuser.ValueMember = "id";
            // Clearing the selection leaves the combo empty, and userid 2 makes the first grid
            // show user 2's rows.
            cmbuser.SelectedIndex = -1;
            userid = 2;
            dis();
            // Set only now: binding the DataSource above raises SelectedIndexChanged, which would
            // otherwise reload the grid before Load is done.
            sts = 1;
            if (Home.arabicsts == 1)
            {
                label2.Text = "امتياز المستخدم";
                label1.Text = "المستعمل";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";

            }
        }
        /// <summary>
        /// Fills the grid for userid and formats it. The column indexes used here and in the other
        /// handlers rely on the select order id, Status, userid, Menu.
        /// </summary>
        private void dis()
        {
            qry = "select id,sts as Status,userid,name as Menu from posprivillage where userid ='" + userid + "'";
            dtdata = dl.dts(qry);
            // A user with no stored rows gets user 2's rows, so a new user starts from user 2's
            // set of menus.
            if (dtdata.Rows.Count == 0)
            {
                qry = "select id,sts as Status,userid,name as Menu from posprivillage where userid ='" + 2 + "'";
                dtdata = dl.dts(qry);
            }
            Gridreport.DataSource = dtdata;

            for (int i = 0; i < Gridreport.Rows.Count; i++)
            {
                // Only the exact text YES is coloured green; anything else is coloured red.
                string status = Gridreport.Rows[i].Cells[1].Value.ToString();
                if (status == "YES")
                {
                    Gridreport.Rows[i].Cells[3].Style.ForeColor = Color.Green;
                    Gridreport.Rows[i].Cells[1].Style.ForeColor = Color.Green;
                }
                else
                {
                    Gridreport.Rows[i].Cells[3].Style.ForeColor = Color.Red;
                    Gridreport.Rows[i].Cells[1].Style.ForeColor = Color.Red;
                }
            }
            Gridreport.Columns[0].Visible = false;
            Gridreport.Columns[2].Visible = false;
            Gridreport.Columns[3].DisplayIndex = 0;
            Gridreport.Columns[3].Width = 250;

            // Blank rows are added until there are 12 in total; for example, 8 stored rows gets 4
            // padding rows. They are added after the colouring loop, so they keep the default
            // style.
            if (dtdata.Rows.Count < 12)
            {
                for (int i = dtdata.Rows.Count; i < 12; i++)
                {
                    dtdata.Rows.Add();

                }
            }
            foreach (DataGridViewColumn column in Gridreport.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            Gridreport.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;
        }

        private void Gridreport_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                string status = Convert.ToString(Gridreport.Rows[e.RowIndex].Cells[1].Value);
                // A padding row has an empty status, matches neither test and is left unchanged.
                // Changes stay in the grid until Save.
                if (status.Contains("YES"))
                {
                    Gridreport.Rows[e.RowIndex].Cells[1].Value = "NO";
                    Gridreport.Rows[e.RowIndex].Cells[1].Style.ForeColor = Color.Red;
                    Gridreport.Rows[e.RowIndex].Cells[3].Style.ForeColor = Color.Red;
                }
                else if (status.Contains("NO"))
                {
                    Gridreport.Rows[e.RowIndex].Cells[1].Value = "YES";
                    Gridreport.Rows[e.RowIndex].Cells[1].Style.ForeColor = Color.Green;
                    Gridreport.Rows[e.RowIndex].Cells[3].Style.ForeColor = Color.Green;
                }
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void cmbuser_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (sts == 1)
            {
                // With no selection, userid keeps its previous value, so dis reloads the last user
                // shown.
                if (Convert.ToString(cmbuser.SelectedValue) != "")
                {
                    userid = Convert.ToInt32(cmbuser.SelectedValue);
                }
                dis();
            }
        }

    }
}
