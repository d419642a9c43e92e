using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class pricesettings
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
            this.txtprice = new TextBox();
            this.numpad = new Numpad();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Enter Price", 300);
            Numpad.Caption(this.txtprice, "txtprice", "", new Point(12, 48), new Size(276, 29), 14.25F);
            this.txtprice.TabIndex = 0;
            this.txtprice.TextAlign = HorizontalAlignment.Right;
            this.numpad.Location = new Point(12, 88);
            this.numpad.Name = "numpad";
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(15, 326), new Size(130, 50), 1);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(155, 326), new Size(130, 50), 2);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "pricesettings", new Size(300, 390));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.numpad);
            this.Controls.Add(this.txtprice);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.pricesettings_Load);
            this.KeyDown += new KeyEventHandler(this.pricesettings_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private TextBox txtprice;
        private Numpad numpad;
        private Button btnok;
        private Button btnclose;
    }
}
