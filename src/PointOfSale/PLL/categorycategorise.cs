/*
 * Lets the user pick item categories from a combo box into a list and save that list to the
 * ListCategory table. Load fills the combo from item_category, leaving out ids '1' and '2'. It
 * also fills dtcat, the table bound to the grid, from the saved ListCategory rows. Add appends the
 * chosen category to dtcat unless its id is already in the grid. Clicking a row sets rowsindex,
 * which the Delete button and the Delete key both use to remove that row from dtcat. Save replaces
 * every ListCategory row with the grid's rows and closes the form.
 */
namespace PointofSale.PLL
{
    using PointofSale.DAL;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows.Forms;

    public class categorycategorise : Form
    {
        private Button btnadd;
        private Button btnclose;
        private Button btndelete;
        private Button btnsave;
        private ComboBox cmbcat;
        private IContainer components = null;
        /// <summary>
        /// Index of the row that btnadd_Click appends, taken from the row count before the add.
        /// </summary>
        private int cnt;
        private DataTable dt = new DataTable();
        private DataTable dtcat = new DataTable();
        private Datalayer dl = new Datalayer();
        internal DataGridView Gridcatgry;
        private Label label3;
        private Module cls = new Module();
        private string qry;
        /// <summary>
        /// Grid row clicked last; reset to 0 on load, so a delete made before any click removes the
        /// first row.
        /// </summary>
        private int rowsindex;

        public categorycategorise()
        {
            this.InitializeComponent();
        }

        private void btnadd_Click(object sender, EventArgs e)
        {
            // An empty value means nothing is selected, as after load with SelectedIndex -1. In
            // that case no row is added, but the grid is still rebound and restyled below.
            if (Convert.ToString(this.cmbcat.SelectedValue) != "")
            {
                for (int i = 0; i < this.Gridcatgry.Rows.Count; i++)
                {
                    // Ids are compared as strings, so a combo value 5 matches a grid cell holding
                    // "5" whatever their stored types; a match stops the add with a warning.
                    if (Convert.ToString(this.cmbcat.SelectedValue) == Convert.ToString(this.Gridcatgry.Rows[i].Cells[0].Value))
                    {
                        this.cls.warning_msg("Category Already Added", "Can't Add");
                        return;
                    }
                }
                this.cnt = this.dtcat.Rows.Count;
                // An empty object array adds a row of nulls, and its Id and Category cells are
                // filled in next.
                this.dtcat.Rows.Add(new object[0]);
                this.dtcat.Rows[this.cnt][0] = this.cmbcat.SelectedValue;
                this.dtcat.Rows[this.cnt][1] = this.cmbcat.Text;
            }
            this.Gridcatgry.DataSource = this.dtcat;
            this.Gridcatgry.Columns[0].Visible = false;
            this.Gridcatgry.EnableHeadersVisualStyles = false;
            this.Gridcatgry.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            this.Gridcatgry.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            // Turning off sorting keeps grid row i matched to dtcat row i, which the delete
            // handlers rely on when they use rowsindex as a dtcat index.
            foreach (DataGridViewColumn column in this.Gridcatgry.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void btndelete_Click(object sender, EventArgs e)
        {
            if (this.Gridcatgry.Rows.Count > this.rowsindex)
            {
                // The grid is bound to dtcat, so removing the table row also removes it from the
                // grid.
                this.dtcat.Rows.RemoveAt(this.rowsindex);
            }
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            if (this.dtcat.Rows.Count == 0)
            {
                this.cls.warning_msg("No Category to save", "");
            }
            else
            {
                // Existing ListCategory rows are cleared first, so the table ends up holding
                // exactly the grid's rows; for example, two grid rows give one delete followed by
                // two inserts.
                this.qry = "delete from ListCategory";
                this.dl.excQry(this.qry);
                for (int i = 0; i < this.Gridcatgry.Rows.Count; i++)
                {
                    // Single quotes are doubled so that a name such as Men's Wear becomes Men''s
                    // Wear and stays inside its SQL string literal.
                    this.qry = "insert into ListCategory values ('" + Convert.ToString(this.Gridcatgry.Rows[i].Cells[0].Value).Replace("'", "''") + "','" + Convert.ToString(this.Gridcatgry.Rows[i].Cells[1].Value).Replace("'", "''") + "')";
                    this.dl.excQry(this.qry);
                }
                MessageBox.Show("Saved");
                base.Close();
            }
        }

        /// <summary>
        /// KeyPreview is set in InitializeComponent, so Escape closes the form even when a child
        /// control has focus.
        /// </summary>
        private void categorycategorise_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                base.Close();
            }
        }

