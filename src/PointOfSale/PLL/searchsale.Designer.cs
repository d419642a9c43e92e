using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    partial class searchsale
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
            this.rdbsale = new RadioButton();
            this.rdbreturn = new RadioButton();
            this.label1 = new Label();
            this.fromdatepicker = new DateTimePicker();
            this.label2 = new Label();
            this.todatepicker = new DateTimePicker();
            this.label3 = new Label();
            this.txtbillno = new TextBox();
            this.label4 = new Label();
            this.txtcustomer = new TextBox();
            this.btnsearch = new Button();
            this.Gridsearch = new DataGridView();
            this.btnok = new Button();
            this.btnclose = new Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridsearch)).BeginInit();
            this.SuspendLayout();
            Numpad.Header(this.panel1, this.lblhead, "Search Sale", 760);
            Numpad.Caption(this.rdbsale, "rdbsale", "Sales", new Point(12, 46), new Size(100, 24), 11.25F);
            this.rdbsale.Checked = true;
            this.rdbsale.CheckedChanged += new System.EventHandler(this.rdbsale_CheckedChanged);
            Numpad.Caption(this.rdbreturn, "rdbreturn", "Sales Return", new Point(118, 46), new Size(140, 24), 11.25F);
            Numpad.Caption(this.label1, "label1", "From", new Point(12, 82), new Size(50, 22), 11.25F);
            Numpad.Caption(this.fromdatepicker, "fromdatepicker", "", new Point(64, 78), new Size(130, 26), 11.25F);
            this.fromdatepicker.Format = DateTimePickerFormat.Short;
            Numpad.Caption(this.label2, "label2", "To", new Point(200, 82), new Size(36, 22), 11.25F);
            Numpad.Caption(this.todatepicker, "todatepicker", "", new Point(238, 78), new Size(130, 26), 11.25F);
            this.todatepicker.Format = DateTimePickerFormat.Short;
            Numpad.Caption(this.label3, "label3", "Bill No", new Point(376, 82), new Size(66, 22), 11.25F);
            Numpad.Caption(this.txtbillno, "txtbillno", "", new Point(444, 78), new Size(90, 26), 11.25F);
            Numpad.Caption(this.label4, "label4", "Customer", new Point(376, 48), new Size(86, 22), 11.25F);
            Numpad.Caption(this.txtcustomer, "txtcustomer", "", new Point(466, 44), new Size(168, 26), 11.25F);
            Numpad.Key(this.btnsearch, "btnsearch", Color.SteelBlue, "Search", new Point(644, 44), new Size(104, 60), 0);
            this.btnsearch.Click += new System.EventHandler(this.btnsearch_Click);
            Numpad.Grid(this.Gridsearch, "Gridsearch", new Point(12, 114), new Size(736, 330), 1);
            this.Gridsearch.CellMouseDoubleClick += new DataGridViewCellMouseEventHandler(this.Gridsearch_CellMouseDoubleClick);
            Numpad.Key(this.btnok, "btnok", Color.LightSeaGreen, "OK", new Point(478, 454), new Size(130, 50), 2);
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            Numpad.Key(this.btnclose, "btnclose", Color.IndianRed, "Close", new Point(618, 454), new Size(130, 50), 3);
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            Numpad.Dialog(this, "searchsale", new Size(760, 516));
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.Gridsearch);
            this.Controls.Add(this.btnsearch);
            this.Controls.Add(this.txtcustomer);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtbillno);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.todatepicker);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.fromdatepicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.rdbreturn);
            this.Controls.Add(this.rdbsale);
            this.Controls.Add(this.panel1);
            this.Load += new System.EventHandler(this.searchsale_Load);
            this.KeyDown += new KeyEventHandler(this.searchsale_KeyDown);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Gridsearch)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private RadioButton rdbsale;
        private RadioButton rdbreturn;
        private Label label1;
        private DateTimePicker fromdatepicker;
        private Label label2;
        private DateTimePicker todatepicker;
        private Label label3;
        private TextBox txtbillno;
        private Label label4;
        private TextBox txtcustomer;
        private Button btnsearch;
        private DataGridView Gridsearch;
        private Button btnok;
        private Button btnclose;
    }
}
