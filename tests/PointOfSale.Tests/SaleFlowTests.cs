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
                Assert.True(LogIn("1234", 500));
                loggedin = true;
                // Two items: a 5% VAT tin by code and barcode, and a loose item by name.
                dp.excQry("insert into tbl_item_master (Id,Name,Code,barcode,unit,vatincl,vatexcl,salemrp,sales_vat,category) values (901,'Tomato Tin','T901','6290000000901',1,10.5,10,10.5,2,3)");
                dp.excQry("insert into tbl_item_master (Id,Name,Code,barcode,unit,vatincl,vatexcl,salemrp,sales_vat,category) values (902,'Zaatar Bread','Z902','',1,4,4,4,1,3)");
            }
        }

        /// <summary>Logs in as admin through the Login screen, opening the shift with the given cash.</summary>
        static bool LogIn(string password, float cash)
        {
            var login = new Login();
            login.Show();
            Ui.Click(login, "Login_Load");
            var company = Ui.Get<ComboBox>(login, "cmbcompany");
            company.SelectedIndex = 0;
            Ui.Click(login, "cmbcompany_Validated");
            Ui.Get<ComboBox>(login, "cmbusername").Text = "admin";
            Ui.Get<TextBox>(login, "txtpwd").Text = password;
            Ui.Get<ComboBox>(login, "cmbseries").SelectedValue = 1;
            Ui.Get<ComboBox>(login, "cmbcounter").SelectedValue = 1;
            bool opened = false;
            Ui.OnDialog<OpeningBalance>(f =>
            {
                Ui.Get<TextBox>(f, "txtamount").Text = cash.ToString();
                Ui.Click(f, "btnsave_Click");
            });
            Ui.OnDialog<Home>(h => { opened = true; Close(h); });
            Ui.Click(login, "btnlogin_Click");
            login.Dispose();
            return opened;
        }

        /// <summary>A bill screen on the session, as Login opens it.</summary>
        static Home Bill()
        {
            var home = new Home();
            home.Show();
            return home;
        }

        /// <summary>Closes a bill screen without its exit prompt (which ends the process).</summary>
        static void Close(Home home)
        {
            home.FormClosing -= (FormClosingEventHandler)Delegate.CreateDelegate(typeof(FormClosingEventHandler), home, "Home_FormClosing");
            home.Close();
        }

        static DataTable Lines(Home home)
        {
            return Ui.Get<DataTable>(home, "dttrans");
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
            Assert.False(LogIn("wrong", 100));
            Assert.Equal("Invalid User", shown);
            Assert.Equal(shifts, Convert.ToInt32(dp.excScalar("select count(*) from DAYSHIFT")));
        }

        [Fact]
        public void AddsItemsByCodeBarcodeAndName()
        {
            Home home = Bill();
            Scan(home, "T901");
            Scan(home, "6290000000901");
            Ui.Get<TextBox>(home, "txtitemname").Text = "Zaat";
            var names = Ui.Get<ListBox>(home, "listname");
            names.SelectedIndex = 0;
            Ui.Call(home, "listname_KeyDown", home, new KeyEventArgs(Keys.Return));
            DataTable lines = Lines(home);
            // The same item scanned twice is one line of quantity 2.
            Assert.Equal(new[] { "901", "902" }, lines.Rows.Cast<DataRow>().Select(r => r[2].ToString()));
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
            Assert.Equal(0, Lines(home).Rows.Count);
            Close(home);
        }

        [Fact]
        public void ChangesQuantityAndPrice()
        {
            Home home = Bill();
            Scan(home, "Z902");
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "3"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnqty_Click");
            Ui.OnDialog<Qtypriceset>(f => { Ui.Get<TextBox>(f, "txtvalue").Text = "5"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnprice_Click");
            DataRow line = Lines(home).Rows[0];
            Assert.Equal(3.0, Convert.ToDouble(line[6]));
            Assert.Equal(15.0, Convert.ToDouble(line[8]));
            Close(home);
        }

        [Fact]
        public void LineAndBillDiscount()
        {
            Home home = Bill();
            Scan(home, "Z902");
            Scan(home, "Z902");
            Ui.OnDialog<itemdisc>(f => { Ui.Get<TextBox>(f, "txtdiscper").Text = "25"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnitemdisc_Click");
            Assert.Equal(2.0, Convert.ToDouble(Lines(home).Rows[0][10]));
            // Billdisc is the item discount dialog, so its boxes are the base form's.
            Ui.OnDialog<Billdisc>(f =>
            {
                ((TextBox)typeof(itemdisc).GetField("txtdiscamnt", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(f)).Text = "1";
                f.GetType().BaseType.GetMethod("ok", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(f, null);
            });
            Ui.Click(home, "btnbilldisc_Click");
            Assert.Equal(1.0, Convert.ToDouble(Ui.Get<TextBox>(home, "txtbilldiscamnt").Text));
            Assert.Equal(5.0, Convert.ToDouble(Ui.Get<TextBox>(home, "txtafterroundoff").Text));
            Close(home);
        }

        [Fact]
        public void HoldsAndRecallsABill()
        {
            Home home = Bill();
            Scan(home, "T901");
            Ui.OnDialog<Holdmsg>(f => { Ui.Get<TextBox>(f, "txtmsg").Text = "Table 4"; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnhold_Click");
            Assert.Equal(0, Lines(home).Rows.Count);
            string transid = dp.excScalar("select max(Transid) from Holdbilldetails where msg='Table 4'");
            Assert.NotEqual("", transid);
            Ui.OnDialog<Recall>(f => { Home.recallid = Convert.ToInt32(transid); Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnrecall_Click");
            Assert.Equal("901", Lines(home).Rows[0][2].ToString());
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
            Scan(home, "T901");
            Scan(home, "Z902");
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
            // 10.50 + 4.00 less 10% off the bread: 10.50 + 3.60 = 14.10, VAT 0.50.
            Assert.Equal(14.1, Math.Round(Convert.ToDouble(dp.excScalar("select netamount from Tbl_salesdetails where Transactionid=@p0", transid)), 2));
            Assert.Equal(2, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salemaster where Transactionid=@p0", transid)));
            DataTable ledger = dp.dts("select ac_id,dr_cr,amount_rs from Tbl_transactions where Trans_id=@p0 and vch_type='Sale'", transid);
            Func<int, string, double> posted = (ac, side) => ledger.Rows.Cast<DataRow>().Where(r => Convert.ToInt32(r[0]) == ac && r[1].ToString() == side).Sum(r => Convert.ToDouble(r[2]));
            Assert.Equal(14.1, Math.Round(posted(6, "D"), 2));
            Assert.Equal(13.6, Math.Round(posted(34, "C"), 2));
            Assert.Equal(0.5, Math.Round(posted(47, "C"), 2));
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
            Assert.Equal(new[] { "901", "902" }, Lines(home).Rows.Cast<DataRow>().Select(r => r[2].ToString()));
            Assert.Equal(10.0, Convert.ToDouble(Lines(home).Rows[1][9]));
            Close(home);
        }

        [Fact]
        public void CancelsASavedBill()
        {
            Home home = Bill();
            int transid = SaleOfTwoItems(home);
            Ui.OnDialog<searchsale>(f => { Ui.Click(f, "btnsearch_Click"); Ui.Get<DataGridView>(f, "Gridsearch").CurrentCell = Ui.Get<DataGridView>(f, "Gridsearch").Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(r.Cells[0].Value) == transid).Cells[1]; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnsearch_Click");
            AnswerMessageBox("Yes");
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
            Scan(home, "Z902");
            Assert.Equal(-1.0, Convert.ToDouble(Lines(home).Rows[0][6]));
            Ui.Click(home, "btnsettle_Click");
            Ui.Click(home, "btnpaysave_Click");
            Assert.Equal(returns + 1, Convert.ToInt32(dp.excScalar("select count(*) from Tbl_salesreturndetails")));
            Ui.OnDialog<searchsale>(f => { Ui.Get<RadioButton>(f, "rdbreturn").Checked = true; Ui.Click(f, "btnok_Click"); });
            Ui.Click(home, "btnsearch_Click");
            Assert.True(searchsale.retruntransid > 0);
            Assert.Equal("902", Lines(home).Rows[0][2].ToString());
            Close(home);
        }
    }
}