        private void categorycategorise_Load(object sender, EventArgs e)
        {
            this.dtcat.Rows.Clear();
            this.dtcat.Columns.Clear();
            this.dtcat.Columns.Add("Id", typeof(string));
            this.dtcat.Columns.Add("Category", typeof(string));
            this.qry = "select id,name from  item_category where id<>'1' and id<>'2'";
            this.dt = this.dl.dts(this.qry);
            this.cmbcat.DataSource = this.dt;
            this.cmbcat.DisplayMember = "Name";
            this.cmbcat.ValueMember = "Id";
            this.cmbcat.SelectedIndex = -1;
            this.qry = "select * from ListCategory";
            // dtcat is replaced here by the query result, so its columns come from ListCategory;
            // the first column is hidden and holds the id that Add writes.
            this.dtcat = this.dl.dts(this.qry);
            this.Gridcatgry.DataSource = this.dtcat;
            this.Gridcatgry.Columns[0].Visible = false;
            this.Gridcatgry.EnableHeadersVisualStyles = false;
            this.Gridcatgry.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            this.Gridcatgry.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            foreach (DataGridViewColumn column in this.Gridcatgry.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            this.rowsindex = 0;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Gridcatgry_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // RowIndex is -1 for a column header click, which is ignored so that rowsindex always
            // points at a data row.
            if (e.RowIndex > -1)
            {
                this.rowsindex = e.RowIndex;
            }
        }

        private void Gridcatgry_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete && this.dtcat.Rows.Count > this.rowsindex)
            {
                this.dtcat.Rows.RemoveAt(this.rowsindex);
            }
        }

