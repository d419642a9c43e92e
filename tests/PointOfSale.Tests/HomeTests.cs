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
    /// paid in two modes.
    /// </summary>
    [Collection("db")]
    public class HomeTests
    {
        readonly Paramlayer dp = new Paramlayer();

        /// <summary>
        /// xUnit builds a new instance for each test, so Pos.Session runs before every test; it
        /// logs in and opens a shift only when the current shift is not open.
        /// </summary>
        public HomeTests(SqlServerFixture db)
        {
            Pos.Session();
        }

        [Fact]
        public void DeliveryChargeIsAddedToTheBillAndPostedToItsLedger()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1002");
            // The total is read before the charge is added, so the assertion below checks that
            // exactly 5 was added, whatever the item costs.
            double goods = Pos.Total(home);
            Ui.Click(home, "txtdeliveryamnt_Click");
            Ui.Get<ComboBox>(home, "cmbdirectexp").SelectedIndex = 0;
            Ui.Get<TextBox>(home, "txtdelamnt").Text = "5";
            Ui.Click(home, "btndeladd_Click");
            Ui.Click(home, "btndelok_Click");
            Assert.Equal(goods + 5, Pos.Total(home), 2);
            int transid = Pos.Pay(home);
            // excScalar gives back text, so numeric results are converted before they are
            // compared.
            Assert.Equal(5.0, Convert.ToDouble(dp.excScalar("select amount from Tbl_billsundry where transactionid=@p0", transid)));
            // Tbl_billsundrymaster row 1 posts to ledger 41.
            Assert.Equal(5.0, Convert.ToDouble(dp.excScalar("select sum(amount_rs) from Tbl_transactions where Trans_id=@p0 and ac_id=41 and dr_cr='C'", transid)));
            Pos.Close(home);
        }

        [Fact]
        public void VoidedLineLeavesTheBillAndIsNotSaved()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1001");
            Pos.Scan(home, "1002");
            // The first line (water) is clicked and voided; bread (4.20) stays.
            Ui.Call(home, "Gridtrans_CellClick", home, new DataGridViewCellEventArgs(0, 0));
            Ui.Click(home, "button5_Click");
            Assert.Equal(4.2, Pos.Total(home), 2);
            int transid = Pos.Pay(home);
            // The single remaining row is item 2, and the count of "1" shows the voided water line
            // was never written.
            Assert.Equal("2", dp.excScalar("select item_id from Tbl_salemaster where Transactionid=@p0", transid));
            Assert.Equal("1", dp.excScalar("select count(*) from Tbl_salemaster where Transactionid=@p0", transid));
            Assert.Equal(4.2, Convert.ToDouble(dp.excScalar("select netamount from Tbl_salesdetails where Transactionid=@p0", transid)), 2);
            Pos.Close(home);
        }

        /// <summary>Picks a saved bill on the Return Against panel, as a double click on its row does.</summary>
        void Against(Home home, int sale)
        {
            Ui.Click(home, "btnaganist_Click");
            Ui.Get<CheckBox>(home, "Chkdefalt").Checked = true;
            Ui.Click(home, "btbsrch_Click");
            var bills = Ui.Get<DataGridView>(home, "gridview");
            // Column 4 of the search grid holds a bill's transaction id. Matching on it finds this
            // sale even when earlier tests saved other bills, and First throws if the sale is
            // missing.
            int row = bills.Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(r.Cells[4].Value) == sale).Index;
            Ui.Call(home, "gridview_CellClick", bills, new DataGridViewCellEventArgs(0, row));
            Ui.Call(home, "gridview_CellMouseDoubleClick", bills, new DataGridViewCellMouseEventArgs(0, row, 0, 0, new MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)));
        }

        [Fact]
        public void ReturnAgainstABillTakesBackNoMoreThanItSold()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1002");
            int sale = Pos.Pay(home);
            Against(home, sale);
            Pos.Scan(home, "1002");
            // After a bill is picked on the Return Against panel, a scanned item comes in as a
            // return, so its quantity in column 6 is -1.
            Assert.Equal(-1.0, Convert.ToDouble(Home.dttrans.Rows[0][6]));
            Pos.Pay(home);
            Assert.Equal(1, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails where saletransid=@p0", sale)));
            // The one loaf sold is back, so a second return against the bill is refused.
            Against(home, sale);
            Assert.Equal("Can't Return", Pos.Warned(() => Pos.Scan(home, "1002")));
            // A refused return adds no line, so the line table stays empty.
            Assert.Equal(0, Home.dttrans.Rows.Count);
            Pos.Close(home);
        }

        [Fact]
        public void BillPaidInTwoModesIsSavedAsMultiPayMode()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1001");
            Pos.Scan(home, "1002");
            double total = Pos.Total(home);
            Ui.Click(home, "btnsettle_Click");
            var pay = Ui.Get<TextBox>(home, "txtpayamnt");
            // The first 2.00 is added in the mode the pay panel opens with; the later ledger 6
            // check relies on that mode being cash.
            pay.Text = "2.00";
            Ui.Click(home, "btnpayadd_Click");
            Button card = Ui.Get<Panel>(home, "panelpaymode1").Controls.OfType<Button>().First(b => b.Text == "CARD");
            Ui.Call(home, "paymodeclick", card, EventArgs.Empty);
            // The remainder makes the two payments add up to the total, for example 2.00 and 3.20
            // on a 5.20 bill.
            pay.Text = (total - 2).ToString("0.00");
            Ui.Click(home, "btnpayadd_Click");
            Ui.Click(home, "btnpaysave_Click");
            // The save is clicked directly instead of through Pos.Pay, which would press settle
            // again and overwrite the typed amounts. So the id is read back afterwards.
            int transid = Pos.LastBill();
            Assert.Equal("3", dp.excScalar("select paymode from Tbl_salesdetails where Transactionid=@p0", transid));
            DataTable debits = dp.dts("select ac_id,amount_rs from Tbl_transactions where Trans_id=@p0 and dr_cr='D'", transid);
            // CASH posts to ledger 6 and CARD to ledger 7.
            Func<int, double> posted = ac => debits.Rows.Cast<DataRow>().Where(r => Convert.ToInt32(r[0]) == ac).Sum(r => Convert.ToDouble(r[1]));
            Assert.Equal(2.0, posted(6), 2);
            Assert.Equal(total - 2, posted(7), 2);
            Pos.Close(home);
        }
    }
}
