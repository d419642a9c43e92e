using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class OpeningBalance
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
            this.label1 = new Label();
            this.txtamount = new TextBox();
            this.numpad = new Numpad();
            this.btnsave = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Opening Balance", 300);
            Numpad.Caption(this.label1, "label1", "Amount", new Point(12, 52), new Size(80, 20), 12F);
            Numpad.Caption(this.txtamount, "txtamount", "", new Point(95, 48), new Size(193, 29), 14.25F);
            this.txtamount.TabIndex = 0;
            this.txtamount.TextAlign = HorizontalAlignment.Right;
            this.txtamount.KeyDown += new KeyEventHandler(this.txtamount_KeyDown);
            this.numpad.Location = new Point(12, 88);
            this.numpad.Name = "numpad";
            Numpad.Key(this.btnsave, "btnsave", Color.LightSeaGreen, "Save", new Point(15, 326), new Size(130, 50), 1);
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(155, 326), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "OpeningBalance", new Size(300, 390));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnsave);
            this.Controls.Add(this.numpad);
            this.Controls.Add(this.txtamount);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.OpeningBalance_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private Label label1;
        private TextBox txtamount;
        private Numpad numpad;
        private Button btnsave;
        private Button btnclose;
    }
}
