using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class salebatch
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
            this.Gridbatch = new DataGridView();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridbatch)).BeginInit();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Select Batch", 420);
            Numpad.Grid(this.Gridbatch, "Gridbatch", new Point(12, 48), new Size(396, 200), 0);
            this.Gridbatch.CellMouseDoubleClick += new DataGridViewCellMouseEventHandler(this.Gridbatch_CellMouseDoubleClick);
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(75, 258), new Size(130, 50), 1);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(215, 258), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "salebatch", new Size(420, 320));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.Gridbatch);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.salebatch_Load);
            this.KeyDown += new KeyEventHandler(this.salebatch_KeyDown);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Gridbatch)).EndInit();
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblhead;
        private DataGridView Gridbatch;
        private Button btnok;
        private Button btnclose;
    }
}