        private void InitializeComponent()
        {
            DataGridViewCellStyle style = new DataGridViewCellStyle();
            DataGridViewCellStyle style2 = new DataGridViewCellStyle();
            DataGridViewCellStyle style3 = new DataGridViewCellStyle();
            this.label3 = new Label();
            this.cmbcat = new ComboBox();
            this.btnadd = new Button();
            this.Gridcatgry = new DataGridView();
            this.btnclose = new Button();
            this.btnsave = new Button();
            this.btndelete = new Button();
            ((ISupportInitialize) this.Gridcatgry).BeginInit();
            base.SuspendLayout();
            this.label3.AutoSize = true;
            this.label3.Font = new Font("Microsoft Sans Serif", 9f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.label3.Location = new Point(0x13, 0x10);
            this.label3.Name = "label3";
            this.label3.Size = new Size(0x3f, 15);
            this.label3.TabIndex = 0x17a;
            this.label3.Text = "Category";
            this.cmbcat.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.cmbcat.FormattingEnabled = true;
            this.cmbcat.Location = new Point(0x58, 13);
            this.cmbcat.Name = "cmbcat";
            this.cmbcat.Size = new Size(0x115, 0x18);
            this.cmbcat.TabIndex = 0x179;
            this.btnadd.BackColor = Color.SteelBlue;
            this.btnadd.FlatAppearance.BorderSize = 0;
            this.btnadd.FlatStyle = FlatStyle.Flat;
            this.btnadd.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnadd.ForeColor = Color.White;
            this.btnadd.Location = new Point(0x10a, 0x2b);
            this.btnadd.Name = "btnadd";
            this.btnadd.Size = new Size(0x5f, 0x20);
            this.btnadd.TabIndex = 0x17d;
            this.btnadd.Text = "Add";
            this.btnadd.UseVisualStyleBackColor = false;
            this.btnadd.Click += new EventHandler(this.btnadd_Click);
            this.Gridcatgry.AllowUserToAddRows = false;
            this.Gridcatgry.AllowUserToDeleteRows = false;
            this.Gridcatgry.AllowUserToResizeRows = false;
            style.SelectionBackColor = Color.LightSkyBlue;
            this.Gridcatgry.AlternatingRowsDefaultCellStyle = style;
            this.Gridcatgry.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.Gridcatgry.BackgroundColor = Color.White;
            this.Gridcatgry.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            style2.Alignment = DataGridViewContentAlignment.MiddleCenter;
            style2.BackColor = SystemColors.GradientActiveCaption;
            style2.Font = new Font("Arial", 9.75f);
            style2.ForeColor = Color.Black;
            style2.SelectionBackColor = Color.LightSkyBlue;
            style2.SelectionForeColor = SystemColors.Desktop;
            style2.WrapMode = DataGridViewTriState.True;
            this.Gridcatgry.ColumnHeadersDefaultCellStyle = style2;
            this.Gridcatgry.ColumnHeadersHeight = 0x23;
            this.Gridcatgry.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            style3.Alignment = DataGridViewContentAlignment.MiddleLeft;
            style3.BackColor = SystemColors.Window;
            style3.Font = new Font("Arial Narrow", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            style3.ForeColor = SystemColors.ControlText;
            style3.SelectionBackColor = Color.LightSkyBlue;
            style3.SelectionForeColor = Color.Black;
            style3.WrapMode = DataGridViewTriState.False;
            this.Gridcatgry.DefaultCellStyle = style3;
            this.Gridcatgry.GridColor = Color.DimGray;
            this.Gridcatgry.Location = new Point(0x16, 0x56);
            this.Gridcatgry.Name = "Gridcatgry";
            this.Gridcatgry.ReadOnly = true;
            this.Gridcatgry.RowHeadersVisible = false;
            this.Gridcatgry.RowTemplate.Resizable = DataGridViewTriState.False;
            this.Gridcatgry.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.Gridcatgry.Size = new Size(0x153, 0xea);
            this.Gridcatgry.TabIndex = 382;
            this.Gridcatgry.TabStop = false;
            this.Gridcatgry.CellClick += new DataGridViewCellEventHandler(this.Gridcatgry_CellClick);
            this.Gridcatgry.KeyDown += new KeyEventHandler(this.Gridcatgry_KeyDown);
            this.btnclose.BackColor = Color.SteelBlue;
            this.btnclose.FlatAppearance.BorderSize = 0;
            this.btnclose.FlatStyle = FlatStyle.Flat;
            this.btnclose.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnclose.ForeColor = Color.White;
            this.btnclose.Location = new Point(0x10a, 0x146);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new Size(0x5f, 0x20);
            this.btnclose.TabIndex = 0x17f - 1;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = false;
            this.btnclose.Click += new EventHandler(this.btnclose_Click);
            this.btnsave.BackColor = Color.SteelBlue;
            this.btnsave.FlatAppearance.BorderSize = 0;
            this.btnsave.FlatStyle = FlatStyle.Flat;
            this.btnsave.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnsave.ForeColor = Color.White;
            this.btnsave.Location = new Point(0xa5, 0x146);
            this.btnsave.Name = "btnsave";
            this.btnsave.Size = new Size(0x5f, 0x20);
            this.btnsave.TabIndex = 0x17f;
            this.btnsave.Text = "Save";
            this.btnsave.UseVisualStyleBackColor = false;
            this.btnsave.Click += new EventHandler(this.btnsave_Click);
            this.btndelete.BackColor = Color.SteelBlue;
            this.btndelete.FlatAppearance.BorderSize = 0;
            this.btndelete.FlatStyle = FlatStyle.Flat;
            this.btndelete.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btndelete.ForeColor = Color.White;
            this.btndelete.Location = new Point(0x40, 0x146);
            this.btndelete.Name = "btndelete";
            this.btndelete.Size = new Size(0x5f, 0x20);
            this.btndelete.TabIndex = 0x180;
            this.btndelete.Text = "Delete";
            this.btndelete.UseVisualStyleBackColor = false;
            this.btndelete.Click += new EventHandler(this.btndelete_Click);
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.ActiveCaption;
            base.ClientSize = new Size(0x184, 0x17e);
            base.Controls.Add(this.btndelete);
            base.Controls.Add(this.btnsave);
            base.Controls.Add(this.btnclose);
            base.Controls.Add(this.Gridcatgry);
            base.Controls.Add(this.btnadd);
            base.Controls.Add(this.label3);
            base.Controls.Add(this.cmbcat);
            base.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            base.KeyPreview = true;
            base.Name = "categorycategorise";
            base.StartPosition = FormStartPosition.CenterScreen;
            base.Load += new EventHandler(this.categorycategorise_Load);
            base.KeyDown += new KeyEventHandler(this.categorycategorise_KeyDown);
            ((ISupportInitialize) this.Gridcatgry).EndInit();
            base.ResumeLayout(false);
            base.PerformLayout();
        }
    }
}
