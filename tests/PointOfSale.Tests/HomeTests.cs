using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using PointofSale.DAL;
using PointofSale.PLL;
using Xunit;

namespace PointOfSale.Tests
{
    /// <summary>
    /// The bill screen's own panels: delivery charges, a return against a saved bill, and a bill
    /// paid in two modes. The session and the bill-screen helpers are SaleFlowTests'.
    /// </summary>
    [Collection("db")]
    public class HomeTests
    {
        readonly SaleFlowTests flow;
        readonly Paramlayer dp = new Paramlayer();

        public HomeTests(SqlServerFixture db)
        {
            flow = new SaleFlowTests(db);
        }

        Home Bill() { return (Home)Ui.Call(flow, "Bill"); }
        void Scan(Home home, string text) { Ui.Call(flow, "Scan", home, text); }
        void Close(Home home) { Ui.Call(flow, "Close", home); }
        double Total(Home home) { return Convert.ToDouble(Ui.Get<TextBox>(home, "txtafterroundoff").Text); }

        /// <summary>Settles and pays the bill in cash; returns its transaction id.</summary>
        int Pay(Home home)
        {
            Ui.Click(home, "btnsettle_Click");
            Ui.Click(home, "btnpaysave_Click");
            return Convert.ToInt32(dp.excScalar("select isnull(max(Transactionid),0) from Tbl_salesdetails"));
        }

        [Fact]
        public void DeliveryChargeIsAddedToTheBillAndPostedToItsLedger()
        {
            Home home = Bill();
            Scan(home, "1002");
            double goods = Total(home);
            Ui.Click(home, "txtdeliveryamnt_Click");
            Ui.Get<ComboBox>(home, "cmbdirectexp").SelectedIndex = 0;
            Ui.Get<TextBox>(home, "txtdelamnt").Text = "5";
            Ui.Click(home, "btndeladd_Click");
            Ui.Click(home, "btndelok_Click");
            Assert.Equal(goods + 5, Total(home), 2);
            int transid = Pay(home);
            Assert.Equal(5.0, Convert.ToDouble(dp.excScalar("select amount from Tbl_billsundry where transactionid=@p0", transid)));
            // Tbl_billsundrymaster row 1 posts to ledger 41.
            Assert.Equal(5.0, Convert.ToDouble(dp.excScalar("select sum(amount_rs) from Tbl_transactions where Trans_id=@p0 and ac_id=41 and dr_cr='C'", transid)));
            Close(home);
        }

        /// <summary>Picks a saved bill on the Return Against panel, as a double click on its row does.</summary>
        void Against(Home home, int sale)
        {
            Ui.Click(home, "btnaganist_Click");
            Ui.Get<CheckBox>(home, "Chkdefalt").Checked = true;
            Ui.Click(home, "btbsrch_Click");
            var bills = Ui.Get<DataGridView>(home, "gridview");
            int row = bills.Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(r.Cells[4].Value) == sale).Index;
            Ui.Call(home, "gridview_CellClick", bills, new DataGridViewCellEventArgs(0, row));
            Ui.Call(home, "gridview_CellMouseDoubleClick", bills, new DataGridViewCellMouseEventArgs(0, row, 0, 0, new MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)));
        }

        [Fact]
        public void ReturnAgainstABillTakesBackNoMoreThanItSold()
        {
            Home home = Bill();
            Scan(home, "1002");
            int sale = Pay(home);
            Against(home, sale);
            Scan(home, "1002");
            Assert.Equal(-1.0, Convert.ToDouble(Home.dttrans.Rows[0][6]));
            Pay(home);
            Assert.Equal(1, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails where saletransid=@p0", sale)));
            // The one loaf sold is back, so a second return against the bill is refused.
            Against(home, sale);
            string shown = null;
            Ui.OnDialog<Warning>(w => { shown = Warning.txt; Ui.Click(w, "btnok_Click"); });
            Scan(home, "1002");
            Assert.Equal("Can't Return", shown);
            Assert.Equal(0, Home.dttrans.Rows.Count);
            Close(home);
        }

        [Fact]
        public void BillPaidInTwoModesIsSavedAsMultiPayMode()
        {
            Home home = Bill();
            Scan(home, "1001");
            Scan(home, "1002");
            double total = Total(home);
            Ui.Click(home, "btnsettle_Click");
            var pay = Ui.Get<TextBox>(home, "txtpayamnt");
            pay.Text = "2.00";
            Ui.Click(home, "btnpayadd_Click");
            Button card = Ui.Get<Panel>(home, "panelpaymode1").Controls.OfType<Button>().First(b => b.Text == "CARD");
            Ui.Call(home, "paymodeclick", card, EventArgs.Empty);
            pay.Text = (total - 2).ToString("0.00");
            Ui.Click(home, "btnpayadd_Click");
            Ui.Click(home, "btnpaysave_Click");
            int transid = Convert.ToInt32(dp.excScalar("select isnull(max(Transactionid),0) from Tbl_salesdetails"));
            Assert.Equal("3", dp.excScalar("select paymode from Tbl_salesdetails where Transactionid=@p0", transid));
            DataTable debits = dp.dts("select ac_id,amount_rs from Tbl_transactions where Trans_id=@p0 and dr_cr='D'", transid);
            // CASH posts to ledger 6 and CARD to ledger 7.
            Func<int, double> posted = ac => debits.Rows.Cast<DataRow>().Where(r => Convert.ToInt32(r[0]) == ac).Sum(r => Convert.ToDouble(r[1]));
            Assert.Equal(2.0, posted(6), 2);
            Assert.Equal(total - 2, posted(7), 2);
            Close(home);
        }
    }
}
