/*
 * A Windows Forms report screen that, on load, sets a default date range, gives the report table
 * three string columns and reads the restoconfig table through the data layer. The constructor
 * runs before Load and hooks the column-change handler, so adding those columns also clears the
 * grid's binding. When Home.arabicsts is 1, the labels and buttons get Arabic captions.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using System.Management;
using System.Drawing.Printing;

using PointofSale.DAL;

using PointofSale.PLL;

namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {
        private System.ComponentModel.IContainer components = null;
        private DAL.Datalayer dl = new DAL.Datalayer();
       
      
        /// <summary>
        /// Backing table for the report rows; its column set is rebuilt per report, which the
        /// constructor's handler relies on.
        /// </summary>
        private DataTable dt_reports = new DataTable();
        private DataTable dt = new DataTable();
        private DataTable dt1 = new DataTable();
        private DataTable dtpaymode = new DataTable();
        private DataTable dt_cat = new DataTable();

        private DataTable dtdayid = new DataTable();
        private DataTable dtparty = new DataTable();
        private DataTable dtcreditors = new DataTable();
      
        private Module cls = new Module();
        private DataTable dayend1 = new DataTable();
        private DataTable dayend = new DataTable();
        private DataTable dayendtrans = new DataTable();
        private int cnts = 0;
        private int selectedrow = 0;
        private string[] aray = new string[10];
        
        private DataTable dtconfig = new DataTable();
        private DataTable dt_item = new DataTable();
               
        public AlltransactionReport()
        {
            InitializeComponent();
            // Each report rebuilds the columns of dt_reports. Unbinding the grid when they change
            // makes the next DataSource assignment lay out the new columns, on runtimes whose grid
            // keeps the columns of the table it was first bound to.
            dt_reports.Columns.CollectionChanged += delegate { Gridreport.DataSource = null; };
        }



        

        private void AlltransactionReport_Load(object sender, EventArgs e)
        {
            listpartyname.Visible = false;
            // Both pickers take today's date at midnight, so the default range covers one day.
            fromdatepicker.Value = System.DateTime.Now.Date;
            todatepicker.Value = System.DateTime.Now.Date;

            // Each Add raises CollectionChanged and unbinds Gridreport, so the grid has no data
            // source after these three lines until one is assigned again. Value is stored as a
            // string like the other columns.
            dt_reports.Columns.Add("InvoiceNo", typeof(string));
            dt_reports.Columns.Add("Party", typeof(string));
            dt_reports.Columns.Add("Value", typeof(string));
            dis();

            qry = "select * from restoconfig";
            // Configuration rows are read once per load and kept in dtconfig.
            dtconfig = dl.dts(qry);
            // Only the value 1 switches captions; any other value keeps the designer's text.
            if (Home.arabicsts == 1)
            {
                label3.Text = "من";
                label4.Text = "إلى";
               
                btnprints.Text = "طباعة";
                btnclose.Text = "أغلق";
                btnsearch.Text = "بحث";
                label2.Text = "اسم الزبون";

                this.btnalltrans.Text = "كل ملخص المعاملات";
                button1.Text = "بيل حكيم";
                btnempl.Text = "موظف";
                btnuser.Text = "المستعمل";
                btnprint.Text = "نهاية اليوم";
                btnsales.Text = "تقرير المبيعات كل شيء";
                btncategory.Text = "فئة الحكمة";
                btnitem.Text = "البند الحكيم";
                btnsubcategory.Text = "الفئة الفرعية الحكيمة";
                btncreditors.Text = "الدائنين";
                chbdayend.Text = "نهاية اليوم";
            }
        }

    }
}
