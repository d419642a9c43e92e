using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class Customercreation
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
            this.txtname = new TextBox();
            this.label2 = new Label();
            this.txtcode = new TextBox();
            this.label3 = new Label();
            this.txtmobile = new TextBox();
            this.label4 = new Label();
            this.txtaddress = new TextBox();
            this.label5 = new Label();
            this.txttrn = new TextBox();
            this.label6 = new Label();
            this.txtcrlimit = new TextBox();
            this.btnsave = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "New Customer", 440);
            Numpad.Caption(this.label1, "label1", "Name", new Point(12, 52), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txtname, "txtname", "", new Point(148, 48), new Size(280, 26), 12F);
            this.txtname.TabIndex = 0;
            Numpad.Caption(this.label2, "label2", "Code", new Point(12, 88), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txtcode, "txtcode", "", new Point(148, 84), new Size(280, 26), 12F);
            this.txtcode.TabIndex = 1;
            Numpad.Caption(this.label3, "label3", "Mobile", new Point(12, 124), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txtmobile, "txtmobile", "", new Point(148, 120), new Size(280, 26), 12F);
            this.txtmobile.TabIndex = 2;
            Numpad.Caption(this.label4, "label4", "Address", new Point(12, 160), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txtaddress, "txtaddress", "", new Point(148, 156), new Size(280, 60), 12F);
            this.txtaddress.Multiline = true;
            this.txtaddress.TabIndex = 3;
            Numpad.Caption(this.label5, "label5", "TRN", new Point(12, 230), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txttrn, "txttrn", "", new Point(148, 226), new Size(280, 26), 12F);
            this.txttrn.TabIndex = 4;
            Numpad.Caption(this.label6, "label6", "Credit Limit", new Point(12, 266), new Size(130, 22), 11.25F);
            Numpad.Caption(this.txtcrlimit, "txtcrlimit", "", new Point(148, 262), new Size(280, 26), 12F);
            this.txtcrlimit.TabIndex = 5;
            Numpad.Key(this.btnsave, "btnsave", Color.LightSeaGreen, "Save", new Point(158, 304), new Size(130, 50), 6);
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(298, 304), new Size(130, 50), 7);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "Customercreation", new Size(440, 366));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnsave);
            this.Controls.Add(this.txtcrlimit);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.txttrn);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.txtaddress);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtmobile);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtcode);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtname);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.Customercreation_Load);
            this.KeyDown += new KeyEventHandler(this.Customercreation_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private Label label1;
        private TextBox txtname;
        private Label label2;
        private TextBox txtcode;
        private Label label3;
        private TextBox txtmobile;
        private Label label4;
        private TextBox txtaddress;
        private Label label5;
        private TextBox txttrn;
        private Label label6;
        private TextBox txtcrlimit;
        private Button btnsave;
        private Button btnclose;
    }
}
