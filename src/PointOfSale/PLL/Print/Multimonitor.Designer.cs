using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL.Print
{
    partial class Multimonitor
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
            this.lblcompany = new Label();
            this.label1 = new Label();
            this.lbltotal = new Label();
            this.label2 = new Label();
            this.lblreceived = new Label();
            this.label3 = new Label();
            this.lblbalance = new Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblcompany, "", 800);
            this.panel1.Dock = DockStyle.Top;
            this.panel1.Height = 60;
            this.lblcompany.Dock = DockStyle.Fill;
            this.lblcompany.Font = new Font("Microsoft Sans Serif", 24F, FontStyle.Bold);
            Numpad.Caption(this.label1, "label1", "Total", new Point(40, 110), new Size(300, 60), 32F);
            Numpad.Caption(this.lbltotal, "lbltotal", "", new Point(340, 110), new Size(420, 60), 32F);
            Numpad.Caption(this.label2, "label2", "Received", new Point(40, 200), new Size(300, 60), 32F);
            Numpad.Caption(this.lblreceived, "lblreceived", "", new Point(340, 200), new Size(420, 60), 32F);
            Numpad.Caption(this.label3, "label3", "Balance", new Point(40, 290), new Size(300, 60), 32F);
            Numpad.Caption(this.lblbalance, "lblbalance", "", new Point(340, 290), new Size(420, 60), 32F);
            this.lbltotal.TextAlign = this.lblreceived.TextAlign = this.lblbalance.TextAlign = ContentAlignment.MiddleRight;
            this.lbltotal.ForeColor = Color.DarkRed;
            Numpad.Dialog(this, "Multimonitor", new Size(800, 420));
            this.Controls.Add(this.lblbalance);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.lblreceived);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.lbltotal);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.panel1);
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.Multimonitor_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblcompany;
        private Label label1;
        private Label lbltotal;
        private Label label2;
        private Label lblreceived;
        private Label label3;
        private Label lblbalance;
    }
}
