/*
 * Runs the point-of-sale program end to end against the shared "db" fixture. Each test opens a
 * bill screen with Pos and drives its handlers and modal dialogs through Ui. It then checks Home's
 * static fields and the rows that Paramlayer reads back from the database. Ui.OnDialog and
 * Ui.Answer work on a polling timer, so each one is registered before the click that opens its
 * dialog. A modal click blocks until the timer answers, and a dialog nobody answers leaves the
 * test hanging. Home keeps the bill lines in static state, so tests read Home.dttrans right after
 * each action.
 */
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
    /// The sale flow as a cashier runs it: log in and open a shift, ring up items, change them,
    /// discount, hold and recall, settle and save, then find, cancel and return saved bills.
    /// Each test starts a bill screen of its own on the logged-in session.
    /// </summary>
    [Collection("db")]
    public class SaleFlowTests
    {
        readonly Paramlayer dp = new Paramlayer();

        /// <summary>
        /// The fixture is taken only so xUnit hands over the shared database; xUnit builds a new
        /// instance per test, so Pos.Session logs in again before every test.
        /// </summary>
        public SaleFlowTests(SqlServerFixture db)
        {
            Pos.Session();
        }

        [Fact]
        public void LogInOpensTheShiftWithItsOpeningCash()
        {
            Assert.Equal(1, Home.OPENINGSTS);
            // The shift row for counter 1 must hold the 500 opening cash, user 2, status O and the
            // same day id as Home, and that day must be open at this branch.
            DataTable shift = dp.dts("select op_balance,USERID,status,DAYID from DAYSHIFT where shiftid=@p0 and counter=1", Home.shiftid);
            Assert.Equal(500.0, Convert.ToDouble(shift.Rows[0][0]));
            Assert.Equal(2, Convert.ToInt32(shift.Rows[0][1]));
            Assert.Equal("O", shift.Rows[0][2]);
            Assert.Equal(Home.dayid, Convert.ToInt32(shift.Rows[0][3]));
            Assert.Equal("O", dp.excScalar("select status from DAYEND where DAYID=@p0 and branch=@p1", Home.dayid, Home.location));
        }

        [Fact]
        public void WrongPasswordIsRefused()
        {
            // Counting shifts before and after shows that a refused login opens no shift; Warned
            // yields the text of the warning shown.
            int shifts = Convert.ToInt32(dp.excScalar("select count(*) from DAYSHIFT"));
            Assert.Equal("Invalid User", Pos.Warned(() => Pos.LogIn("wrong")));
            Assert.Equal(shifts, Convert.ToInt32(dp.excScalar("select count(*) from DAYSHIFT")));
        }

        [Fact]
        public void AddsItemsByCodeBarcodeAndName()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1001");
            Pos.Scan(home, "6291001000011");
            // A partial name fills listname; Return on its first entry must add item 3 as the
            // second line.
            Ui.Get<TextBox>(home, "txtitemname").Text = "Mil";
            var names = Ui.Get<ListBox>(home, "listname");
            names.SelectedIndex = 0;
            Ui.Call(home, "listname_KeyDown", home, new KeyEventArgs(Keys.Return));
            // Column 2 of dttrans identifies the item and column 6 is its quantity, as the asserts
            // here and below use them.
            DataTable lines = Home.dttrans;
            // The same item scanned twice is one line of quantity 2.
            Assert.Equal(new[] { "1", "3" }, lines.Rows.Cast<DataRow>().Select(r => r[2].ToString()));
            Assert.Equal(2.0, Convert.ToDouble(lines.Rows[0][6]));
            Pos.Close(home);
        }

        [Fact]
        public void UnknownItemCodeWarnsAndAddsNothing()
        {
            Home home = Pos.Bill();
            // The warning text must match exactly, spaces included.
            Assert.Equal(" Item not found ", Pos.Warned(() => Pos.Scan(home, "NO-SUCH-ITEM")));
            Assert.Equal(0, Home.dttrans.Rows.Count);
            Pos.Close(home);
        }

        [Fact]
        public void ChangesQuantityAndPrice()
        {
            // A price may move between the item's price and its MRP (the tag price).
            dp.excQry("update tbl_item_master set salemrp=8 where Code='1003'");
            Home home = Pos.Bill();
            Pos.Scan(home, "1003");
            // Registered before btnqty is clicked, because that click blocks in the modal dialog
            // until the timer fills it and presses OK.
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "3"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnqty_Click");
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "7"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnprice_Click");
            DataRow line = Home.dttrans.Rows[0];
            // Column 6 is the quantity and column 15 the line total.
            Assert.Equal(3.0, Convert.ToDouble(line[6]));
            // The price is taken VAT inclusive: 3 x 7.00 = 21.00 with its VAT.
            Assert.Equal(21.0, Convert.ToDouble(line[15]));
            Pos.Close(home);
        }

        [Fact]
        public void LineAndBillDiscount()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1002");
            Pos.Scan(home, "1002");
            Ui.OnDialog<itemdisc>(f => { Ui.Get<TextBox>(f, "txtdiscper").Text = "25"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnitemdisc_Click");
            // 25% of 2 x 4.00 before VAT: 6.00 + 0.30 VAT.
            Assert.Equal(2.0, Convert.ToDouble(Home.dttrans.Rows[0][10]));
            Assert.Equal(6.3, Pos.Total(home));
            // Closing the bill discount dialog leaves the line discount as it was.
            Ui.OnDialog<Billdisc>(f => Ui.Click(f, "btnclose_Click"));
            Ui.Click(home, "btnbilldisc_Click");
            Assert.Equal(2.0, Convert.ToDouble(Home.dttrans.Rows[0][10]));
            Assert.Equal(6.3, Pos.Total(home));
            // Billdisc is the item discount dialog, so its boxes are the base form's.
            Ui.OnDialog<Billdisc>(f =>
            {
                // Setting the amount box to 1 and calling ok gives a 1.00 bill discount.
                Ui.Get<TextBox>(f, "txtdiscamnt").Text = "1";
                Ui.Call(f, "ok");
            });
            Ui.Click(home, "btnbilldisc_Click");
            // The bill discount is spread over the lines in place of their own: 8.40 - 1.00.
            Assert.Equal(7.4, Pos.Total(home));
            Pos.Close(home);
        }

        [Fact]
        public void HoldsAndRecallsABill()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1001");
            // A line of 1,000.00 or more is held as well: its amounts are stored without the
            // thousands separator they are shown with.
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "1000"; Ui.Click(f, "btnok_Click"); });
            // Yes answers the message box that a quantity of 1000 raises; the OK below answers the
            // one that holding shows.
            Ui.Answer(DialogResult.Yes);
            Ui.Click(home, "btnqty_Click");
            Ui.Answer(DialogResult.OK);
            Ui.OnDialog<Holdmsg>(f => { Ui.Get<TextBox>(f, "txtmsg").Text = "Table 4"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnhold_Click");
            Assert.Equal(0, Home.dttrans.Rows.Count);
            // max picks the newest hold with this message, and the check against "" shows that one
            // was found.
            string transid = dp.excScalar("select max(Transid) from Holdbilldetails where msg='Table 4'");
            Assert.NotEqual("", transid);
            // Setting Home.recallid before OK chooses which hold the dialog brings back.
            Ui.OnDialog<Recall>(f => { Home.recallid = Convert.ToInt32(transid); Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnrecall_Click");
            Assert.Equal("1", Home.dttrans.Rows[0][2].ToString());
            Assert.Equal(1000.0, Convert.ToDouble(Home.dttrans.Rows[0][6]));
            // Closing the list again leaves the recalled bill tied to its hold, which settling or
            // holding it replaces.
            Ui.OnDialog<Recall>(f => Ui.Click(f, "btnclose_Click"));
            Ui.Click(home, "btnrecall_Click");
            // Closing the list keeps recallid at the hold's id.
            Assert.Equal(transid, Home.recallid.ToString());
            Pos.Close(home);
        }

        [Fact]
        public void CreatesACustomer()
        {
            Home home = Pos.Bill();
            Ui.OnDialog<Customercreation>(f =>
            {
                Ui.Get<TextBox>(f, "txtname").Text = "Noor Trading";
                Ui.Get<TextBox>(f, "txtcode").Text = "C-77";
                Ui.Get<TextBox>(f, "txtcrlimit").Text = "1000";
                Ui.Click(f, "btnsave_Click");
            });
            Ui.Click(home, "btnnewcust_Click");
            // The join checks that the account row and its custdetails row were saved under the
            // same id.
            DataTable ac = dp.dts("select a.cust_vend,a.crlimit,a.status,c.Code from tblAccounts as a join custdetails as c on c.custid=a.id where a.name='Noor Trading'");
            Assert.Equal(1, ac.Rows.Count);
            Assert.Equal("Customer", ac.Rows[0][0]);
            Assert.Equal(1000.0, Convert.ToDouble(ac.Rows[0][1]));
            Assert.Equal("C-77", ac.Rows[0][3]);
            Pos.Close(home);
        }

        /// <summary>Rings up the two items with a 10% line discount and settles in cash; returns the bill's transaction id.</summary>
        int SaleOfTwoItems(Home home)
        {
            Pos.Scan(home, "1001");
            Pos.Scan(home, "1002");
            Ui.OnDialog<itemdisc>(f => { Ui.Get<TextBox>(f, "txtdiscper").Text = "10"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnitemdisc_Click");
            // The last bill id is read before paying, so a newer id shows this sale was saved.
            int before = Pos.LastBill();
            int transid = Pos.Pay(home, 1);
            Assert.True(transid > before);
            return transid;
        }

        [Fact]
        public void SettlesAndSavesASaleWithItsLedger()
        {
            Home home = Pos.Bill();
            int transid = SaleOfTwoItems(home);
            // Water 1.00 and bread 4.00 less 10%: 1.00 + 3.60 = 4.60 before VAT, 0.23 VAT at 5%, 4.83 in all.
            Assert.Equal(4.83, Math.Round(Convert.ToDouble(dp.excScalar("select netamount from Tbl_salesdetails where Transactionid=@p0", transid)), 2));
            // The sale master holds one row per line, so two rings give two rows.
            Assert.Equal(2, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salemaster where Transactionid=@p0", transid)));
            DataTable ledger = dp.dts("select ac_id,dr_cr,amount_rs from Tbl_transactions where Trans_id=@p0 and vch_type='Sale'", transid);
            // posted sums one account's amounts on one side; the debit of 4.83 equals the two
            // credits of 4.60 and 0.23.
            Func<int, string, double> posted = (ac, side) => ledger.Rows.Cast<DataRow>().Where(r => Convert.ToInt32(r[0]) == ac && r[1].ToString() == side).Sum(r => Convert.ToDouble(r[2]));
            Assert.Equal(4.83, Math.Round(posted(6, "D"), 2));
            Assert.Equal(4.6, Math.Round(posted(34, "C"), 2));
            Assert.Equal(0.23, Math.Round(posted(47, "C"), 2));
            Pos.Close(home);
        }

        [Fact]
        public void FindsAndOpensASavedBill()
        {
            Home home = Pos.Bill();
            int transid = SaleOfTwoItems(home);
            string vchno = dp.excScalar("select vchno from Tbl_salesdetails where Transactionid=@p0", transid);
            Ui.OnDialog<searchsale>(f =>
            {
                Ui.Get<TextBox>(f, "txtbillno").Text = vchno;
                Ui.Click(f, "btnsearch_Click");
                Ui.Click(f, "btnok_Click");
            });
            Ui.Click(home, "btnsearch_Click");
            // Opening the chosen bill sets searchsno to its transaction id and shows its voucher
            // number.
            Assert.Equal(transid, Home.searchsno);
            Assert.Equal(vchno, Ui.Get<TextBox>(home, "txtvchno").Text);
            Assert.Equal(new[] { "1", "2" }, Home.dttrans.Rows.Cast<DataRow>().Select(r => r[2].ToString()));
            // Column 9 of the bread line holds 10, the percent given in SaleOfTwoItems.
            Assert.Equal(10.0, Convert.ToDouble(Home.dttrans.Rows[1][9]));
            // A return taken on the opened bill is saved under a transaction id of its own.
            Ui.Click(home, "btnreturn_Click");
            Pos.Scan(home, "1002");
            Pos.Pay(home);
            Assert.Equal("0", dp.excScalar("select count(*) from Tbl_salesreturnmaster where Transactionid=0"));
            Pos.Close(home);
        }

        [Fact]
        public void ReprintsAnOpenedBillWithItsBillDiscount()
        {
            Home home = Pos.Bill();
            Pos.Scan(home, "1002");
            Ui.OnDialog<Billdisc>(f => { Ui.Get<TextBox>(f, "txtdiscamnt").Text = "1"; Ui.Call(f, "ok"); });
            Ui.Click(home, "btnbilldisc_Click");
            int transid = Pos.Pay(home, 1);
            // Pick opens the search list and chooses the row whose first cell is this bill's
            // transaction id.
            Ui.Pick<searchsale>(home, "btnsearch_Click", "Gridsearch", transid);
            // Single requires the print click to produce exactly one printed bill.
            string bill = Pos.Printed(() => Ui.Click(home, "btnprint_Click")).Single();
            // Bread 4.20 less 1.00 is paid in cash, so nothing is left to pay.
            Assert.Matches(@"CASH\s+3\.20", bill);
            Assert.Matches(@"Balance\s+0\.00", bill);
            Pos.Close(home);
        }

        [Fact]
        public void CancelsASavedBill()
        {
            Home home = Pos.Bill();
            int transid = SaleOfTwoItems(home);
            Ui.Pick<searchsale>(home, "btnsearch_Click", "Gridsearch", transid);
            // Yes answers the cancel confirmation and OK answers the message that follows.
            Ui.Answer(DialogResult.Yes, DialogResult.OK);
            Ui.Click(home, "btncancel_Click");
            Assert.Equal("Y", dp.excScalar("select cancel_flg from Tbl_salesdetails where Transactionid=@p0", transid));
            // Every ledger row of the bill must be marked cancelled, leaving none with another
            // status.
            Assert.Equal(0, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_transactions where Trans_id=@p0 and cancel_sts<>'Y'", transid)));
            Pos.Close(home);
        }

        [Fact]
        public void SavesASalesReturn()
        {
            Home home = Pos.Bill();
            int returns = Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails"));
            // After btnreturn the screen is in return mode, so a scanned item is added with
            // quantity -1.
            Ui.Click(home, "btnreturn_Click");
            Pos.Scan(home, "1002");
            Assert.Equal(-1.0, Convert.ToDouble(Home.dttrans.Rows[0][6]));
            Pos.Pay(home);
            Assert.Equal(returns + 1, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails")));
            // Choosing rdbreturn lists saved returns; OK opens the first selected one and sets
            // retruntransid.
            Ui.OnDialog<searchsale>(f => { Ui.Get<RadioButton>(f, "rdbreturn").Checked = true; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnsearch_Click");
            Assert.True(searchsale.retruntransid > 0);
            Assert.Equal("2", Home.dttrans.Rows[0][2].ToString());
            Pos.Close(home);
        }
    }
}
