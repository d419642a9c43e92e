using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class Warning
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
            this.lblmsg = new Label();
            this.btnok = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Warning", 400);
            Numpad.Caption(this.lblmsg, "lblmsg", "", new Point(12, 48), new Size(376, 70), 12F);
            this.lblmsg.TextAlign = ContentAlignment.MiddleCenter;
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(139, 126), new Size(122, 45), 0);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Dialog(this, "Warning", new Size(400, 185));
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.lblmsg);
            this.Controls.Add(this.panel1);
            this.TopMost = true;
            this.Load += new System.EventHandler(this.Warning_Load);
            this.KeyDown += new KeyEventHandler(this.Warning_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblhead;
        private Label lblmsg;
        private Button btnok;
    }
}
