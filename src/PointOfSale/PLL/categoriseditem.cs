/*
 * Builds a two-level touch picker at run time. Load fills the left panel with category buttons, a
 * category click refills the right panel with that category's items, and an item click stores the
 * item's id and closes. Each generated button carries its row id in Tag, which the click handlers
 * read back. Both queries must therefore keep the id as their first column.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Touch item picker: a button per category of ListCategory (kept by categorycategorise),
    /// then a button per item of the chosen category; the item's id goes to Home.itemid.
    /// Closed without a pick, Home.itemid keeps the caller's "0".
    /// </summary>
    public partial class categoriseditem : Form
    {
        Paramlayer dp = new Paramlayer();

        public categoriseditem()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Numpad.Key styles the button. Point.Empty is passed because the FlowLayoutPanel arranges
        /// its children itself. Tag keeps the raw id object from the row, and the handlers convert
        /// it when they read it.
        /// </summary>
        private Button button(object id, object text, Color back, EventHandler click)
        {
            Button btn = new Button();
            Numpad.Key(btn, "btn" + id, back, Convert.ToString(text), Point.Empty, new Size(140, 60), 0);
            btn.Tag = id;
            btn.Click += click;
            return btn;
        }

        private void categoriseditem_Load(object sender, EventArgs e)
        {
            // Whatever other columns ListCategory has, column 0 becomes the button's id and column
            // 1 its label.
            DataTable dt = dp.dts("select * from ListCategory");
            foreach (DataRow row in dt.Rows)
            {
                flowcategory.Controls.Add(button(row[0], row[1], Color.SteelBlue, category_Click));
            }
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "الأصناف حسب الفئة";
                btnclose.Text = "أغلق";
            }
        }

        private void category_Click(object sender, EventArgs e)
        {
            // Clearing first stops the buttons of the previously chosen category from piling up
            // beside the new ones.
            flowitem.Controls.Clear();
            DataTable dt = dp.dts("select id,name,arabic_name from tbl_item_master where category=@p0 order by name", Convert.ToInt32(((Button)sender).Tag));
            foreach (DataRow row in dt.Rows)
            {
                // The Arabic name is used only when Arabic is on and the name is non-empty. A
                // DBNull name converts to "" and so also falls back to the English name.
                flowitem.Controls.Add(button(row[0], Home.arabicsts == 1 && Convert.ToString(row[2]) != "" ? row[2] : row[1], Color.LightSeaGreen, item_Click));
            }
        }

        private void item_Click(object sender, EventArgs e)
        {
            // The id is stored as text, so the caller must parse Home.itemid back to a number.
            Home.itemid = Convert.ToString(((Button)sender).Tag);
            this.Close();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void categoriseditem_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
        }
    }
}
