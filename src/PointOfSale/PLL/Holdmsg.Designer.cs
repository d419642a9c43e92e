using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class Holdmsg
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
            this.txtmsg = new TextBox();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Hold Message", 360);
            Numpad.Caption(this.txtmsg, "txtmsg", "", new Point(12, 50), new Size(336, 29), 14.25F);
            this.txtmsg.MaxLength = 100;
            this.txtmsg.TabIndex = 0;
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(40, 95), new Size(130, 50), 1);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(190, 95), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "Holdmsg", new Size(360, 160));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.txtmsg);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.Holdmsg_Load);
            this.KeyDown += new KeyEventHandler(this.Holdmsg_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private TextBox txtmsg;
        private Button btnok;
        private Button btnclose;
    }
}
