using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class categoriseditem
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
            this.flowcategory = new FlowLayoutPanel();
            this.flowitem = new FlowLayoutPanel();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Items by Category", 800);
            this.flowcategory.AutoScroll = true;
            this.flowcategory.BackColor = Color.White;
            this.flowcategory.Location = new Point(12, 46);
            this.flowcategory.Name = "flowcategory";
            this.flowcategory.Size = new Size(160, 430);
            this.flowitem.AutoScroll = true;
            this.flowitem.BackColor = Color.White;
            this.flowitem.Location = new Point(180, 46);
            this.flowitem.Name = "flowitem";
            this.flowitem.Size = new Size(608, 430);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(658, 486), new Size(130, 50), 0);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "categoriseditem", new Size(800, 548));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.flowitem);
            this.Controls.Add(this.flowcategory);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.categoriseditem_Load);
            this.KeyDown += new KeyEventHandler(this.categoriseditem_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private Panel panel1;
        private Label lblhead;
        private FlowLayoutPanel flowcategory;
        private FlowLayoutPanel flowitem;
        private Button btnclose;
    }
}
