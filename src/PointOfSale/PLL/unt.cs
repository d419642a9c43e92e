/*
 * Unit picker for one item: Load clears altsts, chooses the item id, and binds the grid to a
 * parameterised query of the distinct sale units recorded for that item, with their symbols.
 * Enter, OK or a double-click on a data row stores the unit id and symbol in the static fields and
 * sets altsts to 1; Escape and Close set it back to 0.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Lists the sale units the item has in tbl_cust_saleprice (itemid, or Home.itemid when it is
    /// 0). Picking one sets altsts 1, altunit (the unit id) and tmpunitsybl (its symbol); closed
    /// without a pick altsts stays 0.
    /// </summary>
    public partial class unt : Form
    {
        /// <summary>
        /// All static, so values set around one dialog carry to the next; itemid is not cleared
        /// here, so once a caller sets it, it overrides Home.itemid until it is set back to 0.
        /// </summary>
        public static int itemid, altsts, altunit;
        public static string tmpunitsybl;
        Paramlayer dp = new Paramlayer();

        public unt()
        {
            InitializeComponent();
        }

        private void unt_Load(object sender, EventArgs e)
        {
            altsts = 0;
            // A nonzero itemid wins; otherwise Home.itemid, a string, is parsed and must hold a
            // number.
            int id = itemid != 0 ? itemid : Convert.ToInt32(Home.itemid);
            Gridunit.DataSource = dp.dts("select distinct cs.unit as UnitId,ut.unitSymbol as Unit from tbl_cust_saleprice as cs join tbl_unit as ut on cs.unit=ut.UnitId where cs.Item_id=@p0", id);
            Gridunit.Columns[0].Visible = false;
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "اختر الوحدة";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            Gridunit.Focus();
        }

        private void pick()
        {
            if (Gridunit.CurrentRow != null)
            {
                altunit = Convert.ToInt32(Gridunit.CurrentRow.Cells[0].Value);
                tmpunitsybl = Convert.ToString(Gridunit.CurrentRow.Cells[1].Value);
                altsts = 1;
                this.Close();
            }
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            pick();
        }

        private void Gridunit_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                pick();
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            altsts = 0;
            this.Close();
        }

        private void unt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                pick();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                altsts = 0;
                this.Close();
            }
        }
    }
}
