using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class itemdisc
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
            this.lblamnt = new Label();
            this.label2 = new Label();
            this.txtdiscper = new TextBox();
            this.label3 = new Label();
            this.txtdiscamnt = new TextBox();
            this.numpad = new Numpad();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Item Discount", 300);
            Numpad.Caption(this.label1, "label1", "Amount", new Point(12, 48), new Size(120, 22), 12F);
            Numpad.Caption(this.lblamnt, "lblamnt", "", new Point(138, 48), new Size(150, 22), 12F);
            this.lblamnt.TextAlign = ContentAlignment.MiddleRight;
            Numpad.Caption(this.label2, "label2", "Disc %", new Point(12, 82), new Size(120, 22), 12F);
            Numpad.Caption(this.txtdiscper, "txtdiscper", "", new Point(138, 78), new Size(150, 29), 14.25F);
            this.txtdiscper.TabIndex = 0;
            this.txtdiscper.TextAlign = HorizontalAlignment.Right;
            this.txtdiscper.Enter += new System.EventHandler(this.txt_Enter);
            this.txtdiscper.TextChanged += new System.EventHandler(this.txtdiscper_TextChanged);
            Numpad.Caption(this.label3, "label3", "Disc Amount", new Point(12, 118), new Size(120, 22), 12F);
            Numpad.Caption(this.txtdiscamnt, "txtdiscamnt", "", new Point(138, 114), new Size(150, 29), 14.25F);
            this.txtdiscamnt.TabIndex = 1;
            this.txtdiscamnt.TextAlign = HorizontalAlignment.Right;
            this.txtdiscamnt.Enter += new System.EventHandler(this.txt_Enter);
            this.txtdiscamnt.TextChanged += new System.EventHandler(this.txtdiscamnt_TextChanged);
            this.numpad.Location = new Point(12, 152);
            this.numpad.Name = "numpad";
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(15, 390), new Size(130, 50), 2);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(155, 390), new Size(130, 50), 3);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "itemdisc", new Size(300, 452));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.numpad);
            this.Controls.Add(this.txtdiscamnt);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtdiscper);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.lblamnt);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.itemdisc_Load);
            this.KeyDown += new KeyEventHandler(this.itemdisc_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        protected Label lblhead;
        private Label label1;
        private Label lblamnt;
        private Label label2;
        private TextBox txtdiscper;
        private Label label3;
        private TextBox txtdiscamnt;
        private Numpad numpad;
        private Button btnok;
        private Button btnclose;
    }
}
