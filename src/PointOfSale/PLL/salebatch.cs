/*
 * Batch picker over the shared Home.dtbatch table, which the grid shows with its fourth and fifth
 * columns hidden. Enter, OK or a double-click on a data row copies the current row's first cell to
 * Home.batchname and its position to Home.batchrowcnt, then closes; Escape or Close leave both as
 * they were.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Picks the batch of the item being sold (sts "S") from Home.dtbatch: sets Home.batchname
    /// and Home.batchrowcnt (the picked row, counted from 1).
    /// </summary>
    public partial class salebatch : Form
    {
        public static string sts;

        public salebatch()
        {
            InitializeComponent();
        }

        private void salebatch_Load(object sender, EventArgs e)
        {
            Gridbatch.DataSource = Home.dtbatch;
            // Needs the table to have at least five columns; with fewer, this line throws.
            Gridbatch.Columns[3].Visible = false;
            Gridbatch.Columns[4].Visible = false;
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "اختر الدفعة";
                btnok.Text = "موافق";
                btnclose.Text = "أغلق";
            }
            Gridbatch.Focus();
        }

        private void pick()
        {
            if (Gridbatch.CurrentRow != null)
            {
                Home.batchname = Convert.ToString(Gridbatch.CurrentRow.Cells[0].Value);
                // The grid index is zero-based, so the first row gives 1 and the third gives 3.
                Home.batchrowcnt = Gridbatch.CurrentRow.Index + 1;
                this.Close();
            }
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            pick();
        }

        private void Gridbatch_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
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

        private void salebatch_KeyDown(object sender, KeyEventArgs e)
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
        }
    }
}
