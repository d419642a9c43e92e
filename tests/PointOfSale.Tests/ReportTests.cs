/*
 * Drives the back-office forms through the Ui and Pos helpers and checks the results in the
 * database through the shared Paramlayer. Most tests act on a form, then read the tables with
 * parameterised queries whose @p0 and @p1 take the extra arguments in order. Report figures are
 * compared as differences taken before and after Trade, so whatever earlier tests left in the
 * shared day cancels out. Dialog handlers are registered with Ui.OnDialog before the click that
 * opens the dialog. Shared state is put back in finally blocks: static form fields, Home.userid,
 * the printer config file, the category list and extra shifts.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PointofSale.BLL;
using PointofSale.DAL;
using PointofSale.PLL;
using PointofSale.PLL.Print;
using Xunit;

namespace PointOfSale.Tests
{
    /// <summary>
    /// The account, settings and report screens: vouchers, cash in and out, the in-house account,
    /// shift and day end, settings, privileges and the reports, on a day opened through the
    /// opening-balance screen.
    /// </summary>
    [Collection("db")]
    public class ReportTests
    {
        /// <summary>
        /// Shared by all tests; excScalar results are compared as text, such as "0" or "150".
        /// </summary>
        static readonly Paramlayer db = new Paramlayer();

        public ReportTests(SqlServerFixture fixture)
        {
            // Runs before every test, as xUnit builds a new instance for each test.
            Pos.Session();
        }

        /// <summary>
        /// A day's trade on the bill screen: water sold for cash (1.05), bread on credit to a new
        /// customer (4.20) and milk returned for cash (6.30). Returns the customer's name.
        /// </summary>
        static string Trade()
        {
            // Six hex characters of a new Guid keep the customer name distinct across runs, so the
            // search below finds only this customer.
            string customer = "Credit " + Guid.NewGuid().ToString("N").Substring(0, 6);
            Home home = Pos.Bill();
            Pos.Scan(home, "1001");
            Pos.Pay(home, 1);
            NewCustomer(home, customer);
            Ui.Get<TextBox>(home, "txtcustsearch").Text = customer;
            // Picks the first match, which the unique name makes this customer.
            Ui.Get<ListBox>(home, "listitem").SelectedIndex = 0;
            // Pressing Return on the list is what takes the picked customer onto the bill.
            Ui.Call(home, "listitem_KeyDown", home, new KeyEventArgs(Keys.Return));
            Pos.Scan(home, "1002");
            Pos.Pay(home, 2);
            Ui.Click(home, "btnreturn_Click");
            Pos.Scan(home, "1003");
            Pos.Pay(home);
            Pos.Close(home);
            return customer;
        }

        /// <summary>Makes a customer with the bill screen's New Customer.</summary>
        static void NewCustomer(Home home, string name)
        {
            // Registered before the click below opens the dialog; the handler types the name and
            // saves inside that dialog.
            Ui.OnDialog<Customercreation>(f =>
            {
                Ui.Get<TextBox>(f, "txtname").Text = name;
                Ui.Click(f, "btnsave_Click");
            });
            Ui.Click(home, "btnnewcust_Click");
        }

        /// <summary>Runs a report of the report screen and returns its lines.</summary>
        static DataTable Report(string button)
        {
            var form = new AlltransactionReport();
            form.Show();
            Ui.Click(form, button);
            // Copied so the lines outlive the form closed below. The footer total travels with
            // them as text in ExtendedProperties.
            DataTable lines = ((DataTable)Ui.Get<DataGridView>(form, "Gridreport").DataSource).Copy();
            lines.ExtendedProperties["total"] = Ui.Get<TextBox>(form, "txtamnt").Text;
            form.Close();
            return lines;
        }

        static decimal Line(DataTable report, string particular)
        {
            // Takes the first row whose column 1, trimmed, starts with the given text, and parses
            // column 2 as the amount. A missing line throws.
            return decimal.Parse(report.Rows.Cast<DataRow>().First(r => r[1].ToString().Trim().StartsWith(particular))[2].ToString());
        }

        static decimal Total(DataTable report)
        {
            // Parsed from the text captured by Report, so an empty total box throws.
            return decimal.Parse(report.ExtendedProperties["total"].ToString());
        }

        static int Customer()
        {
            // The lowest id among active customers, so every run uses the same account.
            return Convert.ToInt32(db.excScalar("select min(id) from tblAccounts where cust_vend='Customer' and status<>'Inactive'"));
        }

        /// <summary>The account's credit total less its debit total.</summary>
        static double Balance(int account)
        {
            // Credits add and debits subtract, so a credit of 60 raises the result by 60. isnull
            // gives 0 for an account with no rows. Only rows with a blank cancel_sts count.
            return Convert.ToDouble(db.excScalar("select isnull(sum(case when dr_cr='C' then amount_rs else -amount_rs end),0) from Tbl_transactions where ac_id=@p0 and cancel_sts=''", account));
        }

        [Fact]
        public void Receipt_voucher_is_saved_found_and_deleted()
        {
            // A customer made on the bill screen's New Customer is credited.
            string name = "Receipt " + Guid.NewGuid().ToString("N").Substring(0, 6);
            Home home = Pos.Bill();
            NewCustomer(home, name);
            Pos.Close(home);
            // The name is unique, so this returns the one new customer.
            int customer = Convert.ToInt32(db.excScalar("select id from tblAccounts where name=@p0", name));
            var form = new Receipts();
            form.Show();
            // An amount that is no number reads as zero once the box is left.
            Ui.Get<TextBox>(form, "txtamnt").Text = "1..2";
            Ui.Click(form, "txtamnt_Validated");
            // "1..2" is no decimal, so after validation the box must read as 0.
            Assert.Equal(0m, Convert.ToDecimal(Ui.Get<TextBox>(form, "txtamnt").Text));
            var cmbaccount = Ui.Get<ComboBox>(form, "cmbaccount");
            Ui.Get<TextBox>(form, "txtref").Text = "R-" + Guid.NewGuid().ToString("N").Substring(0, 8);
            cmbaccount.SelectedValue = customer;
            // Confirms the combo holds the new customer before the amount is entered.
            Assert.Equal(customer, cmbaccount.SelectedValue);
            Ui.Get<TextBox>(form, "txtamnt").Text = "150";
            Ui.Click(form, "btnadd_Click");
            // The cash line is prefilled with the credit total.
            Ui.Click(form, "btnadd_Click");
            Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.No);
            Ui.Click(form, "btnsave_Click");
            // max picks the newest receipt for this customer and day.
            string vch = db.excScalar("select max(vchno) from Tbl_receiptdetails where Credit_acnt=@p0 and dayid=@p1", customer, Home.dayid);
            int transid = Convert.ToInt32(db.excScalar("select transactionid from Tbl_receiptdetails where vchno=@p0", vch));
            // Compared as text: the stored amount reads back as "150".
            Assert.Equal("150", db.excScalar("select Debitamnt from Tbl_receiptdetails where transactionid=@p0", transid));

            Ui.Pick<ViewReceipt>(form, "Btnsearch_Click", "Gridvoucher", transid);
            Assert.Equal(transid.ToString(), Ui.Get<Label>(form, "lbltransid").Text);
            Assert.Equal(vch, Ui.Get<TextBox>(form, "txtvchno").Text);
            // Two rows: the customer's credit line and the cash line.
            Assert.Equal(2, Ui.Get<DataGridView>(form, "gridtrans").Rows.Count);

            // An update leaves a blank form, whose Delete finds no receipt to remove.
            Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.No);
            Ui.Click(form, "btnsave_Click");
            Ui.Answer(DialogResult.Yes, DialogResult.OK);
            Ui.Click(form, "Btndelete_Click");
            // Still 150, because the Delete ran on the blank form and left the saved receipt in
            // place.
            Assert.Equal("150", db.excScalar("select Debitamnt from Tbl_receiptdetails where transactionid=@p0", transid));

            Ui.Pick<ViewReceipt>(form, "Btnsearch_Click", "Gridvoucher", transid);
            Ui.Answer(DialogResult.Yes, DialogResult.OK);
            Ui.Click(form, "Btndelete_Click");
            // Both the receipt details and its ledger rows are gone.
            Assert.Equal("0", db.excScalar("select count(*) from Tbl_receiptdetails where transactionid=@p0", transid));
            Assert.Equal("0", db.excScalar("select count(*) from Tbl_transactions where Trans_id=@p0", transid));
            form.Close();
        }

        [Fact]
        public void Payment_voucher_is_saved_found_and_deleted()
        {
            // The lowest active account outside groups 11 and 13, used as the debit side.
            int expense = Convert.ToInt32(db.excScalar("select min(id) from tblAccounts where grp<>'11' and grp<>'13' and status<>'Inactive'"));
            var form = new Payment();
            form.Show();
            Ui.Get<TextBox>(form, "txtref").Text = "P-" + Guid.NewGuid().ToString("N").Substring(0, 8);
            Line(form, "Dr", expense, "40");
            // The cash credit line comes preselected with the balance.
            Ui.Click(form, "btnadd_Click");
            Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.Yes);
            // Printed returns the text of each slip printed while the save runs.
            string[] printed = Pos.Printed(() => Ui.Click(form, "btnsave_Click"));
            int transid = Convert.ToInt32(db.excScalar("select max(transactionid) from Tbl_paymentdetails where Debit_acnt=@p0", expense));
            Assert.Equal("40", db.excScalar("select Creditamnt from Tbl_paymentdetails where transactionid=@p0", transid));
            // The voucher's slip: its title and amount.
            Assert.Single(printed);
            Assert.Contains("CASH PAYMENT", printed[0]);
            // The amount 40 is printed with two decimals.
            Assert.Contains("40.00 BD", printed[0]);

            Ui.Pick<Viewpayment>(form, "Btnsearch_Click", "Gridvoucher", transid);
            Assert.Equal(transid.ToString(), Ui.Get<Label>(form, "lbltransid").Text);
            Assert.Equal(2, Ui.Get<DataGridView>(form, "gridtrans").Rows.Count);

            // New leaves a blank form, whose Delete finds no voucher to remove.
            Ui.Click(form, "btnnew_Click");
            Ui.Answer(DialogResult.Yes, DialogResult.OK);
            Ui.Click(form, "Btndelete_Click");
            // A count of 1: the voucher survives the Delete on the blank form.
            Assert.Equal("1", db.excScalar("select count(*) from Tbl_paymentdetails where transactionid=@p0", transid));

            Ui.Pick<Viewpayment>(form, "Btnsearch_Click", "Gridvoucher", transid);
            Ui.Answer(DialogResult.Yes, DialogResult.OK);
            Ui.Click(form, "Btndelete_Click");
            // After the real delete, no header row of the payment remains.
            Assert.Equal("0", db.excScalar("select count(*) from Tbl_payment where Transactionid=@p0", transid));
            form.Close();
        }

        /// <summary>Adds a payment or receipt line: its side (blank for none), account and amount.</summary>
        static void Line(Form form, string side, int account, string amount)
        {
            // The side is set first, and the account is chosen only after updateaccounts has run
            // for that side.
            Ui.Get<ComboBox>(form, "cmbdrcr").Text = side;
            Ui.Call(form, "updateaccounts");
            Ui.Get<ComboBox>(form, "cmbaccount").SelectedValue = account;
            Ui.Get<TextBox>(form, "txtamnt").Text = amount;
            Ui.Click(form, "btnadd_Click");
        }

        /// <summary>An active account outside cash, bank and PDC RECEIVABLE: on both vouchers' lists.</summary>
        static int Other()
        {
            // Like the payment test's account, but it also leaves out id 53, which these tests use
            // for the line on the other side.
            return Convert.ToInt32(db.excScalar("select min(id) from tblAccounts where grp<>'11' and grp<>'13' and id<>53 and status<>'Inactive'"));
        }

        static Form Voucher(string type)
        {
            // Any type other than "Payment" opens the receipt form.
            Form form = type == "Payment" ? (Form)new Payment() : new Receipts();
            form.Show();
            return form;
        }

        [Theory]
        [InlineData("Payment")]
        [InlineData("Receipt")]
        public void Voucher_line_without_a_side_is_saved_as_the_credit_it_shows_and_a_blank_amount_is_refused(string type)
        {
            int other = Other();
            Form form = Voucher(type);
            var grid = Ui.Get<DataGridView>(form, "gridtrans");
            Ui.Get<TextBox>(form, "txtref").Text = "B-" + Guid.NewGuid().ToString("N").Substring(0, 8);
            // OK answers the message refusing the blank amount; the grid then stays empty.
            Ui.Answer(DialogResult.OK);
            Line(form, "Dr", 53, "");
            Assert.Equal(0, grid.Rows.Count);

            // A line with a blank side: the grid shows it as Cr, and the save below must store it
            // as C for this account.
            Line(form, "", other, "40");
            Assert.Equal("Cr", grid.Rows[0].Cells[0].Value);
            Line(form, "Dr", 53, "40");
            // Selects row 1 before saving, so the later deleterow runs with a selection the save
            // has already cleared.
            Ui.Call(form, "gridtrans_CellClick", grid, new DataGridViewCellEventArgs(0, 1));
            Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.No);
            Ui.Click(form, "btnsave_Click");
            // The newest ledger voucher of this type, which is the one just saved.
            string transid = db.excScalar("select max(Trans_id) from Tbl_transactions where vch_type=@p0", type);
            Assert.Equal("C", db.excScalar("select dr_cr from Tbl_transactions where ac_id=@p0 and Trans_id=@p1", other, transid));
            Assert.Equal("40", db.excScalar("select amount_rs from Tbl_transactions where ac_id=@p0 and Trans_id=@p1", other, transid));
            // Delete on the emptied grid, with the row clicked before the save gone.
            Ui.Call(form, "deleterow");
            Assert.Equal(0, grid.Rows.Count);
            form.Close();
        }

        [Theory]
        [InlineData("Payment")]
        [InlineData("Receipt")]
        public void Cheque_voucher_opened_after_a_post_dated_one_stays_not_post_dated(string type)
        {
            int other = Other();
            Form form = Voucher(type);
            // Two unique cheque numbers. The first voucher is marked post-dated with btnpdc and
            // the second is not.
            var cheques = new[] { "PDC-" + Guid.NewGuid().ToString("N").Substring(0, 8), "CHQ-" + Guid.NewGuid().ToString("N").Substring(0, 8) };
            var ids = new int[2];
            for (int k = 0; k < 2; k++)
            {
                Ui.Get<TextBox>(form, "txtref").Text = cheques[k];
                Ui.Get<RadioButton>(form, "rdbcheck").Checked = true;
                Ui.Get<TextBox>(form, "txtcheckno").Text = cheques[k];
                Ui.Get<TextBox>(form, "txtbank").Text = "City Bank";
                if (k == 0)
                {
                    Ui.Click(form, "btnpdc_Click");
                }
                // A payment debits the other account and credits account 6; a receipt swaps the
                // sides. Each line is 25.
                Line(form, type == "Payment" ? "Dr" : "Cr", other, "25");
                Line(form, type == "Payment" ? "Cr" : "Dr", 6, "25");
                Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.No);
                Ui.Click(form, "btnsave_Click");
                // Each voucher is found again through its cheque number in Tbl_pdc.
                ids[k] = Convert.ToInt32(db.excScalar("select Transid from Tbl_pdc where Checkno=@p0", cheques[k]));
            }

            // Opens the post-dated voucher first and the plain one last, so the form holds the
            // plain one when it is saved again. Nothing from the first may carry over.
            foreach (int id in ids)
            {
                if (type == "Payment")
                {
                    Ui.Pick<Viewpayment>(form, "Btnsearch_Click", "Gridvoucher", id);
                }
                else
                {
                    Ui.Pick<ViewReceipt>(form, "Btnsearch_Click", "Gridvoucher", id);
                }
            }
            Ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.No);
            Ui.Click(form, "btnsave_Click");
            // The re-saved plain voucher stays not post-dated and has no ledger rows cancelled as
            // PDC, while the first keeps pdc 1.
            Assert.Equal("0", db.excScalar("select pdc from Tbl_pdc where Transid=@p0", ids[1]));
            Assert.Equal("0", db.excScalar("select count(*) from Tbl_transactions where Trans_id=@p0 and cancel_sts='PDC'", ids[1]));
            Assert.Equal("1", db.excScalar("select pdc from Tbl_pdc where Transid=@p0", ids[0]));
            form.Close();
        }

        [Fact]
        public void Cash_in_and_cash_out_are_recorded_for_the_shift()
        {
            foreach (string type in new[] { "CASH IN", "CASH OUT" })
            {
                // type is static, so it is set before each form is created.
                Cashinout.type = type;
                var form = new Cashinout();
                form.Show();
                Ui.Get<TextBox>(form, "txtdescription").Text = "float " + type;
                Ui.Get<TextBox>(form, "txtamount").Text = "25";
                Ui.Answer(DialogResult.OK);
                Ui.Click(form, "btnsave_Click");
                // The save closes and disposes of the form.
                Assert.True(form.IsDisposed);
            }
            DataTable rows = db.dts("select type,description,amount from cashinout where dayid=@p0 and shiftid=@p1 and description like 'float %' order by id", Home.dayid, Home.shiftid);
            // Compares only the last two matching rows in id order, since the day and shift may
            // already hold float rows from earlier runs. With fewer than two rows, Skip keeps them
            // all.
            Assert.Equal(new[] { "CASH IN", "CASH OUT" }, rows.Rows.Cast<DataRow>().Select(r => r[0].ToString()).Skip(rows.Rows.Count - 2));
        }

        [Fact]
        public void Inhouse_entry_is_counted_for_the_day_and_credited_to_the_customer()
        {
            int customer = Customer();
            // The balance is read first, so the test checks a rise of exactly 60 whatever came
            // before.
            double before = Balance(customer);
            var form = new Inhouseaccount();
            form.Show();
            Ui.Get<ComboBox>(form, "cmbcustomer").SelectedValue = customer;
            var paymode = Ui.Get<ComboBox>(form, "cmbpaymode");
            // This 6 is the typeid the query below filters on.
            paymode.SelectedValue = 6;
            Ui.Get<TextBox>(form, "txtamount").Text = "60";
            Ui.Answer(DialogResult.OK);
            Ui.Click(form, "btnsave_Click");
            Assert.Equal(before + 60, Balance(customer));
            // The day's sum for this customer and type must be exactly 60, so no earlier entry of
            // that type for the day can be present.
            Assert.Equal("60", db.excScalar("select sum(amount) from inhouse where dayid=@p0 and typeid=6 and custid=@p1", Home.dayid, customer));
        }

        [Fact]
        public void Settings_are_saved_and_read_again()
        {
            string config = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt");
            // All lines are kept so the finally can write the file back exactly.
            string[] printerconfig = File.ReadAllLines(config);
            try
            {
                var form = new Settings();
                form.Show();
                // The form must show the file's first line as the printer.
                Assert.Equal(printerconfig[0], Ui.Get<ComboBox>(form, "cmbprinter").Text);
                Ui.Get<ComboBox>(form, "cmbdefaultprice").Text = "VAT Exclusive";
                Ui.Get<ComboBox>(form, "cmbprinter").Text = "OtherPrinter";
                Ui.Get<ComboBox>(form, "cmblanguage").SelectedIndex = 1;
                Ui.Answer(DialogResult.OK);
                Ui.Click(form, "btnsave_Click");
                Assert.Equal("VAT Exclusive", db.excScalar("select defaultsaleprice from Tbl_configuration"));
                Assert.Equal("OtherPrinter", File.ReadLines(config).First());
                // Only the first line changes; the rest of the file is written back unchanged.
                Assert.Equal(printerconfig.Skip(1), File.ReadAllLines(config).Skip(1));
                // Choosing language index 1 sets the static arabicsts to 1.
                Assert.Equal(1, Home.arabicsts);

                // A fresh form reads the saved values back.
                form = new Settings();
                form.Show();
                Assert.Equal("VAT Exclusive", Ui.Get<ComboBox>(form, "cmbdefaultprice").Text);
                Assert.Equal(1, Ui.Get<ComboBox>(form, "cmblanguage").SelectedIndex);
                form.Close();
            }
            finally
            {
                // Restores the file, deletes arabic.txt, and resets the static flag and the
                // default price, so other tests start from the setup's values.
                File.WriteAllLines(config, printerconfig);
                File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arabic.txt"));
                Home.arabicsts = 0;
                db.excQry("update Tbl_configuration set defaultsaleprice='VAT Inclusive'");
            }
        }

        [Fact]
        public void Category_deleted_with_the_button_or_the_key_leaves_only_the_other()
        {
            // Makes sure category 4 exists for the combo without inserting it twice.
            if (db.excScalar("select count(*) from item_category where Id=4") == "0")
            {
                db.excQry("insert into item_category (Id,Name) values (4,'Beverages')");
            }
            // The first pass deletes with the button, the second with the Delete key.
            foreach (bool key in new[] { false, true })
            {
                try
                {
                    // Grocery is listed; Beverages is added, then Grocery clicked and deleted.
                    Ui.OnDialog<categorycategorise>(f =>
                    {
                        Ui.Get<ComboBox>(f, "cmbcat").SelectedValue = 4;
                        Ui.Click(f, "btnadd_Click");
                        var grid = Ui.Get<DataGridView>(f, "Gridcatgry");
                        // Finds Grocery's row by its name in column 1, rather than by its position
                        // in the grid.
                        int row = grid.Rows.Cast<DataGridViewRow>().First(r => r.Cells[1].Value.ToString() == "Grocery").Index;
                        grid.CurrentCell = grid.Rows[row].Cells[1];
                        Ui.Call(f, "Gridcatgry_CellClick", grid, new DataGridViewCellEventArgs(1, row));
                        // OnKeyDown is protected on the grid, so it is invoked through Ui.Call to
                        // send the key.
                        if (key) Ui.Call(grid, "OnKeyDown", new KeyEventArgs(Keys.Delete));
                        else Ui.Click(f, "btndelete_Click");
                        // Of the two rows, only Beverages is left.
                        Assert.Equal(1, grid.Rows.Count);
                        Ui.Answer(DialogResult.OK);
                        Ui.Click(f, "btnsave_Click");
                    });
                    // The settings form's category button opens the dialog handled above.
                    Ui.Click(new Settings(), "btncategory_Click");
                    // The saved list holds Beverages only.
                    Assert.Equal(new[] { "Beverages" }, db.dts("select name from ListCategory").Rows.Cast<DataRow>().Select(r => r[0].ToString()));
                }
                finally
                {
                    // The setup's list again.
                    db.excQry("delete from ListCategory");
                    db.excQry("insert into ListCategory (id,name) values (3,'Grocery')");
                }
            }
        }

        [Fact]
        public void Privilege_set_to_no_asks_for_the_admin_password()
        {
            // The setup's cashier.
            int user = Convert.ToInt32(db.excScalar("select id from Tbl_user where user_name='cashier'"));
            // The report privilege (10) set to NO for the user on the privilege screen.
            var privileges = new Previllages();
            privileges.Show();
            var users = Ui.Get<ComboBox>(privileges, "cmbuser");
            users.SelectedValue = user;
            Ui.Call(privileges, "cmbuser_SelectedIndexChanged", users, EventArgs.Empty);
            var grid = Ui.Get<DataGridView>(privileges, "Gridreport");
            // The row whose column 0 is "10"; its column 1 holds YES or NO.
            int row = grid.Rows.Cast<DataGridViewRow>().First(r => Convert.ToString(r.Cells[0].Value) == "10").Index;
            // Double-clicks only when the value is YES, so the privilege ends as NO whatever state
            // earlier runs left.
            if (Convert.ToString(grid.Rows[row].Cells[1].Value) == "YES")
            {
                Ui.Call(privileges, "Gridreport_CellMouseDoubleClick", grid, new DataGridViewCellMouseEventArgs(1, row, 0, 0, new MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)));
            }
            Ui.Answer(DialogResult.OK);
            Ui.Click(privileges, "btnsave_Click");
            Assert.Equal("NO", db.excScalar("select sts from posprivillage where userid=@p0 and id=10", user));

            // The password of user 2, which is typed into the password prompt below.
            string admin = db.excScalar("select pwd from Tbl_user where id=2");
            int userid = Home.userid;
            // The bill screen is opened as the cashier; the finally restores the previous user.
            Home.userid = user;
            try
            {
                Home home = Pos.Bill();
                bool reportOpened = false;
                Ui.OnDialog<qtnpassword>(p =>
                {
                    Ui.Get<TextBox>(p, "txtpwd").Text = admin;
                    // A nested handler: the report dialog that opens after a correct password is
                    // noted and closed.
                    Ui.OnDialog<AlltransactionReport>(r => { reportOpened = true; r.Close(); });
                    Ui.Click(p, "btnenter_Click");
                });
                Ui.Click(home, "brnreport_Click");
                // The admin who entered the password is recorded as id 2.
                Assert.Equal(2, Home.adminid);
                Assert.True(reportOpened);
                Pos.Close(home);
            }
            finally
            {
                Home.userid = userid;
            }
        }

        [Fact]
        public void All_transaction_summary_shows_cash_credit_and_returns()
        {
            DataTable before = Report("btnalltrans_Click");
            Trade();
            DataTable after = Report("btnalltrans_Click");
            // Each figure is the report line after Trade less the line before it: 1.05 cash, 4.20
            // credit and 6.30 returned.
            Assert.Equal(1.05m, Line(after, "Cash Sale") - Line(before, "Cash Sale"));
            Assert.Equal(4.20m, Line(after, "Credit Sale") - Line(before, "Credit Sale"));
            Assert.Equal(6.30m, Line(after, "Sales Return") - Line(before, "Sales Return"));
            // TOTAL SALE rises by 1.05 + 4.20 = 5.25; the 6.30 return is not taken off it.
            Assert.Equal(5.25m, Line(after, "TOTAL SALE") - Line(before, "TOTAL SALE"));
        }

        [Fact]
        public void Grouped_reports_add_up_the_days_bills()
        {
            string[] reports = { "button1_Click", "btnempl_Click", "btnuser_Click", "btncategory_Click", "btnitem_Click", "btnsales_Click" };
            // Each report runs twice, before and after Trade, and only the change in its footer
            // total is compared.
            decimal[] before = reports.Select(r => Total(Report(r))).ToArray();
            Trade();
            decimal[] after = reports.Select(r => Total(Report(r))).ToArray();
            // Bills, employees, users, categories and items count both sales; the sales list
            // shows the walk-in customer's bills only.
            Assert.Equal(new[] { 5.25m, 5.25m, 5.25m, 5.25m, 5.25m, 1.05m }, after.Zip(before, (a, b) => a - b));
        }

        [Fact]
        public void Category_report_prints_from_a_day_after_the_12th()
        {
            Trade();
            // From the 13th of last month to today: a day-first date that no month can be.
            DateTime from = DateTime.Today.AddMonths(-1);
            // Every month has a 13th, so the date is always valid.
            from = new DateTime(from.Year, from.Month, 13);
            var form = new AlltransactionReport();
            form.Show();
            Ui.Get<DateTimePicker>(form, "fromdatepicker").Value = from;
            Ui.Get<DateTimePicker>(form, "todatepicker").Value = DateTime.Today;
            Ui.Click(form, "btncategory_Click");
            // A print that fails shows its message.
            Ui.Answer(DialogResult.OK);
            // Prints the category report run above and captures the slip's text.
            string[] printed = Pos.Printed(() => Ui.Click(form, "btnprints_Click"));
            form.Close();
            Assert.Single(printed);
            // The slip must show the from date day first, as 13/MM/yyyy.
            Assert.Contains(from.ToString("dd/MM/yyyy"), printed[0]);
            Assert.Contains("Grocery", printed[0]);
        }

        [Fact]
        public void Customer_ledger_lists_the_credit_sale()
        {
            string customer = Trade();
            var form = new AlltransactionReport();
            form.Show();
            Ui.Click(form, "btncreditors_Click");
            Ui.Get<TextBox>(form, "txtpartyname").Text = customer;
            var list = Ui.Get<ListBox>(form, "listpartyname");
            // The name is unique, so the first entry is this customer.
            list.SelectedIndex = 0;
            // Return takes the picked name before the search runs.
            Ui.Call(form, "listpartyname_KeyDown", list, new KeyEventArgs(Keys.Return));
            Ui.Click(form, "btnsearch_Click_1");
            DataTable ledger = (DataTable)Ui.Get<DataGridView>(form, "Gridedit").DataSource;
            // The customer is new, so the only sale in the ledger is the 4.20 credit sale on the
            // debit side, and the Total row shows the balance as "Dr 4.20".
            DataRow sale = ledger.Rows.Cast<DataRow>().First(r => r["Voucher"].ToString() == "Sale");
            Assert.Equal(4.20m, decimal.Parse(sale["Debit"].ToString()));
            Assert.Equal("Dr 4.20", ledger.Rows.Cast<DataRow>().First(r => r["Voucher"].ToString() == "Total")["Balance"]);
            form.Close();
        }

        /// <summary>The closing-balance screen with the cash counted in the drawer entered.</summary>
        static Closingbalance Counted(string cash)
        {
            var form = new Closingbalance();
            form.Show();
            // The count is entered and confirmed with button1_Click; callers then act on the open
            // form that is returned.
            Ui.Get<TextBox>(form, "txtamount").Text = cash;
            Ui.Click(form, "button1_Click");
            return form;
        }

        [Fact]
        public void Shift_end_closes_the_shift_with_the_counted_cash()
        {
            // With 530 counted, the closed shift must store 530 as its closing balance and 30 as
            // its difference.
            Closingbalance form = Counted("530");
            // Shift end closes the shift, asks about the slip, then ends the program: the part
            // before the end is run here.
            Ui.Answer(DialogResult.No);
            Ui.Call(form, "shiftends");
            DataTable shift = db.dts("select status,CL_BALANCE,DIFFERENCE from DAYSHIFT where shiftid=@p0", Home.shiftid);
            Assert.Equal("C", shift.Rows[0][0]);
            Assert.Equal(530.0, Convert.ToDouble(shift.Rows[0][1]));
            Assert.Equal(30.0, Convert.ToDouble(shift.Rows[0][2]));
            form.Close();
        }

        [Fact]
        public void Day_end_is_refused_while_another_counter_has_a_shift_open()
        {
            // Adds an open shift, 999 on counter 99, on the same day with status 'O'; this must
            // block day end.
            db.excQry("insert into DAYSHIFT (DAYID,shiftid,counter,branch,USERID,op_balance,status) values (@p0,999,99,99,3,0,'O')", Home.dayid);
            try
            {
                Closingbalance form = Counted("500");
                // The button stays enabled, so the refusal has to come from the check inside its
                // handler.
                Assert.True(Ui.Get<Button>(form, "btndayend").Enabled);
                // Yes confirms the day end, so the handler reaches the open-shift check.
                Ui.Answer(DialogResult.Yes);
                // Warned returns the warning text shown while the click runs.
                Assert.Equal("Shift opened in another Counter", Pos.Warned(() => Ui.Click(form, "btndayend_Click")));
                // Neither the day nor this counter's shift has been closed.
                Assert.Equal("O", db.excScalar("select status from DAYEND where DAYID=@p0", Home.dayid));
                Assert.Equal("O", db.excScalar("select status from DAYSHIFT where shiftid=@p0", Home.shiftid));
                form.Close();
            }
            finally
            {
                // Removes the extra shift even when an assertion fails, so later day-end tests are
                // not blocked by it.
                db.excQry("delete from DAYSHIFT where shiftid=999");
            }
        }

        [Fact]
        public void Day_end_slip_sums_the_day_and_shows_in_the_preview()
        {
            // A cash-in of 12 gives the day a cash-in entry before the slip is built.
            Cashinout.type = "CASH IN";
            var cash = new Cashinout();
            cash.Show();
            Ui.Get<TextBox>(cash, "txtamount").Text = "12";
            Ui.Answer(DialogResult.OK);
            Ui.Click(cash, "btnsave_Click");
            Closingbalance form = Counted("500");
            // Day end closes the day and the shift, prints this slip, then ends the program:
            // the slip is built here as day end builds it. Printing it may report no printer.
            Ui.Answer(DialogResult.OK);
            Ui.Call(form, "printdayend");
            // printdayend leaves its lines in the static Dayend.dt_reports, with the particular in
            // column 0 and the amount in column 1.
            DataTable lines = Dayend.dt_reports;
            Func<string, string> amount = p => lines.Rows.Cast<DataRow>().First(r => r[0].ToString() == p)[1].ToString();
            Assert.Equal("DAY END REPORT", Dayend.dt_data.Rows[0][2]);
            Assert.Contains(lines.Rows.Cast<DataRow>(), r => r[0].ToString() == "Cash in Hand");
            // Cash Balance must equal Cash in Hand plus Opening Cash: for example, 100 in hand and
            // 500 opening give 600.
            Assert.Equal(decimal.Parse(amount("Cash in Hand")) + decimal.Parse(amount("Opening Cash")), decimal.Parse(amount("Cash Balance")));
            form.Close();

            string shown = null;
            // Registered before ShowDialog; it records the names of the grids inside the preview's
            // report viewer.
            Ui.OnDialog<DayendPreview>(p =>
            {
                var viewer = p.Controls.OfType<CrystalDecisions.Windows.Forms.CrystalReportViewer>().First();
                shown = string.Join(",", viewer.Controls.OfType<DataGridView>().Select(g => g.Name));
                p.Close();
            });
            new DayendPreview().ShowDialog();
            // The preview's viewer must hold the dayendtrans grid.
            Assert.Contains("dayendtrans", shown);
        }
    }
}
