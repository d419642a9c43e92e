using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using PointofSale;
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
        static bool loggedin;
        readonly Paramlayer dp = new Paramlayer();

        public SaleFlowTests(SqlServerFixture db)
        {
            if (!loggedin)
            {
                bool opened = false;
                Ui.OnDialog<OpeningBalance>(f =>
                {
                    Ui.Get<TextBox>(f, "txtamount").Text = "500";
                    Ui.Click(f, "btnsave_Click");
                });
                Home.dttrans = new DataTable();
                Home.dtbatch = new DataTable();
                Ui.OnDialog<Home>(h => { opened = true; Close(h); });
                LogIn("1234");
                Assert.True(opened);
                loggedin = true;
            }
        }

        /// <summary>Logs in as admin through the Login screen.</summary>
        static void LogIn(string password)
        {
            // Not shown, so no focus change runs its Validated handlers again behind the test.
            var login = new Login();
            Ui.Click(login, "Login_Load");
            var company = Ui.Get<ComboBox>(login, "cmbcompany");
            company.SelectedIndex = 0;
            Ui.Click(login, "cmbcompany_Validated");
            Ui.Get<ComboBox>(login, "cmbusername").Text = "admin";
            // The user's own series and counter are filled in when the user is picked.
            Ui.Click(login, "cmbusername_Validated");
            Ui.Get<TextBox>(login, "txtpwd").Text = password;
            Ui.Click(login, "btnlogin_Click");
            login.Dispose();
        }

        /// <summary>A bill screen on the session, as Login opens it.</summary>
        static Home Bill()
        {
            // Home sets up these shared tables once per process, as the program opens one Home.
            Home.dttrans = new DataTable();
            Home.dtbatch = new DataTable();
            var home = new Home();
            home.Show();
            return home;
        }

        /// <summary>Clears the bill (as the cashier does before the next one) and closes the screen without its exit prompt (which ends the process).</summary>
        static void Close(Home home)
        {
            Ui.Click(home, "btnclears_Click");
            home.FormClosing -= (FormClosingEventHandler)Delegate.CreateDelegate(typeof(FormClosingEventHandler), home, "Home_FormClosing");
            home.Close();
        }

        /// <summary>Types into the item box and presses Enter, as a scanner does.</summary>
        static void Scan(Home home, string text)
        {
            Ui.Get<TextBox>(home, "txtitemsearch").Text = text;
            Ui.Call(home, "txtitemsearch_KeyDown", home, new KeyEventArgs(Keys.Return));
        }

        /// <summary>Answers the next message box (Module.Question_msg) with its button of that text.</summary>
        static void AnswerMessageBox(string button)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    var b = f.Controls.OfType<Button>().FirstOrDefault(c => c.Text.Replace("&", "") == button);
                    if (f.Visible && b != null && !(f is Home))
                    {
                        timer.Stop();
                        b.PerformClick();
                        return;
                    }
                }
            };
            timer.Start();
        }

        [Fact]
        public void LogInOpensTheShiftWithItsOpeningCash()
        {
            Assert.Equal(1, Home.OPENINGSTS);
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
            int shifts = Convert.ToInt32(dp.excScalar("select count(*) from DAYSHIFT"));
            string shown = null;
            Ui.OnDialog<Warning>(w => { shown = Warning.txt; Ui.Click(w, "btnok_Click"); });
            LogIn("wrong");
            Assert.Equal("Invalid User", shown);
            Assert.Equal(shifts, Convert.ToInt32(dp.excScalar("select count(*) from DAYSHIFT")));
        }

        [Fact]
        public void AddsItemsByCodeBarcodeAndName()
        {
            Home home = Bill();
            Scan(home, "1001");
            Scan(home, "6291001000011");
            Ui.Get<TextBox>(home, "txtitemname").Text = "Mil";
            var names = Ui.Get<ListBox>(home, "listname");
            names.SelectedIndex = 0;
            Ui.Call(home, "listname_KeyDown", home, new KeyEventArgs(Keys.Return));
            DataTable lines = Home.dttrans;
            // The same item scanned twice is one line of quantity 2.
            Assert.Equal(new[] { "1", "3" }, lines.Rows.Cast<DataRow>().Select(r => r[2].ToString()));
            Assert.Equal(2.0, Convert.ToDouble(lines.Rows[0][6]));
            Close(home);
        }

        [Fact]
        public void UnknownItemCodeWarnsAndAddsNothing()
        {
            Home home = Bill();
            string shown = null;
            Ui.OnDialog<Warning>(w => { shown = Warning.txt; Ui.Click(w, "btnok_Click"); });
            Scan(home, "NO-SUCH-ITEM");
            Assert.Equal(" Item not found ", shown);
            Assert.Equal(0, Home.dttrans.Rows.Count);
            Close(home);
        }

        [Fact]
        public void ChangesQuantityAndPrice()
        {
            // A price may move between the item's price and its MRP (the tag price).
            dp.excQry("update tbl_item_master set salemrp=8 where Code='1003'");
            Home home = Bill();
            Scan(home, "1003");
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "3"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnqty_Click");
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "7"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnprice_Click");
            DataRow line = Home.dttrans.Rows[0];
            Assert.Equal(3.0, Convert.ToDouble(line[6]));
            // The price is taken VAT inclusive: 3 x 7.00 = 21.00 with its VAT.
            Assert.Equal(21.0, Convert.ToDouble(line[15]));
            Close(home);
        }

        [Fact]
        public void LineAndBillDiscount()
        {
            Home home = Bill();
            Scan(home, "1002");
            Scan(home, "1002");
            Ui.OnDialog<itemdisc>(f => { Ui.Get<TextBox>(f, "txtdiscper").Text = "25"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnitemdisc_Click");
            // 25% of 2 x 4.00 before VAT: 6.00 + 0.30 VAT.
            Assert.Equal(2.0, Convert.ToDouble(Home.dttrans.Rows[0][10]));
            Assert.Equal(6.3, Convert.ToDouble(Ui.Get<TextBox>(home, "txtafterroundoff").Text));
            // Billdisc is the item discount dialog, so its boxes are the base form's.
            Ui.OnDialog<Billdisc>(f =>
            {
                ((TextBox)typeof(itemdisc).GetField("txtdiscamnt", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(f)).Text = "1";
                f.GetType().BaseType.GetMethod("ok", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(f, null);
            });
            Ui.Click(home, "btnbilldisc_Click");
            // The bill discount is spread over the lines in place of their own: 8.40 - 1.00.
            Assert.Equal(7.4, Convert.ToDouble(Ui.Get<TextBox>(home, "txtafterroundoff").Text));
            Close(home);
        }

        [Fact]
        public void HoldsAndRecallsABill()
        {
            Home home = Bill();
            Scan(home, "1001");
            Ui.OnDialog<Holdmsg>(f => { Ui.Get<TextBox>(f, "txtmsg").Text = "Table 4"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnhold_Click");
            Assert.Equal(0, Home.dttrans.Rows.Count);
            string transid = dp.excScalar("select max(Transid) from Holdbilldetails where msg='Table 4'");
            Assert.NotEqual("", transid);
            Ui.OnDialog<Recall>(f => { Home.recallid = Convert.ToInt32(transid); Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnrecall_Click");
            Assert.Equal("1", Home.dttrans.Rows[0][2].ToString());
            Close(home);
        }

        [Fact]
        public void CreatesACustomer()
        {
            Home home = Bill();
            Ui.OnDialog<Customercreation>(f =>
            {
                Ui.Get<TextBox>(f, "txtname").Text = "Noor Trading";
                Ui.Get<TextBox>(f, "txtcode").Text = "C-77";
                Ui.Get<TextBox>(f, "txtcrlimit").Text = "1000";
                Ui.Click(f, "btnsave_Click");
            });
            Ui.Click(home, "btnnewcust_Click");
            DataTable ac = dp.dts("select a.cust_vend,a.crlimit,a.status,c.Code from tblAccounts as a join custdetails as c on c.custid=a.id where a.name='Noor Trading'");
            Assert.Equal(1, ac.Rows.Count);
            Assert.Equal("Customer", ac.Rows[0][0]);
            Assert.Equal(1000.0, Convert.ToDouble(ac.Rows[0][1]));
            Assert.Equal("C-77", ac.Rows[0][3]);
            Close(home);
        }

        /// <summary>Rings up the two items with a 10% line discount and settles in cash; returns the bill's transaction id.</summary>
        int SaleOfTwoItems(Home home)
        {
            Scan(home, "1001");
            Scan(home, "1002");
            Ui.OnDialog<itemdisc>(f => { Ui.Get<TextBox>(f, "txtdiscper").Text = "10"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnitemdisc_Click");
            string total = Ui.Get<TextBox>(home, "txtafterroundoff").Text;
            int before = Convert.ToInt32(dp.excScalar("select isnull(max(Transactionid),0) from Tbl_salesdetails"));
            Ui.Click(home, "btnsettle_Click");
            Ui.Get<TextBox>(home, "txtpayamnt").Text = total;
            Ui.Click(home, "btnpaysave_Click");
            int transid = Convert.ToInt32(dp.excScalar("select isnull(max(Transactionid),0) from Tbl_salesdetails"));
            Assert.True(transid > before);
            return transid;
        }

        [Fact]
        public void SettlesAndSavesASaleWithItsLedger()
        {
            Home home = Bill();
            int transid = SaleOfTwoItems(home);
            // Water 1.00 and bread 4.00 less 10%: 1.00 + 3.60 = 4.60 before VAT, 0.23 VAT at 5%, 4.83 in all.
            Assert.Equal(4.83, Math.Round(Convert.ToDouble(dp.excScalar("select netamount from Tbl_salesdetails where Transactionid=@p0", transid)), 2));
            Assert.Equal(2, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salemaster where Transactionid=@p0", transid)));
            DataTable ledger = dp.dts("select ac_id,dr_cr,amount_rs from Tbl_transactions where Trans_id=@p0 and vch_type='Sale'", transid);
            Func<int, string, double> posted = (ac, side) => ledger.Rows.Cast<DataRow>().Where(r => Convert.ToInt32(r[0]) == ac && r[1].ToString() == side).Sum(r => Convert.ToDouble(r[2]));
            Assert.Equal(4.83, Math.Round(posted(6, "D"), 2));
            Assert.Equal(4.6, Math.Round(posted(34, "C"), 2));
            Assert.Equal(0.23, Math.Round(posted(47, "C"), 2));
            Close(home);
        }

        [Fact]
        public void FindsAndOpensASavedBill()
        {
            Home home = Bill();
            int transid = SaleOfTwoItems(home);
            string vchno = dp.excScalar("select vchno from Tbl_salesdetails where Transactionid=@p0", transid);
            Ui.OnDialog<searchsale>(f =>
            {
                Ui.Get<TextBox>(f, "txtbillno").Text = vchno;
                Ui.Click(f, "btnsearch_Click");
                Ui.Click(f, "btnok_Click");
            });
            Ui.Click(home, "btnsearch_Click");
            Assert.Equal(transid, Home.searchsno);
            Assert.Equal(vchno, Ui.Get<TextBox>(home, "txtvchno").Text);
            Assert.Equal(new[] { "1", "2" }, Home.dttrans.Rows.Cast<DataRow>().Select(r => r[2].ToString()));
            Assert.Equal(10.0, Convert.ToDouble(Home.dttrans.Rows[1][9]));
            Close(home);
        }

        [Fact]
        public void CancelsASavedBill()
        {
            Home home = Bill();
            int transid = SaleOfTwoItems(home);
            Ui.OnDialog<searchsale>(f =>
            {
                var grid = Ui.Get<DataGridView>(f, "Gridsearch");
                grid.CurrentCell = grid.Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(r.Cells[0].Value) == transid).Cells[1];
                Ui.Click(f, "btnok_Click");
            });
            Ui.Click(home, "btnsearch_Click");
            AnswerMessageBox("Yes");
            AnswerMessageBox("OK");
            Ui.Click(home, "btncancel_Click");
            Assert.Equal("Y", dp.excScalar("select cancel_flg from Tbl_salesdetails where Transactionid=@p0", transid));
            Assert.Equal(0, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_transactions where Trans_id=@p0 and cancel_sts<>'Y'", transid)));
            Close(home);
        }

        [Fact]
        public void SavesASalesReturn()
        {
            Home home = Bill();
            int returns = Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails"));
            Ui.Click(home, "btnreturn_Click");
            Scan(home, "1002");
            Assert.Equal(-1.0, Convert.ToDouble(Home.dttrans.Rows[0][6]));
            Ui.Click(home, "btnsettle_Click");
            Ui.Click(home, "btnpaysave_Click");
            Assert.Equal(returns + 1, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails")));
            Ui.OnDialog<searchsale>(f => { Ui.Get<RadioButton>(f, "rdbreturn").Checked = true; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnsearch_Click");
            Assert.True(searchsale.retruntransid > 0);
            Assert.Equal("2", Home.dttrans.Rows[0][2].ToString());
            Close(home);
        }
    }
}
