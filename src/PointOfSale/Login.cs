/*
 * Runs the sign-in screen of the point-of-sale program. Loading the form fills the company list
 * and reads an optional language file. Leaving the company box builds the company's connection
 * string into the static dbcon and fills the user, series and counter lists from that database.
 * The login button copies the chosen session values into PLL.Home's static fields, checks the user
 * and password, then runs a licence and demo-period check built from keygen and loads. It then
 * resolves the fiscal year and shift state and opens Home modally. Many methods share the fields
 * qry, dts, alfbts, registrkey, type and originalkey, so they must run in the order btnlogin_Click
 * calls them.
 */
using System;
using System.Linq;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.IO;

namespace PointofSale
{
    public partial class Login : Form
    {
        DateTime dt = DateTime.Now;
        /// <summary>
        /// ci runs the queries on the company catalog (Company, details, fydetails), while the
        /// per-company tables are read through DAL.Datalayer instances, so one login touches both.
        /// </summary>
        PointofSale.DAL.Companyinfo ci = new DAL.Companyinfo();
        /// <summary>
        /// dts is reassigned to a fresh table for each list, so each combo box keeps the table it
        /// was bound to.
        /// </summary>
        DataTable dts = new DataTable();
        /// <summary>
        /// dtfy holds the start and end row of the current fiscal year, read during login.
        /// </summary>
        DataTable dtfy = new DataTable();
        /// <summary>
        /// timers holds 0 or 1 and decides which colour the login button gets on the next blink
        /// tick.
        /// </summary>
        int timers;
        /// <summary>
        /// timer is the second, code-created timer that drives the clock text box, separate from
        /// the designer's timer1 that drives the blinking.
        /// </summary>
        System.Windows.Forms.Timer timer;
        /// <summary>
        /// qry is shared scratch space: every method overwrites it just before running a query, so
        /// its value is only meaningful right after the assignment.
        /// </summary>
        string qry = "";
        /// <summary>
        /// alfbts is the output slot of the four character-mapping methods; callers read it right
        /// after each call. An input with no table entry leaves it unchanged, so the previous
        /// mapped character is used again.
        /// </summary>
        string alfbts;

        /// <summary>
        /// registrkey is set from keygen in btnlogin_Click before loads reads it. type is the reg3
        /// value of the company's details row, and it picks which of the three candidate keys loads
        /// keeps.
        /// </summary>
        string registrkey, type;
        /// <summary>
        /// originalkey is written only by loads and is compared against the stored reg2 key. As a
        /// field it keeps a value computed on an earlier click until loads overwrites it.
        /// </summary>
        string originalkey;
        
        /// <summary>
        /// dbcon holds the connection string of the chosen company. It is static, so it has a
        /// single value per process, overwritten on each company validation. It is set before the
        /// Datalayer instances in this form are created.
        /// </summary>
        public static string dbcon;

