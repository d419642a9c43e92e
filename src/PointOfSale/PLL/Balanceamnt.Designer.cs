using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class Balanceamnt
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
            this.lblamnt = new Label();
            this.btnok = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Balance Amount", 360);
            Numpad.Caption(this.lblamnt, "lblamnt", "", new Point(12, 48), new Size(336, 60), 27.75F);
            this.lblamnt.ForeColor = Color.DarkRed;
            this.lblamnt.TextAlign = ContentAlignment.MiddleCenter;
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(115, 118), new Size(130, 50), 0);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Dialog(this, "Balanceamnt", new Size(360, 182));
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.lblamnt);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.Balanceamnt_Load);
            this.KeyDown += new KeyEventHandler(this.Balanceamnt_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblhead;
        private Label lblamnt;
        private Button btnok;
    }
}
