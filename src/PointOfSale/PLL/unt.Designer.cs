using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class unt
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
            this.Gridunit = new DataGridView();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridunit)).BeginInit();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Select Unit", 300);
            Numpad.Grid(this.Gridunit, "Gridunit", new Point(12, 48), new Size(276, 200), 0);
            this.Gridunit.CellMouseDoubleClick += new DataGridViewCellMouseEventHandler(this.Gridunit_CellMouseDoubleClick);
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(15, 258), new Size(130, 50), 1);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(155, 258), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "unt", new Size(300, 320));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.Gridunit);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.unt_Load);
            this.KeyDown += new KeyEventHandler(this.unt_KeyDown);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Gridunit)).EndInit();
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblhead;
        private DataGridView Gridunit;
        private Button btnok;
        private Button btnclose;
    }
}
