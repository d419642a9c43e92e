using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class productsearch
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.panel1 = new Panel();
            this.lblhead = new Label();
            this.txtsearch = new TextBox();
            this.Gridproduct = new DataGridView();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridproduct)).BeginInit();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Product Search", 700);
            Numpad.Caption(this.txtsearch, "txtsearch", "", new Point(12, 46), new Size(676, 29), 14.25F);
            this.txtsearch.TabIndex = 0;
            this.txtsearch.TextChanged += new System.EventHandler(this.txtsearch_TextChanged);
            Numpad.Grid(this.Gridproduct, "Gridproduct", new Point(12, 84), new Size(676, 330), 1);
            this.Gridproduct.CellMouseDoubleClick += new DataGridViewCellMouseEventHandler(this.Gridproduct_CellMouseDoubleClick);
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(418, 424), new Size(130, 50), 2);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(558, 424), new Size(130, 50), 3);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "productsearch", new Size(700, 486));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.Gridproduct);
            this.Controls.Add(this.txtsearch);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.productsearch_Load);
            this.KeyDown += new KeyEventHandler(this.productsearch_KeyDown);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Gridproduct)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private TextBox txtsearch;
        private DataGridView Gridproduct;
        private Button btnok;
        private Button btnclose;
    }
}
