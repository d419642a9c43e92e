using System;
using System.Data;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// Lists the saved vouchers of one type (Payment or Receipt) in a date range. The chosen one
    /// is handed back by pick() with its lines in the layout Payment.edit_load and
    /// Receipts.edit_load read: 0 voucher no, 1 ref, 2 date, 3 account id, 4 account name, 5 D or
    /// C, 6 amount, 7 executive id, 8 cheque no, 9 bank, 10 cheque date, 11 narration, 12 PDC flag.
    /// </summary>
    public partial class Viewvoucher : Form
    {
        Paramlayer pl = new Paramlayer();
        string type, master, details, party;
        DataTable dtvoucher = new DataTable();

        public Viewvoucher()
        {
            InitializeComponent();
        }

        protected Viewvoucher(string type, string master, string details, string party) : this()
        {
            this.type = type;
            this.master = master;
            this.details = details;
            this.party = party;
        }

        /// <summary>Hands the chosen voucher's transaction id and lines back to the caller.</summary>
        protected virtual void pick(int transid, DataTable trans)
        {
        }

        private void Viewvoucher_Load(object sender, EventArgs e)
        {
            label1.Text = type;
            fromdatepicker.Value = DateTime.Now.Date;
            todatepicker.Value = DateTime.Now.Date;
            if (Home.arabicsts == 1)
            {
                label2.Text = "من";
                label3.Text = "إلى";
                btnsearch.Text = "بحث";
                btnok.Text = "فتح";
                btnclose.Text = "أغلق";
            }
            search();
        }

        private void search()
        {
            dtvoucher = pl.dts("select d.transactionid,d.vchno as [Vch No],d.vchdate as [Date],a.name as [Party],d.Debitamnt as [Amount] from " + details +
                " as d left join tblAccounts as a on a.id=d." + party + " where d.vchdate>=@p0 and d.vchdate<@p1 order by d.transactionid",
                fromdatepicker.Value.Date, todatepicker.Value.Date.AddDays(1));
            Gridvoucher.DataSource = dtvoucher;
            Gridvoucher.Columns[0].Visible = false;
        }

        private void open(int row)
        {
            int transid = Convert.ToInt32(dtvoucher.Rows[row][0]);
            DataTable trans = pl.dts("select m.vch_no,m.RefNo,m.date,m.ac_id,m.particulars,m.dr_cr,m.amount,m.collectionexecutive," +
                "ISNULL(c.Checkno,''),ISNULL(c.bank,''),c.checkdate,m.narration,ISNULL(c.pdc,0) from " + master + " as m " +
                "left join Tbl_pdc as c on c.Transid=m.Transactionid and c.Direction=@p1 where m.Transactionid=@p0 order by m.id", transid, type);
            pick(transid, trans);
            Close();
        }

        private void btnsearch_Click(object sender, EventArgs e)
        {
            search();
        }

        private void btnok_Click(object sender, EventArgs e)
        {
            if (Gridvoucher.CurrentRow != null)
            {
                open(Gridvoucher.CurrentRow.Index);
            }
        }

        private void Gridvoucher_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                open(e.RowIndex);
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void Viewvoucher_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
    }
}
