using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class Qtypriceset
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
            this.lblrate = new Label();
            this.txtvalue = new TextBox();
            this.numpad = new Numpad();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Enter Quantity", 300);
            Numpad.Caption(this.lblrate, "lblrate", "", new Point(12, 42), new Size(276, 20), 9.75F);
            Numpad.Caption(this.txtvalue, "txtvalue", "", new Point(12, 64), new Size(276, 29), 14.25F);
            this.txtvalue.TabIndex = 0;
            this.txtvalue.TextAlign = HorizontalAlignment.Right;
            this.numpad.Location = new Point(12, 100);
            this.numpad.Name = "numpad";
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(15, 338), new Size(130, 50), 1);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(155, 338), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "Qtypriceset", new Size(300, 400));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.numpad);
            this.Controls.Add(this.txtvalue);
            this.Controls.Add(this.lblrate);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.Qtypriceset_Load);
            this.KeyDown += new KeyEventHandler(this.Qtypriceset_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private Label lblrate;
        private TextBox txtvalue;
        private Numpad numpad;
        private Button btnok;
        private Button btnclose;
    }
}