        public Login()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Starts the blink and clock timers, binds the company list, then applies the saved
        /// language if arabic.txt exists next to the executable.
        /// </summary>
        private void Login_Load(object sender, EventArgs e)
        {
            // At 500 ms per tick, with each tick swapping the colour, the login button completes
            // one blink cycle every second.
            timer1.Interval = 500;
            timer1.Enabled = true;
            timer1.Start();

            // The clock timer ticks every 1000 ms, so the read-only time box shows the time to the
            // second.
            timer = new System.Windows.Forms.Timer();
            timer.Interval = 1000;
            timer.Tick += new EventHandler(Timer_Tick);
            timer.Start();
            
            // Companies come from the catalog through ci, not through Datalayer, because no
            // company connection exists yet at this point.
            qry = "select name,ID from Company";
            dts = ci.dts(qry);
            cmbcompany.DataSource = dts;
            cmbcompany.ValueMember = "ID";
            cmbcompany.DisplayMember = "name";
            // Clearing the selection leaves the company text empty, so cmbcompany_Validated skips
            // its queries until the user actually chooses a company.
            cmbcompany.SelectedIndex = -1;
            // The company box has TabIndex 0; this call only asks for focus on the user name box
            // and does not load any user list.
            cmbusername.Focus();
           

            string header = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arabic.txt");

            // When the file is missing, arabicsts keeps whatever value it already had and the
            // designer's texts stay as they are.
            if (File.Exists(header))
            {
               StreamReader sr = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arabic.txt"));
              
                // Splitting on the characters of CR and LF, with empty entries removed, turns the
                // content "1\r\n" into the single entry "1".
                string[] entries = sr.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                // Each line overwrites arabicsts in turn, so only the last line counts. A line
                // that is not an integer makes Convert.ToInt32 throw a FormatException.
                foreach (var item in entries)
                {
                    PLL.Home.arabicsts = Convert.ToInt32(item.ToString());
                }
                // The value 1 switches every caption to Arabic, and the button then offers
                // English. Any other value keeps the English designer captions, and the button
                // offers Arabic.
                if (PLL.Home.arabicsts == 1)
                {
                    btnlang.Text = "English";
                    label1.Text = "تسجيل الدخول";
                    label2.Text = "تاريخ تسجيل الدخول";
                    label3.Text = "وقت تسجيل الدخول";
                    label4.Text = "شركة";
                    label5.Text = "اسم المستخدم";
                    label6.Text = "كلمه السر";
                    label7.Text = "سلسلة بيل";
                    label8.Text = "عداد";
                    btnlogin.Text = "تسجيل الدخول";
                    btnclose.Text = "أغلق";

                }
                else
                {
                    btnlang.Text = "العربية";
                }
            }
        }
        void Timer_Tick(object sender, EventArgs e)
        {
            // ToLongTimeString formats with the current culture, so the shown pattern follows the
            // machine's regional settings.
            txttime.Text = DateTime.Now.ToLongTimeString();
        }
        /// <summary>
        /// Shared Paint handler of the login and close buttons. It clips the button to a rounded
        /// rectangle by rebuilding its Region on every paint.
        /// </summary>
        private void btn_Paint(object sender, PaintEventArgs e)
        {
            Button b = sender as Button;
            base.OnPaint(e);
            // The rectangle is in the button's own coordinates, so it always starts at 0,0. For a
            // 107x34 button, the corner arcs sit at (0,0), (97,0), (97,24) and (0,24).
            Rectangle buttonRect = new Rectangle(0, 0, b.Width, b.Height);
            System.Drawing.Drawing2D.GraphicsPath btnPath = new System.Drawing.Drawing2D.GraphicsPath();
            // Each arc has a 10-pixel diameter and sweeps 90 degrees. Starting at 180, 270, 0 and
            // 90 gives the top-left, top-right, bottom-right and bottom-left corners in clockwise
            // order. GraphicsPath joins consecutive arcs with straight lines, and those lines form
            // the edges.
            btnPath.AddArc(buttonRect.X, buttonRect.Y, 10, 10, 180, 90);
            btnPath.AddArc(buttonRect.X + buttonRect.Width - 10, buttonRect.Y, 10, 10, 270, 90);
            btnPath.AddArc(buttonRect.X + buttonRect.Width - 10, buttonRect.Y + buttonRect.Height - 10, 10, 10, 0 * 90, 90);
            btnPath.AddArc(buttonRect.X, buttonRect.Y + buttonRect.Height - 10, 10, 10, 90, 90);
            // Setting Region changes the button's clickable and visible area as well, so clicks on
            // the cut-off corners do not reach it.
            b.Region = new Region(btnPath);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Alternates the login button between two colours on each tick. With timers at 0, the
            // tick sets MediumTurquoise and stores 1, and the next tick sets LightSeaGreen and
            // stores 0.
            if (timers == 0)
            {
                btnlogin.BackColor = Color.MediumTurquoise;
                timers = 1;
            }
            else
            {
                btnlogin.BackColor = Color.LightSeaGreen;
                timers = 0;
            }
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Runs when focus leaves the company box after validation, including the move triggered by
        /// Enter in cmbcompany_KeyDown. It points the data layer at the chosen company and refills
        /// the dependent lists.
        /// </summary>
        private void cmbcompany_Validated(object sender, EventArgs e)
        {
          // An empty text skips everything, so the user, series and counter lists keep their
          // previous contents.
          if (cmbcompany.Text != "")
               {
                   // The lookup uses the typed or displayed name rather than SelectedValue, so a
                   // typed name that matches also works. Single quotes are doubled so a name such
                   // as O'Neil stays inside the SQL literal.
                   qry = "select Dbpath from Company where name='" + cmbcompany.Text.Replace("'", "''") + "'";
                   dbcon = ci.excScalar(qry);

                    // The Dbpath value is passed to getDb as the default database name, and getDb
                    // returns a full connection string. That string replaces the raw value in
                    // dbcon before the Datalayer below is created.
                    dbcon = getDb(dbcon);

                    PointofSale.DAL.Datalayer d = new DAL.Datalayer();
                   // The list leaves out the user with id 1 and every user whose ACTIVE column is
                   // not 'Active'.
                   qry = "select user_name,id from Tbl_user where id<>'1' AND ACTIVE ='Active'";
                   dts = d.dts(qry);
                   cmbusername.DataSource = dts;
                   cmbusername.DisplayMember = "user_name";
                   cmbusername.ValueMember = "Id";


                   // Only voucher series whose TransType is 'Sale' are offered, and btnlogin_Click
                   // refuses to continue without one.
                   qry = "select name,id from Tbl_Voucher_Series where TransType='Sale'";
                   dts = d.dts(qry);
                   cmbseries.DataSource = dts;
                   cmbseries.DisplayMember = "name";
                   cmbseries.ValueMember = "Id";


                   qry = "select id,counter from countersettings";
                   dts = d.dts(qry);
                   cmbcounter.DataSource = dts;
                   cmbcounter.ValueMember = "id";
                   cmbcounter.DisplayMember = "counter";
                   // The counter starts unselected; btnlogin_Click then stores counter 0. The user
                   // and series lists keep whatever item the binding selected.
                   cmbcounter.SelectedIndex = -1;
               }
        }
        /// <summary>
        /// Builds an SQL Server connection string from Config.ini in the program folder. It returns
        /// the literal "NoFile" if reading or parsing the file throws.
        /// </summary>
        public static string getDb(string dbName)
        {
            string servername = "";
            string dd = dbName;
            // These are the defaults used when Config.ini holds only a server name: the database
            // is the dbName argument and the password is empty, so integrated security is chosen
            // below.
            string uid = "sa";
            string pwd = "";
            string Mystr="";
            string cs ="";
            try
            {
                    cs = System.IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.ini"));
                    // With a '|' present, the file must have at least four parts: server,
                    // database, user and password. For example, "SRV|Db1|u1|p1" yields Data
                    // Source=SRV, Initial Catalog=Db1, User ID=u1 and password=p1, and the dbName
                    // argument is ignored. With fewer parts, indexing throws and the catch returns
                    // "NoFile".
                    if (cs.Contains('|'))
                    {
                        int asasaddd = 0;
                        asasaddd = cs.Split('|').Length - 1;
                        if (asasaddd == 0)
                        {
                            servername = cs;
                            dd = "Dbaccounting";
                            uid = "sa";
                            pwd = "";
                        }
                        else
                        {
                            var entries = cs.Split('|');
                            servername = entries[0].ToString();
                            dd = entries[1].ToString();
                            uid = entries[2].ToString();
                            pwd = entries[3].ToString();
                            if (pwd != "")
                            {
                                // Only an exact run of three CR LF pairs is removed from the
                                // password, so a single trailing newline stays part of it.
                                pwd = pwd.Replace("\r\n\r\n\r\n", "");
                            }
                        }
                    }
                    else
                    {
                        // Without '|', the whole file text, unchanged, becomes the server name,
                        // and the catalog is the dbName passed in.
                        servername = cs;
                    }
                    // An empty password selects Windows authentication (SSPI), and the user id is
                    // not used. A non-empty password selects SQL authentication with the user and
                    // password from the file.
                    if (pwd == "")
                    {
                        Mystr = "Data Source=" + servername + ";" + "Connection Timeout=60;Initial Catalog=" + dd + ";integrated security=SSPI;";
                    }
                    else
                    {
                        Mystr = "Data Source=" + servername + ";" + "Connection Timeout=60;Initial Catalog=" + dd + ";Persist Security Info=True;User ID=" + uid + ";password=" + pwd + "";

                    }
                
            }
                
            catch(Exception)
            {
                // Any exception, such as a missing file or too few parts, ends here, so callers
                // receive "NoFile" instead of an exception.
                cs = "";
                Mystr = "NoFile";
            }
            return Mystr;
        }

       /// <summary>
       /// Each Enter handler moves focus one field forward: company, user, password, series,
       /// counter, then the login button. Leaving the company box this way fires its Validated
       /// event, which loads the lists for the next fields.
       /// </summary>
       private void  cmbcompany_KeyDown(object sender, KeyEventArgs e)
       {
           if (e.KeyCode == Keys.Return)
           {
               cmbusername.Focus();
           }
       }
       private void cmbusername_KeyDown(object sender, KeyEventArgs e)
       {
           if (e.KeyCode == Keys.Return)
           {
               txtpwd.Focus();
           }
       }
       private void txtpwd_KeyDown(object sender, KeyEventArgs e)
       {
           if (e.KeyCode == Keys.Return)
           {
               cmbseries.Focus();
           }
       }
       private void cmbseries_KeyDown(object sender, KeyEventArgs e)
       {
           if (e.KeyCode == Keys.Return)
           {
               cmbcounter.Focus();
           }
       }
       private void cmbcounter_KeyDown(object sender, KeyEventArgs e)
       {
           if (e.KeyCode == Keys.Return)
           {
               btnlogin.Focus();
           }
       }

        /// <summary>
        /// Validates the selections, loads session values into PLL.Home, checks the credentials,
        /// runs the licence and demo check, resolves the fiscal year and shift state, and finally
        /// shows Home modally. Each warning path returns early without opening Home.
        /// </summary>
        private void btnlogin_Click(object sender, EventArgs e)
        {
            // Convert.ToString turns a null SelectedValue into "", so both an empty list and no
            // selection show the message.
            if (Convert.ToString(cmbseries.SelectedValue) == "")
            {
                MessageBox.Show("Select series");
            }
            else
            {
                PointofSale.PLL.Home.seriesname = cmbseries.Text;
                PointofSale.PLL.Home.transdate = logindate.Value;

                // regdate is read from the catalog's details row of the chosen company. An empty
                // value later skips keygen, which leaves registrkey empty.
                qry = "select date from details where id='" + cmbcompany.SelectedValue + "'";
                PointofSale.PLL.Home.regdate = ci.excScalar(qry);
                // company_id holds the catalog id for now. The fiscal-year queries below rely on
                // that, because it is overwritten further down with the id from the company's own
                // Tblcompany table.
                PointofSale.PLL.Home.company_id = Convert.ToInt32(cmbcompany.SelectedValue);

                qry = "select name from Company where id='" + cmbcompany.SelectedValue + "'";
                // companyname, country and regdate must be set before keygen runs, because keygen
                // reads all three from PLL.Home.
                PLL.Home.companyname = ci.excScalar(qry);

                PointofSale.DAL.Datalayer dl = new DAL.Datalayer();
                PLL.Home.username = cmbusername.Text;
                PLL.Home.seriesid = Convert.ToInt32(cmbseries.SelectedValue);
                qry = "select country from TblCompany";
                PLL.Home.country = dl.excScalar(qry);
                qry = "select decimalno from TblCompany";
                PLL.Home.decimalsnumber = dl.intscalar(qry);

                // With no counter chosen, 0 is stored, and the shift queries below then look for
                // rows with counter 0.
                if (Convert.ToString(cmbcounter.SelectedValue) != "")
                {
                    PointofSale.PLL.Home.counter = Convert.ToInt32((cmbcounter.SelectedValue));

                }
                else
                    PointofSale.PLL.Home.counter = 0;




                // Both the user name and the password are compared in SQL with quotes doubled. A
                // positive id means a matching row was found, and any other result falls through
                // to the "Invalid User" warning.
                qry = "select id  from tbl_user where user_name='" + cmbusername.Text.Replace("'", "''") + "' and pwd='" + txtpwd.Text.Replace("'", "''") + "'";
                int id = dl.intscalar(qry);

                if (id > 0)
                {
                    qry = "select location,Discount from tbl_user where id='" + id + "'";
                    // Rows[0] is read without a count check; the id was just found in the same
                    // table, so a row is expected.
                    DataTable dtloc = dl.dts(qry);
                    PointofSale.PLL.Home.location = Convert.ToInt32(dtloc.Rows[0][0]);
                    PointofSale.PLL.Home.userdisc = float.Parse(dtloc.Rows[0][1].ToString());
                    // tmplocation keeps the stored location before it is adjusted. A stored 0
                    // gives location 2 and tmplocation 1. A stored 1 gives location 2 and
                    // tmplocation 1. A stored 5 leaves both at 5.
                    PLL.Home.tmplocation = PLL.Home.location;
                    if (PLL.Home.location == 0 || PLL.Home.location == 1)
                    { PLL.Home.location = 2; }
                    if(PLL.Home.tmplocation==0)
                    { PLL.Home.tmplocation = 1; }
                    // isnull makes dayid 0 when the branch has no DAYEND rows yet.
                    qry = "select isnull( max(dayid),0) from DAYEND where branch='" + PLL.Home.location + "'";
                    PointofSale.PLL.Home.dayid = dl.intscalar(qry);

                    // The earliest transaction that is not an opening balance starts the demo
                    // clock. With no such transaction the result is empty, and the whole licence
                    // block is skipped.
                    qry = "select min(date) from Tbl_transactions where vch_type<>'OPBAL'";
                    string date1 = dl.excScalar(qry);
                    if (date1 !="")
                    {
                        DateTime date11 =  Convert.ToDateTime(date1);                        
                      
                        DateTime date2 = DateTime.Today;
                        // date2 is midnight today, so a first transaction at midnight 28 days
                        // earlier gives exactly 28. A time-of-day part in the stored date makes
                        // the value fractional, and then the exact 28 and 29 checks do not match.
                        double day = (date2 - date11).TotalDays;
                        string keygen = "";
                        if (PLL.Home.regdate != "")
                        {
                            // keygen builds the 20-character registration string that loads then
                            // transforms into the expected key.
                            keygen = this.keygen();

                        }
                        registrkey = keygen;

                        // reg2 is the stored activation key, and type (reg3) decides which
                        // transformation round of loads is compared with it.
                        qry = "select reg2 from details where id='" + PLL.Home.company_id + "'";
                        string reg2 = ci.excScalar(qry);
                        qry = "select reg3 from details where id='" + PLL.Home.company_id + "'";
                         type = ci.excScalar(qry);


                        // loads runs only when a key is stored. It reads 20 characters of
                        // registrkey, so it expects keygen to have filled it.
                        if (reg2 != "")
                        {
                            loads();
                        }

                        // The demo checks apply when no key is stored or when the stored key
                        // differs from the computed one. A matching key skips all of them.
                        if (originalkey != reg2 || reg2 == "")
                        {

                            // Days 28 and 29 only show a warning, and login continues. Day 30
                            // exactly shows nothing. Anything above 30 shows the activation
                            // message and stops the login.
                            if (day == 28)
                            {
                                PLL.Warning.txt = "Demo version expire within 2 days ....";
                                Form ss = (new PLL.Warning());
                                ss.ShowDialog();
                                ss.Close();
                            }

                            if (day == 29)
                            {
                                PLL.Warning.txt = "Demo version expire within 1 day ....";
                                Form ss = (new PLL.Warning());
                                ss.ShowDialog();
                                ss.Close();

                            }

                            if (day > 30)
                            {
                                PLL.Warning.txt = "Please Activate....";
                                Form ss = (new PLL.Warning());
                                ss.ShowDialog();
                                ss.Close();
                                return;
                            }
                        }
                    }
                    // userid is recorded only once the licence check has passed or been skipped.
                    PointofSale.PLL.Home.userid = id;
                    // The highest fyid for the catalog company is taken as the current fiscal
                    // year. It is 0 when none exists, and then no row is returned.
                    qry = "select isnull(max(fyid),0) from fydetails where companyid='" + PLL.Home.company_id + "'";
                    PointofSale.PLL.Home.fyid = ci.intscalar(qry);
                    qry = "select fystart,fyend  from fydetails where fyid ='" + PLL.Home.fyid + "' and companyid='" + PLL.Home.company_id + "'";
                    dtfy = ci.dts(qry);
                    // Without a fiscal-year row, fystart and fyend keep whatever values they had.
                    // With one, both are reformatted as month/day/year with a 24-hour time.
                    if (dtfy.Rows.Count > 0)
                    {
                        PLL.Home.fystart = Convert.ToDateTime(dtfy.Rows[0][0].ToString()).ToString("MM/dd/yyyy H:mm:ss");
                        PLL.Home.fyend = Convert.ToDateTime(dtfy.Rows[0][1].ToString()).ToString("MM/dd/yyyy H:mm:ss");
                    }
                    qry = "select isnull(max(id),0) from Tblcompany";
                    // From here on, company_id is the largest id of the company database's own
                    // Tblcompany, not the catalog id chosen in the list.
                    PointofSale.PLL.Home.company_id = dl.intscalar(qry);
                   
                 
                    // Reads the status of the latest shift. The day is the branch's highest
                    // DAYSHIFT dayid. The shift is the highest shiftid on this counter's latest
                    // day, and both are limited to this counter and branch. No matching row gives
                    // an empty status.
                    qry = "select status from DAYSHIFT where dayid=(select isnull( max(dayid),0) from DAYSHIFT where branch='" + PLL.Home.location + "') and shiftid=(select isnull(max(shiftid),0) from DAYSHIFT where dayid=(select isnull( max(dayid),0) from DAYSHIFT where  counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "'";
                    string shiftsts = dl.excScalar(qry);
                    // Trim lets a padded "O" match. Only "O" counts as an open shift; any other
                    // status, including empty, goes to the opening-balance branch.
                    if (shiftsts.Trim() == "O")
                    {
                        PointofSale.PLL.Home.OPENINGSTS = 1;
                        PointofSale.PLL.Home.cashierin = 1;
                        // The user of that same open shift is read with the same day and shift
                        // selection. Only the user who opened it may log in on this counter.
                        qry = "select userid from DAYSHIFT where dayid=(select isnull( max(dayid),0) from DAYSHIFT where counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and shiftid=(select isnull(max(shiftid),0) from DAYSHIFT where dayid=(select isnull( max(dayid),0) from DAYSHIFT where  counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "'";
                        int Uid = dl.intscalar(qry);
                        if (id != Uid)
                        {
                            PointofSale.PLL.Warning.txt = "Shift already opened by another user";
                            Form openshift = (new PointofSale.PLL.Warning());
                            openshift.ShowDialog();
                            openshift.Close();
                            return;
                        }
                    }
                    else
                    {
                        // OPENINGSTS is set to 0 before the opening-balance dialog. Home below
                        // opens only if it reads 1 after the dialog closes, and this method never
                        // sets it to 1 on this path.
                        PointofSale.PLL.Home.OPENINGSTS = 0;
                        Form openshift = (new PointofSale.PLL.OpeningBalance());
                        openshift.ShowDialog();
                        openshift.Close();

                    }
                    if (PointofSale.PLL.Home.OPENINGSTS == 1)
                    {
                        // shiftid is the highest shift on this counter's latest day in this
                        // branch. Home receives it through the static field.
                        qry = "select isnull( max(shiftid),0) from DAYSHIFT where dayid=(select isnull( max(dayid),0) from DAYSHIFT where counter ='" + PLL.Home.counter + "' and branch='" + PLL.Home.location + "') and counter ='" + PLL.Home.counter + "'  and branch='" + PLL.Home.location + "'";
                        PointofSale.PLL.Home.shiftid = dl.intscalar(qry);
                        Form home = new PointofSale.PLL.Home();
                        // The login form is hidden, and ShowDialog blocks until Home closes;
                        // afterwards the login form stays hidden.
                        this.Visible = false;
                        home.ShowDialog();
                        home.Close();

                    }
                }
                else
                {
                    // The text is passed to Warning through its static txt field before the dialog
                    // is created.
                    PointofSale.PLL.Warning.txt = "Invalid User";
                    Form warning = new PointofSale.PLL.Warning();
                    warning.ShowDialog();
                    warning.Close();
                }
            }
        }
        /// <summary>
        /// Builds the 20-character registration string from five 4-character parts: mapped digits
        /// of a date-derived number, the company name code, the date number itself, the country
        /// code, and four characters of reg4. Its length is what loads requires.
        /// </summary>
        private string keygen()
        {
            string macaddress="";


            // The value read here is reg4 even though the variable is called reg2. An empty reg4
            // falls back to the fixed default string.
            qry = "select reg4 from details where id ='" + cmbcompany.SelectedValue + "'";
            string reg2 = ci.excScalar(qry);
            if (reg2 == "")
            {
                reg2 = "ME33228733";
            }
            // Characters at positions 0, 3, 6 and 9 are kept, so the value needs at least 10
            // characters. For example, "ABCDEFGHIJ" gives "ADGJ".
            reg2 = reg2.Substring(0, 1) + reg2.Substring(3, 1) + reg2.Substring(6, 1) + reg2.Substring(9, 1);


            // Spaces are removed, then the first four characters are used, so the name needs at
            // least four non-space characters. Digits are copied as they are, and other characters
            // go through stringconvert.
            string Txtcom1 = PLL.Home.companyname.Replace(" ", "");
            Txtcom1 = Txtcom1.Substring(0, 4);
            char b = Convert.ToChar(Txtcom1.Substring(0, 1));
            // stringconvert has entries only for uppercase A to Z. Any other character, lowercase
            // included, leaves alfbts as it was, so the previous mapped character is used again.
            char b1;
            if (Char.IsDigit(b))
            {
                macaddress = b.ToString();
            }
            else
            {
                b1 = Convert.ToChar(b);
                stringconvert(Convert.ToString(b1));
                macaddress = alfbts;
            }
            char b3 = Convert.ToChar(Txtcom1.Substring(1, 1));
            if (Char.IsDigit(b3))
            {
                macaddress = macaddress + b3.ToString();
            }
            else
            {
                b1 = Convert.ToChar(b3);
                stringconvert(Convert.ToString(b1));
                macaddress = macaddress + alfbts;
            }

            char b4 = Convert.ToChar(Txtcom1.Substring(2, 1));
            if (Char.IsDigit(b4))
            {
                macaddress = macaddress + b4.ToString();
            }
            else
            {
                b1 = Convert.ToChar(b4);
                stringconvert(Convert.ToString(b1));
                macaddress = macaddress + alfbts;
            }
            char b5 = Convert.ToChar(Txtcom1.Substring(3, 1));
            if (Char.IsDigit(b5))
            {
                macaddress = macaddress + b5.ToString();
            }
            else
            {
                b1 = Convert.ToChar(b5);
                stringconvert(Convert.ToString(b1));
                macaddress = macaddress + alfbts;
            }
            // The country is brought to exactly four characters. "USA" becomes "USAA", "IN"
            // becomes "INAZ", and a longer name such as "India" becomes "Indi". A country shorter
            // than two characters makes the later Substring calls throw.
            string c1 = PointofSale.PLL.Home.country;
            if (c1.Length == 3)
            {
                c1 = c1.Substring(0, 3);
                c1 = c1 + "A";
            }
            if (c1.Length == 2)
            {
                c1 = c1.Substring(0, 2);
                c1 = c1 + "AZ";
            }
            else if (c1.Length >= 4)
            {
                c1 = c1.Substring(0, 4);
            }

            // The four country characters are coded the same way as the company name: digits are
            // kept and the rest go through stringconvert, building c3.
            char c2 = Convert.ToChar(c1.Substring(0, 1));
            string c3 = "";
            char cc1;
            if (Char.IsDigit(c2))
            {
                c3 = c2.ToString();
            }
            else
            {
                cc1 = Convert.ToChar(c2);
                stringconvert(Convert.ToString(cc1));
                c3 = alfbts;
            }

            char c4 = Convert.ToChar(c1.Substring(1, 1));
            if (Char.IsDigit(c4))
            {
                c3 = c3 + c4.ToString();
            }
            else
            {
                cc1 = Convert.ToChar(c4);
                stringconvert(Convert.ToString(cc1));
                c3 = c3 + alfbts;
            }
            char c5 = Convert.ToChar(c1.Substring(2, 1));
            if (Char.IsDigit(c5))
            {
                c3 = c3 + c5.ToString();
            }
            else
            {
                cc1 = Convert.ToChar(c5);
                stringconvert(Convert.ToString(cc1));
                c3 = c3 + alfbts;
            }
            char c6 = Convert.ToChar(c1.Substring(3, 1));
            if (Char.IsDigit(c6))
            {
                c3 = c3 + c6.ToString();
            }
            else
            {
                cc1 = Convert.ToChar(c6);
                stringconvert(Convert.ToString(cc1));
                c3 = c3 + alfbts;
            }

            // The day and month of regdate become one number plus a constant. Day 5, month 3 gives
            // "05-03", then "0503", then 503, and 503 + 3155 = 3658.
            string s1 = Convert.ToDateTime(PLL.Home.regdate).ToString("dd-MM");

            s1 = (Convert.ToInt32(s1.Replace("-", "").Replace("/", "")) + 3155).ToString();




            // The year part is added and the first four digits are kept. A year part of 2000 gives
            // 2000 + 3658 = 5658, and then s1 = 5658 + 3658 = 9316.
            string s2 = (Convert.ToInt32(Convert.ToDateTime(PLL.Home.regdate).ToString("yyyy")) + Convert.ToInt32(s1)).ToString();
            s2 = s2.Substring(0, 4);
            s1 = Convert.ToString(float.Parse(s2) + float.Parse(s1));


            string s4 = s1.Substring(0, 4);
            // Continuing the example, s4 = "9316", and s2 = 9316 + 2019 + 5658 = 16993, so s3 =
            // "1699".
            s2 = Convert.ToString(float.Parse(s1) + 2019 + float.Parse(s2));
            string s3 = s2.Substring(0, 4);


            // s5 = 9316 + 1699 = 11015. Its first four digits, 1, 1, 0 and 1, are each mapped by
            // numberttochar into the first part of the key. The plain s4 value 9316 is kept in ss3
            // as the third part.
            float s5 = float.Parse(s4) + float.Parse(s3);
            string ss3 = s4;
            string s6 = s5.ToString().Substring(0, 1); numberttochar(s6);
            s4 = alfbts;
            s6 = s5.ToString().Substring(1, 1); numberttochar(s6);
            s4 = s4 + alfbts;
            s6 = s5.ToString().Substring(2, 1); numberttochar(s6);
            s4 = s4 + alfbts;
            s6 = s5.ToString().Substring(3, 1); numberttochar(s6);
            s4 = s4 + alfbts;

            // The parts are 4 + 4 + 4 + 4 + 4 = 20 characters, provided each mapping produced one
            // character per input.
            string p = s4 + macaddress + ss3 + c3 + reg2;
            return p;
        }
        /// <summary>
        /// Maps one decimal digit through a fixed table into alfbts. Any other input leaves alfbts
        /// unchanged.
        /// </summary>
        private void numberttochar(string str)
        {
            if (str == "1")
            {
                alfbts = "Z";
            }
            if (str == "2")
            {
                alfbts = "W";
            }
            if (str == "3")
            {
                alfbts = "A";
            }
            if (str == "4")
            {
                alfbts = "J";
            }
            if (str == "5")
            {
                alfbts = "K";
            }
            if (str == "6")
            {
                alfbts = "T";
            }
            if (str == "7")
            {
                alfbts = "B";
            }
            if (str == "8")
            {
                alfbts = "S";
            }
            if (str == "9")
            {
                alfbts = "R";
            }
            if (str == "0")
            {
                alfbts = "E";
            }
        }
        /// <summary>
        /// Maps one uppercase letter through a fixed table into alfbts. Lowercase letters, digits
        /// and other characters leave it unchanged.
        /// </summary>
        private void stringconvert(string str)
        {

            if (str == "A")
            {
                alfbts = "C";
            }
            if (str == "B")
            {
                alfbts = "F";
            }
            if (str == "C")
            {
                alfbts = "A";
            }
            if (str == "D")
            {
                alfbts = "H";
            }
            if (str == "E")
            {
                alfbts = "D";
            }
            if (str == "F")
            {
                alfbts = "V";
            }
            if (str == "G")
            {
                alfbts = "Q";
            }
            if (str == "H")
            {
                alfbts = "Z";
            }
            if (str == "I")
            {
                alfbts = "S";
            }
            if (str == "J")
            {
                alfbts = "B";
            }
            if (str == "K")
            {
                alfbts = "M";
            }
            if (str == "L")
            {
                alfbts = "Y";
            }
            if (str == "M")
            {
                alfbts = "R";
            }
            if (str == "N")
            {
                alfbts = "K";
            }
            if (str == "O")
            {
                alfbts = "N";
            }
            if (str == "P")
            {
                alfbts = "I";
            }
            if (str == "Q")
            {
                alfbts = "G";
            }
            if (str == "R")
            {
                alfbts = "J";
            }
            if (str == "S")
            {
                alfbts = "P";
            }
            if (str == "T")
            {
                alfbts = "9";
            }
            if (str == "U")
            {
                alfbts = "E";
            }
            if (str == "V")
            {
                alfbts = "W";
            }
            if (str == "W")
            {
                alfbts = "L";
            }
            if (str == "X")
            {
                alfbts = "X";
            }
            if (str == "Y")
            {
                alfbts = "U";
            }
            if (str == "Z")
            {
                alfbts = "T";
            }
        }
        /// <summary>
        /// Turns registrkey into three candidate keys, one per round, and keeps the one that type
        /// selects as originalkey. Each round maps all 20 characters and then reorders them in
        /// pairs.
        /// </summary>
        private void loads()
        {

            // key1 must have at least 20 characters, or Substring throws. Each character adds
            // exactly the current alfbts, so the output is also 20 characters once alfbts holds a
            // value.
            string key1 = registrkey;
            string alfbtsy = "";


            //arrange logic for key start

            char d1 = Convert.ToChar(key1.Substring(0, 1));
            // Digits go through txtkeynumber and other characters through txtkeychar. Both tables
            // produce digits and letters, so later rounds take both branches.
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }

            d1 = Convert.ToChar(key1.Substring(1, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(2, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(3, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(4, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(5, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(6, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(7, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(8, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(9, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(10, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(11, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(12, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(13, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(14, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(15, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(16, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(17, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(18, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(19, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            string key2 = alfbtsy;
            // The 20 mapped characters are cut into ten pairs, k1 to k10, for the reordering
            // below.
            string k1 = key2.Substring(0, 2);
            string k2 = key2.Substring(2, 2);
            string k3 = key2.Substring(4, 2);
            string k4 = key2.Substring(6, 2);
            string k5 = key2.Substring(8, 2);
            string k6 = key2.Substring(10, 2);
            string k7 = key2.Substring(12, 2);
            string k8 = key2.Substring(14, 2);
            string k9 = key2.Substring(16, 2);
            string k10 = key2.Substring(18, 2);

            // Pairs are taken alternately from the front and the back: P1 P2 ... P10 becomes P1
            // P10 P2 P9 P3 P8 P4 P7 P5 P6. The result of round one is key.
            string key = k1 + k10 + k2 + k9 + k3 + k8 + k4 + k7 + k5 + k6;

            // Round two repeats the mapping and the reordering on round one's output; alfbtsy is
            // cleared first so the new round starts empty.
            key1 = key;
            d1 = Convert.ToChar(key1.Substring(0, 1));
            alfbtsy = "";
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }

            d1 = Convert.ToChar(key1.Substring(1, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(2, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(3, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(4, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(5, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(6, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(7, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(8, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(9, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(10, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(11, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(12, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(13, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(14, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(15, 1));

            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(16, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(17, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(18, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(19, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            k1 = alfbtsy.Substring(0, 2);
            k2 = alfbtsy.Substring(2, 2);
            k3 = alfbtsy.Substring(4, 2);
            k4 = alfbtsy.Substring(6, 2);
            k5 = alfbtsy.Substring(8, 2);
            k6 = alfbtsy.Substring(10, 2);
            k7 = alfbtsy.Substring(12, 2);
            k8 = alfbtsy.Substring(14, 2);
            k9 = alfbtsy.Substring(16, 2);
            k10 = alfbtsy.Substring(18, 2);
            // k20 is the result of round two, built with the same front-and-back pair order.
            string k20 = k1 + k10 + k2 + k9 + k3 + k8 + k4 + k7 + k5 + k6;

            // Round three applies the same steps to k20 once more.
            key1 = k20;
            d1 = Convert.ToChar(key1.Substring(0, 1));
            alfbtsy = "";
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }

            d1 = Convert.ToChar(key1.Substring(1, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(2, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(3, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(4, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(5, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(6, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(7, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(8, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(9, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(10, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(11, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(12, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(13, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(14, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(15, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(16, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(17, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(18, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            d1 = Convert.ToChar(key1.Substring(19, 1));
            if (Char.IsDigit(d1))
            {
                txtkeynumber(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }
            else
            {
                txtkeychar(Convert.ToString(d1));
                alfbtsy = alfbtsy + alfbts;
            }

            k1 = alfbtsy.Substring(0, 2);
            k2 = alfbtsy.Substring(2, 2);
            k3 = alfbtsy.Substring(4, 2);
            k4 = alfbtsy.Substring(6, 2);
            k5 = alfbtsy.Substring(8, 2);
            k6 = alfbtsy.Substring(10, 2);
            k7 = alfbtsy.Substring(12, 2);
            k8 = alfbtsy.Substring(14, 2);
            k9 = alfbtsy.Substring(16, 2);
            k10 = alfbtsy.Substring(18, 2);
            // k30 is the result of round three.
            string k30 = k1 + k10 + k2 + k9 + k3 + k8 + k4 + k7 + k5 + k6;

            // Each of the three fixed reg3 values picks one round: the first picks key, the second
            // k20, the third k30. Any other type leaves originalkey unchanged, so the comparison
            // in btnlogin_Click uses its earlier value.
            if (type == "PACKEXPRSHAMBACK")
            {
                originalkey = key;
            }
            if (type == "PACKSTADSHAMBACK")
            {
                originalkey = k20;
            }
            if (type == "3157")
            {
                originalkey = k30;
            }                     
        }
        /// <summary>
        /// Maps one digit into alfbts through the fixed table used by loads. Any other input leaves
        /// alfbts unchanged.
        /// </summary>
        private void txtkeynumber(string str)
        {
            if (str == "1")
            {
                alfbts = "P";
            }
            if (str == "2")
            {
                alfbts = "A";
            }
            if (str == "3")
            {
                alfbts = "C";
            }
            if (str == "4")
            {
                alfbts = "K";
            }
            if (str == "5")
            {
                alfbts = "M";
            }
            if (str == "6")
            {
                alfbts = "A";
            }
            if (str == "7")
            {
                alfbts = "N";
            }
            if (str == "8")
            {
                alfbts = "S";
            }
            if (str == "9")
            {
                alfbts = "T";
            }
            if (str == "0")
            {
                alfbts = "L";
            }
        }
        /// <summary>
        /// Maps one uppercase letter into alfbts through the fixed table used by loads. Some
        /// outputs are digits. Lowercase letters and other characters leave alfbts unchanged.
        /// </summary>
        private void txtkeychar(string str)
        {
            if (str == "A")
            {
                alfbts = "C";
            }
            if (str == "B")
            {
                alfbts = "1";
            }
            if (str == "C")
            {
                alfbts = "8";
            }
            if (str == "D")
            {
                alfbts = "H";
            }
            if (str == "E")
            {
                alfbts = "D";
            }
            if (str == "F")
            {
                alfbts = "V";
            }
            if (str == "G")
            {
                alfbts = "6";
            }
            if (str == "H")
            {
                alfbts = "Z";
            }
            if (str == "I")
            {
                alfbts = "S";
            }
            if (str == "J")
            {
                alfbts = "B";
            }
            if (str == "K")
            {
                alfbts = "5";
            }
            if (str == "L")
            {
                alfbts = "Y";
            }
            if (str == "M")
            {
                alfbts = "R";
            }
            if (str == "N")
            {
                alfbts = "K";
            }
            if (str == "O")
            {
                alfbts = "9";
            }
            if (str == "P")
            {
                alfbts = "I";
            }
            if (str == "Q")
            {
                alfbts = "4";
            }
            if (str == "R")
            {
                alfbts = "J";
            }
            if (str == "S")
            {
                alfbts = "P";
            }
            if (str == "T")
            {
                alfbts = "0";
            }
            if (str == "U")
            {
                alfbts = "E";
            }
            if (str == "V")
            {
                alfbts = "W";
            }
            if (str == "W")
            {
                alfbts = "3";
            }
            if (str == "X")
            {
                alfbts = "7";
            }
            if (str == "Y")
            {
                alfbts = "U";
            }
            if (str == "Z")
            {
                alfbts = "2";
            }
        }

        /// <summary>
        /// When the user box loses focus, preselects that user's default sales series and counter
        /// from Tbl_user.
        /// </summary>
        private void cmbusername_Validated(object sender, EventArgs e)
        {
            PointofSale.DAL.Datalayer dl = new PointofSale.DAL.Datalayer();
            // This local dts hides the field of the same name, so the field's table stays as it
            // was.
            DataTable dts = new DataTable();

           
            // Both a company and a user must be selected, since the series and counter lists come
            // from the company's database.
            if (Convert.ToString(cmbcompany.SelectedValue) != "" && Convert.ToString(cmbusername.SelectedValue) != "")
            {

                
                    qry = "select Salesseries,Counter from Tbl_user where id='" + cmbusername.SelectedValue + "'";
                    dts = dl.dts(qry);
                    if (dts.Rows.Count > 0)
                    {
                        // The stored values are set as strings, and a DBNull column gives "". When
                        // no series ends up selected, the first series is chosen, while the
                        // counter is left as set.
                        cmbseries.SelectedValue = dts.Rows[0][0].ToString();
                        cmbcounter.SelectedValue = dts.Rows[0][1].ToString();
                        if (Convert.ToString(cmbseries.SelectedValue) == "")
                        { cmbseries.SelectedIndex = 0; }                        
                    }

                
            }
        }

        /// <summary>
        /// Switches the captions between Arabic and English after the user confirms, and flips
        /// arabicsts accordingly.
        /// </summary>
        private void btnlang_Click(object sender, EventArgs e)
        {
            PLL.Module c = new PLL.Module();
            DialogResult res = c.Question_msg("Do you want change language", "");
            // Nothing changes unless the answer is Yes.
            if (res == DialogResult.Yes)
            {
                // Only the in-memory flag changes here; this handler does not write arabic.txt, so
                // the file's setting applies again the next time the form loads.
                if (PLL.Home.arabicsts == 0)
                {
                    PLL.Home.arabicsts = 1;
                    btnlang.Text = "English";
                    label1.Text = "تسجيل الدخول";
                    label2.Text = "تاريخ تسجيل الدخول";
                    label3.Text = "وقت تسجيل الدخول";
                    label4.Text = "شركة";
                    label5.Text = "اسم المستخدم";
                    label6.Text = "كلمه السر";
                    label7.Text = "سلسلة بيل";
                    label8.Text = "عداد";
                    btnlogin.Text = "تسجيل الدخول";
                    btnclose.Text = "أغلق";
                }
                else
                {
                    btnlang.Text = "العربية";
                    PLL.Home.arabicsts = 0;
                    label1.Text = "Login";
                    label2.Text = "Login Date";
                    label3.Text = "Login Time";
                    label4.Text = "Company";
                    label5.Text = "User Name";
                    label6.Text = "Password";
                    label7.Text = "Bill Series";
                    label8.Text = "Counter";
                    btnlogin.Text = "Login";
                    btnclose.Text = "Close";

                }
            }
        }

       
    }
}
