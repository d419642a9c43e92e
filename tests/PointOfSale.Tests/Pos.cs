using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using PointofSale;
using PointofSale.DAL;
using PointofSale.PLL;
using Xunit;

namespace PointOfSale.Tests
{
    /// <summary>The cashier's steps the test classes share: the session, the bill screen and its bills.</summary>
    static class Pos
    {
        /// <summary>
        /// Logs in and opens the shift with 500 on the opening-balance screen, as the cashier does,
        /// unless the session's shift is open already (a test may end it).
        /// </summary>
        public static void Session()
        {
            Login.dbcon = Login.getDb("Dbaccounting");
            Ui.Answering.ForEach(t => t.Dispose());
            Ui.Answering.Clear();
            if (Home.shiftid != 0 && new Paramlayer().excScalar("select status from DAYSHIFT where shiftid=@p0", Home.shiftid) == "O") return;
            bool opened = false;
            Ui.OnDialog<OpeningBalance>(f =>
            {
                Ui.Get<TextBox>(f, "txtamount").Text = "500";
                Ui.Click(f, "btnsave_Click");
            });
            // A bill screen another test left open would take the answer meant for this one.
            Application.OpenForms.OfType<Home>().ToList().ForEach(Close);
            Home.dttrans = new DataTable();
            Home.dtbatch = new DataTable();
            Ui.OnDialog<Home>(h => { opened = true; Close(h); });
            LogIn("1234");
            Assert.True(opened);
        }

        /// <summary>Logs in as admin through the Login screen.</summary>
        public static void LogIn(string password)
        {
            // Not shown, so no focus change runs its Validated handlers again behind the test.
            var login = new Login();
            Ui.Click(login, "Login_Load");
            Ui.Get<ComboBox>(login, "cmbcompany").SelectedIndex = 0;
            Ui.Click(login, "cmbcompany_Validated");
            Ui.Get<ComboBox>(login, "cmbusername").Text = "admin";
            // The user's own series and counter are filled in when the user is picked.
            Ui.Click(login, "cmbusername_Validated");
            Ui.Get<TextBox>(login, "txtpwd").Text = password;
            Ui.Click(login, "btnlogin_Click");
            login.Dispose();
        }

        /// <summary>
        /// A bill screen on the session. Home builds its static line tables in its Load, as the
        /// program opens it once a process, so each new screen here starts them anew.
        /// </summary>
        public static Home Bill()
        {
            Home.dttrans = new DataTable();
            Home.dtbatch = new DataTable();
            var home = new Home();
            home.Show();
            return home;
        }

        /// <summary>Clears the bill (as the cashier does before the next one) and closes the screen without its exit prompt (which ends the process).</summary>
        public static void Close(Home home)
        {
            Ui.Click(home, "btnclears_Click");
            home.FormClosing -= (FormClosingEventHandler)Delegate.CreateDelegate(typeof(FormClosingEventHandler), home, "Home_FormClosing");
            home.Close();
        }

        /// <summary>Types into the item box and presses Enter, as a scanner does.</summary>
        public static void Scan(Home home, string text)
        {
            Ui.Get<TextBox>(home, "txtitemsearch").Text = text;
            Ui.Call(home, "txtitemsearch_KeyDown", home, new KeyEventArgs(Keys.Return));
        }

        /// <summary>The bill's rounded total.</summary>
        public static double Total(Home home)
        {
            return Convert.ToDouble(Ui.Get<TextBox>(home, "txtafterroundoff").Text);
        }

        /// <summary>The transaction id of the latest saved bill.</summary>
        public static int LastBill()
        {
            return Convert.ToInt32(new Paramlayer().excScalar("select isnull(max(Transactionid),0) from Tbl_salesdetails"));
        }

        /// <summary>
        /// Settles and saves the bill, paid in full in the pay mode typed in (1 cash, 2 credit), or
        /// with 0 as the pay panel comes up (cash, nothing typed); returns the latest bill's id.
        /// </summary>
        public static int Pay(Home home, int paymode = 0)
        {
            Ui.Click(home, "btnsettle_Click");
            if (paymode != 0)
            {
                Ui.Call(home, "paymodeclick", Ui.Get<Panel>(home, "panelpaymode1").Controls["btnpaymode" + paymode], EventArgs.Empty);
                Ui.Get<TextBox>(home, "txtpayamnt").Text = Ui.Get<TextBox>(home, "txtpaygrandtot").Text;
            }
            Ui.Click(home, "btnpaysave_Click");
            return LastBill();
        }

        /// <summary>
        /// Runs the action and returns the text of each print job it sent to the printer: the CUPS
        /// printer writes each job as a PDF in ~/PDF, read back with pdftotext.
        /// </summary>
        public static string[] Printed(Action action)
        {
            string dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF");
            Directory.CreateDirectory(dir);
            // Jobs still queued from earlier prints land first.
            Action landed = () => { for (int i = 0; i < 150 && Run("lpstat", "-o") != ""; i++) Thread.Sleep(200); };
            landed();
            var before = new HashSet<string>(Directory.GetFiles(dir));
            action();
            landed();
            return Directory.GetFiles(dir).Where(f => !before.Contains(f)).OrderBy(File.GetLastWriteTime)
                .Select(f => Run("pdftotext", "-layout \"" + f + "\" -")).ToArray();
        }

        static string Run(string program, string arguments)
        {
            var run = Process.Start(new ProcessStartInfo(program, arguments) { UseShellExecute = false, RedirectStandardOutput = true });
            string output = run.StandardOutput.ReadToEnd();
            run.WaitForExit();
            return output;
        }

        /// <summary>Runs the action and returns the text of the Warning it shows, closed with its OK.</summary>
        public static string Warned(Action action)
        {
            string shown = null;
            Ui.OnDialog<Warning>(w => { shown = Warning.txt; Ui.Click(w, "btnok_Click"); });
            action();
            return shown;
        }
    }
}
