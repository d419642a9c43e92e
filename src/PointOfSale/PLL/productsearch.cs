/*
 * Searchable product picker: Load wraps the shared Home.tmpitem table in a DataView bound to the
 * grid, each keystroke rewrites that view's RowFilter, and a pick writes the current row's first
 * cell to Home.itemid before closing. Enter, the OK button and a double-click on a data row all
 * pick; Escape and Close leave without one.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Product lookup over Home.tmpitem (search_productpos, first column the item id): typing
    /// filters the list on any column; the picked row's id goes to Home.itemid. Closed without
    /// a pick, Home.itemid keeps the caller's "0".
    /// </summary>
    public partial class productsearch : Form
    {
        DataView dv;

        public productsearch()
        {
            InitializeComponent();
        }

        private void productsearch_Load(object sender, EventArgs e)
        {
            dv = new DataView(Home.tmpitem);
            Gridproduct.DataSource = dv;
            if (Gridproduct.Columns.Count > 0)
            {
                Gridproduct.Columns[0].Visible = false;
            }
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "بحث عن منتج";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            txtsearch.Focus();
        }

        private void txtsearch_TextChanged(object sender, EventArgs e)
        {
            // Escapes the typed text for a DataView LIKE pattern: [, ], % and * are wrapped in
            // brackets so they match literally, and a single quote is doubled. For example, 50%
            // becomes 50[%].
            string text = string.Concat(txtsearch.Text.Select(c => "[]%*".IndexOf(c) >= 0 ? "[" + c + "]" : c == '\'' ? "''" : c.ToString()));
            // Each column but the hidden first one is converted to text and tested for containing
            // the term, and the tests are joined with or, so a row stays visible if any one column
            // matches; empty text clears the filter.
            dv.RowFilter = text == "" ? "" : string.Join(" or ", Home.tmpitem.Columns.Cast<DataColumn>().Skip(1).Select(c => "Convert([" + c.ColumnName + "], 'System.String') like '%" + text + "%'"));
        }

        private void pick()
        {
            if (Gridproduct.CurrentRow != null)
            {
                Home.itemid = Convert.ToString(Gridproduct.CurrentRow.Cells[0].Value);
                this.Close();
            }
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            pick();
        }

        private void Gridproduct_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                pick();
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void productsearch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                pick();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
            else if (e.KeyCode == Keys.Down && txtsearch.Focused)
            {
                Gridproduct.Focus();
            }
        }
    }
}
