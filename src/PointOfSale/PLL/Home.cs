/*
 * Sets up and resets the point-of-sale sale screen. On load it reads marker files and two
 * line-based config files from the application folder, and queries the database for currency,
 * weighing-barcode, employee and language settings. It then lays out the sale grid and the
 * delivery-charge grid, and clears the form for a new bill. Home_Load calls refreash before
 * building the sale-grid layout, because refreash sets the flags that decide which sale columns
 * are shown. It then calls loads, which zeroes every total, restores day and shift, and gets the
 * next voucher number through vchcalc. Item entry starts in txtitemsearch_KeyDown, which passes
 * the typed text to itemsearch.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Management;
using System.IO;
using System.IO.Ports;
using System.Threading;
using System.Windows.Forms;
using PointofSale.DAL;
using PointofSale.BLL;
namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        private IContainer components = null;
        private DataTable dt_bill = new DataTable();
        private DataTable dt = new DataTable();
        /// <summary>
        /// Filled by itemsearch; txtitemsearch_KeyDown shows an "Item not found" warning whenever
        /// it holds no rows after Enter.
        /// </summary>
        private DataTable dtitem = new DataTable();
        /// <summary>
        /// Holds the weighingbarcodesettings rows read in loads; only row 0 is used, and its
        /// columns supply the identity code, digit count and weight count.
        /// </summary>
        private DataTable dtweihgtcode = new DataTable();
        /// <summary>
        /// Raw SQL access: dts returns a DataTable and excScalar returns a single value as a
        /// string, which vchcalc compares against "" to detect that no row was found.
        /// </summary>
        private Datalayer dl = new Datalayer();
        /// <summary>
        /// Used to format every amount shown: decimals turns a decimal into display text, and
        /// griddecimal gives the grid cell format string.
        /// </summary>
        private Module cls = new Module();
        private int selectedrow = -1;
        private int transaction_id = 0;
        private string OnScreenKeyboadApplication = "osk.exe";
        private float payreturnnetval = 0f;
        private DataTable paydtpaid = new DataTable();
        private DataTable paydtpaidtmp = new DataTable();
        private DataTable dtpaymodereturn = new DataTable();
        private DataTable editpaymod = new DataTable();
        private DataTable paydtpaymode = new DataTable();
        private DataTable dtdeliverycharges = new DataTable();
        private decimal totretsts = new decimal(0);
        /// <summary>
        /// Business-layer object; Home_Load uses its product search to fill tmpitem.
        /// </summary>
        BLL.bussinesslayer db1 = new BLL.bussinesslayer();
        public Home()=> this.InitializeComponent();

        private void Home_Load(object sender, EventArgs e)
        {
            // Loads the product list with every text filter empty and mode 2 for year fyid, and
            // keeps the result in tmpitem.
            tmpitem = this.db1.search_product("", "", "", "", "", "", "", 2, "", fyid);
            // Rows are cleared before columns, so the table ends up holding exactly Id, Name and
            // Amount. The grid then hides Id (index 0) and right-aligns Amount (index 2).
            this.dtdeliverycharges.Rows.Clear();
            this.dtdeliverycharges.Columns.Clear();
            this.dtdeliverycharges.Columns.Add("Id", typeof (string));
            this.dtdeliverycharges.Columns.Add("Name", typeof (string));
            this.dtdeliverycharges.Columns.Add("Amount", typeof (string));
            this.txttotdeliveryamnt.Text = this.cls.decimals(new decimal(0));
            this.Griddelivery.DataSource = this.dtdeliverycharges;
            this.Griddelivery.Columns[0].Visible = false;
            this.Griddelivery.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            // Integer arithmetic gives Amount a fifth of the grid width: a 500-pixel grid gives
            // 500 * 20 / 100 = 100 pixels.
            this.Griddelivery.Columns[2].Width = this.Griddelivery.Width * 20 / 100;
            this.Griddelivery.EnableHeadersVisualStyles = false;
            this.Griddelivery.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            this.Griddelivery.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            // Sorting is turned off so the grid always lists charges in the order of the DataTable
            // rows.
            foreach (DataGridViewColumn dataGridViewColumn in this.Griddelivery.Columns)
                dataGridViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
            // Reads the name and unit of the company's currency. Only the first row is used, and
            // with no row both values keep whatever they held before.
            this.qry = "select CurrencyName,currencyunit from Currencymaster where id =(select c_name from Tblcompany )";
            this.dt = this.dl.dts(this.qry);
            if (this.dt.Rows.Count > 0)
            {
                curencyname = this.dt.Rows[0][0].ToString();
                curencyunit = this.dt.Rows[0][1].ToString();
            }
            this.panel6.Visible = false;
            this.panelPRINT.Visible = false;
            taxsts = "TAX";
            // Marker files are tested only for existence and their contents are never read:
            // NoTax.txt beside the executable clears taxsts, which otherwise stays "TAX".
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NoTax.txt")))
                taxsts = "";
            // The day and shift in force at load are kept here so that loads can restore dayid and
            // shiftid each time a bill is cleared.
            tmpdayid = dayid;
            tmpshiftid = shiftid;
            this.customersts = 0;
            // customersts decides in loads whether customer search starts in code mode (1) or name
            // mode (0).
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "custcode.txt")))
                this.customersts = 1;
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "showprevbalance.txt")))
                this.panelbalancests = 1;
            // With arabicsts equal to 1, the captions are replaced by the text stored in the
            // LanguagePOs table.
            if (arabicsts == 1)
                this.loadarabic();
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lndcostvat.txt")))
                this.lndvatsts = 1;
            else
                this.lndvatsts = 0;
            StreamReader streamReader1 = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printingoptions.txt"));
            // Splitting on both CR and LF with RemoveEmptyEntries drops blank lines, so
            // "1\r\n\r\n0" yields two options, "1" and "0". Every later line therefore moves up
            // one position for each blank line above it.
            printoption1 = streamReader1.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            streamReader1.Close();
            int num = 0;
            // Each option is named by its position. Positions 0 to 10 get names from Counter to
            // ProductArabic, and column 1 holds the line's text.
            foreach (string str in printoption1)
            {
                if (num == 0)
                    printoption[num, 0] = "Counter";
                if (num == 1)
                    printoption[num, 0] = "Time";
                if (num == 2)
                    printoption[num, 0] = "User";
                if (num == 3)
                    printoption[num, 0] = "Shift";
                if (num == 4)
                    printoption[num, 0] = "Emp";
                if (num == 5)
                    printoption[num, 0] = "Customer";
                if (num == 6)
                    printoption[num, 0] = "TRN";
                if (num == 7)
                    printoption[num, 0] = "Itemno";
                if (num == 8)
                    printoption[num, 0] = "Credit";
                if (num == 9)
                    printoption[num, 0] = "Arabic";
                if (num == 10)
                    printoption[num, 0] = "ProductArabic";
                printoption[num, 1] = str;
                ++num;
            }
            // lndcost.txt shows the landing-cost box and its total label.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lndcost.txt")))
            {
                this.lndcost.Visible = true;
                this.lbltotlnd.Visible = true;
            }
            // printbtnsts stays 0 without printbtn.txt, and in that case loads disables the Print
            // button.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printbtn.txt")))
                this.printbtnsts = 1;
            this.txtafterroundoffs = this.cls.decimals(new decimal(0));
            this.qry = "select b.Currencysymbol  from Tblcompany as a join Currencymaster as b on a.c_name =b.Id ";
            currency = this.dl.excScalar(this.qry);
            // refreash must run before the grid layout below, because it sets inclpricests and
            // gridbarcodests, which the layout reads.
            this.refreash();
            // Batch choices for an item: batch, expiry, stock, base value and id, all kept as
            // strings.
            dtbatch.Columns.Add("Batch", typeof (string));
            dtbatch.Columns.Add("Expiry Date", typeof (string));
            dtbatch.Columns.Add("Stock", typeof (string));
            dtbatch.Columns.Add("baseval", typeof (string));
            dtbatch.Columns.Add("id", typeof (string));
            // The grid below hides, aligns and formats columns by index, so the order here is
            // binding. For example, 7 is Price, 23 is barcode, 26 is Incl Price, and 29, 31 and 32
            // are the float Disc Amt, VAT Amt and Net Amount. Inserting a column shifts every
            // later index.
            dttrans.Columns.Add("No.", typeof (string));
            dttrans.Columns.Add("Product", typeof (string));
            dttrans.Columns.Add("itemid", typeof (string));
            dttrans.Columns.Add("Code", typeof (string));
            dttrans.Columns.Add("Unit", typeof (string));
            dttrans.Columns.Add("unitid", typeof (string));
            dttrans.Columns.Add("Quantity", typeof (string));
            dttrans.Columns.Add("Price", typeof (string));
            dttrans.Columns.Add("Amount", typeof (string));
            dttrans.Columns.Add("Disc(%)", typeof (string));
            dttrans.Columns.Add("Disc Amt1", typeof (float));
            dttrans.Columns.Add("Net Value", typeof (string));
            dttrans.Columns.Add("VAT(%)", typeof (string));
            dttrans.Columns.Add("VATid", typeof (string));
            dttrans.Columns.Add("VAT Amt1", typeof (float));
            dttrans.Columns.Add("Net Amount1", typeof (float));
            dttrans.Columns.Add("Pricetemp", typeof (string));
            dttrans.Columns.Add("Batch", typeof (string));
            dttrans.Columns.Add("Batch Date", typeof (string));
            dttrans.Columns.Add("Pack Date", typeof (string));
            dttrans.Columns.Add("vatincl", typeof (string));
            dttrans.Columns.Add("PCode", typeof (string));
            dttrans.Columns.Add("sprice", typeof (string));
            dttrans.Columns.Add("barcode", typeof (string));
            dttrans.Columns.Add("arabic", typeof (string));
            dttrans.Columns.Add("Margin", typeof (Decimal));
            dttrans.Columns.Add("Incl Price", typeof (string));
            dttrans.Columns.Add("Quantity1", typeof (Decimal));
            dttrans.Columns.Add("Amount1", typeof (float));
            dttrans.Columns.Add("Disc Amt", typeof (float));
            dttrans.Columns.Add("Net Value1", typeof (float));
            dttrans.Columns.Add("VAT Amt", typeof (float));
            dttrans.Columns.Add("Net Amount", typeof (float));
            dttrans.Columns.Add("Cost", typeof (float));
            this.Gridtrans.DataSource = dttrans;
            // After these lines the only visible columns are No., Product, Code, Unit, Quantity,
            // Price, Disc Amt, VAT Amt and Net Amount. The string amount columns and the float
            // columns ending in 1 stay hidden.
            this.Gridtrans.Columns[2].Visible = false;
            this.Gridtrans.Columns[5].Visible = false;
            this.Gridtrans.Columns[8].Visible = false;
            this.Gridtrans.Columns[9].Visible = false;
            this.Gridtrans.Columns[12].Visible = false;
            this.Gridtrans.Columns[13].Visible = false;
            this.Gridtrans.Columns[16].Visible = false;
            this.Gridtrans.Columns[17].Visible = false;
            this.Gridtrans.Columns[18].Visible = false;
            this.Gridtrans.Columns[19].Visible = false;
            this.Gridtrans.Columns[11].Visible = false;
            this.Gridtrans.Columns[20].Visible = false;
            this.Gridtrans.Columns[21].Visible = false;
            this.Gridtrans.Columns[22].Visible = false;
            this.Gridtrans.Columns[23].Visible = false;
            this.Gridtrans.Columns[24].Visible = false;
            this.Gridtrans.Columns[25].Visible = false;
            this.Gridtrans.Columns[26].Visible = false;
            this.Gridtrans.Columns[27].Visible = false;
            this.Gridtrans.Columns[28].Visible = false;
            this.Gridtrans.Columns[10].Visible = false;
            this.Gridtrans.Columns[30].Visible = false;
            this.Gridtrans.Columns[14].Visible = false;
            this.Gridtrans.Columns[15].Visible = false;
            this.Gridtrans.Columns[33].Visible = false;
            this.Gridtrans.Columns[0].Width = 30;
            // showcode.txt swaps which identifier is shown: Code at 150 pixels instead of Product
            // at 220.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "showcode.txt")))
            {
                this.Gridtrans.Columns[1].Visible = false;
                this.Gridtrans.Columns[3].Width = 150;
            }
            else
            {
                this.Gridtrans.Columns[3].Visible = false;
                this.Gridtrans.Columns[1].Width = 220;
            }
            // The check matches only the exact text "True". The VAT-inclusive price column then
            // takes Price's display position 7 and Price is hidden.
            if (this.inclpricests == "True")
            {
                this.Gridtrans.Columns[26].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                this.Gridtrans.Columns[26].Visible = true;
                this.Gridtrans.Columns[7].Visible = false;
                this.Gridtrans.Columns[26].DisplayIndex = 7;
            }
            // Shows the barcode as the third displayed column (display index 2) and narrows
            // Product to 180 pixels to make room.
            if (this.gridbarcodests == "True")
            {
                this.Gridtrans.Columns[23].Visible = true;
                this.Gridtrans.Columns[23].DisplayIndex = 2;
                this.Gridtrans.Columns[1].Width = 180;
                this.Gridtrans.Columns[23].Width = 100;
            }
            this.Gridtrans.Columns[7].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.Gridtrans.Columns[29].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.Gridtrans.Columns[11].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.Gridtrans.Columns[31].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.Gridtrans.Columns[32].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            // Only the three visible float amount columns get the decimal format from griddecimal.
            this.Gridtrans.Columns[29].DefaultCellStyle.Format = this.cls.griddecimal();
            this.Gridtrans.Columns[31].DefaultCellStyle.Format = this.cls.griddecimal();
            this.Gridtrans.Columns[32].DefaultCellStyle.Format = this.cls.griddecimal();
            this.Gridtrans.EnableHeadersVisualStyles = false;
            this.Gridtrans.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            this.Gridtrans.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            foreach (DataGridViewColumn dataGridViewColumn in this.Gridtrans.Columns)
                dataGridViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
            // With the tables and grids built, loads puts the form into the empty new-bill state.
            this.loads();
            this.multidis = 0;
            // multidisplay.txt opens the Multimonitor form over the full bounds of
            // Screen.AllScreens[1], the second monitor, so this branch expects at least two
            // screens.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "multidisplay.txt")))
            {
                this.multidis = 1;
                Form form = new PLL.Print.Multimonitor();
                Rectangle bounds = Screen.AllScreens[1].Bounds;
                form.SetBounds(bounds.X, bounds.Y, bounds.Width, bounds.Height);
                form.StartPosition = FormStartPosition.Manual;
                form.Show();
            }
            this.companydisplay();
        }

        /// <summary>
        /// Sets fixed English captions on the same controls that loadarabic fills from the
        /// database; btncashout and btnexit both get "Cashout" through one chained assignment.
        /// </summary>
        public void english()
        {
            this.button2.Text = "Product Search";
            this.btnnewcust.Text = "New Customer";
            this.button5.Text = "Item Void(F8)";
            this.btnbilldisc.Text = "Bill Discount(F7)";
            this.btnitemdisc.Text = "Item Discount(F6)";
            this.btnreturn.Text = "Return(f5)";
            this.btnreceipt.Text = "Inhouse Account";
            this.btnreport.Text = "Voucher Entry";
            this.btnsetting.Text = "Settings";
            this.brnreport.Text = "Report";
            this.btnaganist.Text = "Return Aganist";
            this.label16.Text = "";
            this.btnsettle.Text = "Settle";
            this.btncashout.Text = this.btnexit.Text = "Cashout";
            this.btnlogout.Text = "Logout";
            this.btnprint.Text = "Print";
            this.btnclears.Text = "Clear";
            this.btnpayclear.Text = "Clear";
            this.btnclear.Text = "Clear";
            this.btnenter.Text = "Enter";
            this.btnunit.Text = "Unit";
            this.btnlist.Text = "List";
            this.btnqty.Text = "Qty (F1)";
            this.btnprice.Text = "Price (F2)";
            this.btnsearch.Text = "Search";
            this.btbsrch.Text = "Search";
            this.btncashdrawer.Text = "Cash Drawer";
            this.btnrecall.Text = "Recall(F3)";
            this.btnhold.Text = "Hold(F4)";
            this.btncancel.Text = "Cancel";
            this.label29.Text = "Bill No.";
            this.label17.Text = "Bill No";
            this.label6.Text = "Bill Date";
            this.label7.Text = "Bill Series";
            this.label5.Text = "Customer";
            this.rdbcode.Text = "Code";
            this.label13.Text = "Employee";
            this.label8.Text = "Amount";
            this.label9.Text = "Discount";
            this.label10.Text = "Net Value";
            this.label10.Text = "Net Value";
            this.label4.Text = "VAT Amount";
            this.label25.Text = "Charges";
            this.label2.Text = "Total";
            this.label11.Text = "Round Off";
            this.label12.Text = "Net Amount";
            this.lblcrdr.Text = "Balance Amount : Dr 0.000";
            this.label20.Text = "Balance Amount   :";
            this.label22.Text = "Grand Total            :";
            this.btnpayclose.Text = "Close";
            this.btnpyes.Text = "YES";
            this.btnpno.Text = "NO";
            this.rdbname.Text = "Name";
            this.btnpaysave.Text = "PAY";
            this.label21.Text = "Paid Amount          :";
            this.checkvatincl.Text = "Inclusive";

        }

        /// <summary>
        /// Reads row 0 of LanguagePOs and maps its columns by position, so the table must have a
        /// row with at least 49 columns. Some columns feed several controls: 7 feeds btnreport and
        /// label14, 15 the three Clear buttons, and 26 both bill-number labels.
        /// </summary>
        private void loadarabic()
        {
            this.qry = "select * from LanguagePOs";
            this.dt = this.dl.dts(this.qry);
            this.button2.Text = this.dt.Rows[0][0].ToString();
            this.btnnewcust.Text = this.dt.Rows[0][1].ToString();
            this.button5.Text = this.dt.Rows[0][2].ToString();
            this.btnbilldisc.Text = this.dt.Rows[0][3].ToString();
            this.btnitemdisc.Text = this.dt.Rows[0][4].ToString();
            this.btnreturn.Text = this.dt.Rows[0][5].ToString();
            this.btnreceipt.Text = this.dt.Rows[0][6].ToString();
            this.btnreport.Text = this.dt.Rows[0][7].ToString();
            this.label14.Text = this.dt.Rows[0][7].ToString();
            this.btnsetting.Text = this.dt.Rows[0][8].ToString();
            this.brnreport.Text = this.dt.Rows[0][9].ToString();
            this.btnaganist.Text = this.dt.Rows[0][10].ToString();
            this.label16.Text = this.dt.Rows[0][10].ToString();
            this.btnsettle.Text = this.dt.Rows[0][11].ToString();
            this.btncashout.Text = this.dt.Rows[0][12].ToString();
            this.btnexit.Text = this.dt.Rows[0][12].ToString();
            this.btnlogout.Text = this.dt.Rows[0][13].ToString();
            this.btnprint.Text = this.dt.Rows[0][14].ToString();
            this.btnclears.Text = this.dt.Rows[0][15].ToString();
            this.btnpayclear.Text = this.dt.Rows[0][15].ToString();
            this.btnclear.Text = this.dt.Rows[0][15].ToString();
            this.btnpayclear.Text = this.dt.Rows[0][15].ToString();
            this.btnenter.Text = this.dt.Rows[0][16].ToString();
            this.btnunit.Text = this.dt.Rows[0][17].ToString();
            this.btnlist.Text = this.dt.Rows[0][18].ToString();
            this.btnqty.Text = this.dt.Rows[0][19].ToString();
            this.btnprice.Text = this.dt.Rows[0][20].ToString();
            this.btnsearch.Text = this.dt.Rows[0][21].ToString();
            this.btbsrch.Text = this.dt.Rows[0][21].ToString();
            this.btncashdrawer.Text = this.dt.Rows[0][22].ToString();
            this.btnrecall.Text = this.dt.Rows[0][23].ToString();
            this.btnhold.Text = this.dt.Rows[0][24].ToString();
            this.btncancel.Text = this.dt.Rows[0][25].ToString();
            this.label29.Text = this.dt.Rows[0][26].ToString();
            this.label17.Text = this.dt.Rows[0][26].ToString();
            this.label6.Text = this.dt.Rows[0][27].ToString();
            this.label7.Text = this.dt.Rows[0][28].ToString();
            this.label5.Text = this.dt.Rows[0][29].ToString();
            this.rdbcode.Text = this.dt.Rows[0][30].ToString();
            this.label13.Text = this.dt.Rows[0][31].ToString();
            this.label8.Text = this.dt.Rows[0][32].ToString();
            this.label9.Text = this.dt.Rows[0][33].ToString();
            this.label10.Text = this.dt.Rows[0][34].ToString();
            // label10 ends up showing column 34 followed by "(%)".
            this.label10.Text = this.dt.Rows[0][34].ToString() + "(%)";
            this.label4.Text = this.dt.Rows[0][35].ToString();
            this.label2.Text = this.dt.Rows[0][36].ToString();
            this.label11.Text = this.dt.Rows[0][37].ToString();
            this.label12.Text = this.dt.Rows[0][38].ToString();
            this.lblcrdr.Text = this.dt.Rows[0][39].ToString();
            this.label20.Text = this.dt.Rows[0][39].ToString();
            this.label22.Text = this.dt.Rows[0][40].ToString();
            this.btnpayclose.Text = this.dt.Rows[0][41].ToString();
            this.btnpyes.Text = this.dt.Rows[0][42].ToString();
            this.btnpno.Text = this.dt.Rows[0][43].ToString();
            this.rdbname.Text = this.dt.Rows[0][44].ToString();
            // Columns 45 and 46 are taken in reverse order: btnpaysave gets 46 and label21 gets
            // 45.
            this.btnpaysave.Text = this.dt.Rows[0][46].ToString();
            this.label21.Text = this.dt.Rows[0][45].ToString();
            this.checkvatincl.Text = this.dt.Rows[0][47].ToString();
            this.label25.Text = this.dt.Rows[0][48].ToString();
        }

        /// <summary>
        /// Reads printerconfig.txt by line position after blank lines are dropped, then rereads
        /// printingoptions.txt the same way Home_Load does. Positions 0 and 1 are not used here.
        /// Positions 2 to 10 set unit display, negative-stock blocking, round off, COM port, shift
        /// printing, grid barcode, inclusive price, display item and margin days.
        /// </summary>
        private void refreash()
        {
            StreamReader streamReader = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            string[] strArray1 = streamReader.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            int num = 0;
            foreach (string str in strArray1)
            {
                if (num == 2)
                    this.unitshowsts = str;
                if (num == 3)
                    this.blknegstk = str;
                if (num == 4)
                    this.roundoff = str;
                if (num == 5)
                {
                    // A value of "0" means no serial port, stored as an empty comport; any other
                    // text, such as "COM3", is kept as given.
                    if (str == "0")
                        comport = "";
                    else
                        comport = str;
                }
                if (num == 6)
                    shiftprintsts = str;
                if (num == 7)
                    this.gridbarcodests = str;
                if (num == 8)
                    this.inclpricests = str;
                if (num == 9)
                    displayitem = str;
                if (num == 10)
                    margindaysts = str;
                ++num;
            }
            streamReader.Close();
            StreamReader streamReader1 = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printingoptions.txt"));
            printoption1 = streamReader1.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            streamReader1.Close();
            int index = 0;
            // Same positional naming as in Home_Load, so printoption is rebuilt from whatever
            // printingoptions.txt holds now.
            foreach (string str in printoption1)
            {
                if (index == 0)
                    printoption[index, 0] = "Counter";
                if (index == 1)
                    printoption[index, 0] = "Time";
                if (index == 2)
                    printoption[index, 0] = "User";
                if (index == 3)
                    printoption[index, 0] = "Shift";
                if (index == 4)
                    printoption[index, 0] = "Emp";
                if (index == 5)
                    printoption[index, 0] = "Customer";
                if (index == 6)
                    printoption[index, 0] = "TRN";
                if (index == 7)
                    printoption[index, 0] = "Itemno";
                if (index == 8)
                    printoption[index, 0] = "Credit";
                if (index == 9)
                    printoption[index, 0] = "Arabic";
                if (index == 10)
                    printoption[index, 0] = "ProductArabic";
                printoption[index, 1] = str;
                ++index;
            }
            streamReader.Close();
        }

        /// <summary>
        /// Works out the next voucher number for series seriesid. It finds the vchno logged for the
        /// highest sale transaction in that series, where isnull turns no sale into 0. It then
        /// strips the series prefix, adds one, and puts the prefix back. The result goes to
        /// txtvchno and voucherno.
        /// </summary>
        public void vchcalc()
        {
            this.qry = "select vchno from Tbl_itemtransactionlog where seriesid ='" + seriesid + "' and Transaction_id=(select isnull( max(Transactionid),0) from Tbl_salemaster WHERE voucher_seriesid='" + seriesid + "')";
            string str = this.dl.excScalar(this.qry);
            this.qry = "select Prefix from Tbl_Voucher_Series where id='" + seriesid + "'";
            string old = this.dl.excScalar(this.qry);
            // An empty result means no earlier voucher was found, so the series' startNum is used
            // unchanged after the prefix.
            if (str == "")
            {
                this.qry = "select startNum from Tbl_Voucher_Series where id='" + seriesid + "'";
                str = this.dl.excScalar(this.qry);
            }
            else
            {
                // Replace removes every occurrence of the prefix, and the rest must parse as an
                // integer. For example, prefix "INV" and last voucher "INV0041" give 41 + 1, shown
                // as "INV42", without the leading zeros.
                if (old != "")
                    str = str.Replace(old, "");
                str = Convert.ToString(Convert.ToInt32(str) + 1);
            }
            this.txtvchno.Text = old + str;
            voucherno = this.txtvchno.Text;
        }

        /// <summary>
        /// Resets every per-bill value so the form is ready for a new sale: ids, landing cost, day
        /// and shift, totals, grids, delivery charges and the voucher number. It is called from
        /// Home_Load.
        /// </summary>
        private void loads()
        {
            adminid = returnid = 0;
            this.totallandingcost = 0f;
            // Restores the day and shift captured in Home_Load, and clears any edit-mode day,
            // shift and date.
            dayid = tmpdayid;
            shiftid = tmpshiftid;
            editdayid = editshiftid = 0;
            editdate = "";
            this.LISTCODE.Visible = false;
            // codevalidests is 0 while the form is being reset and is set back to 1 near the end
            // of this method.
            this.codevalidests = 0;
            this.lblcrdr.Visible = false;
            this.lndcost.Text = "";
            // The short-time pattern is read from the CurrentCulture of a new thread that is never
            // started; the lambda does nothing.
            Thread x = new Thread(() => { });
            sysUIFormat = x.CurrentCulture.DateTimeFormat.ShortTimePattern;
            if (this.customersts == 0)
                this.rdbname.Checked = true;
            else
                this.rdbcode.Checked = true;
            this.qry = "select negstkmsg from restoconfig";
            this.negstkmsg = this.dl.excScalar(this.qry);
            this.qry = "select defaultsaleprice from Tbl_configuration";
            this.defaultinclexcl = this.dl.excScalar(this.qry);
            // The inclusive checkbox starts ticked only when the configured default sale price is
            // exactly "VAT Inclusive" or "MRP".
            if (this.defaultinclexcl == "VAT Inclusive" || this.defaultinclexcl == "MRP")
                this.checkvatincl.Checked = true;
            else
                this.checkvatincl.Checked = false;
            this.qry = "select * from weighingbarcodesettings";
            this.dtweihgtcode = this.dl.dts(this.qry);
            if (this.dtweihgtcode.Rows.Count > 0)
            {
                // Column 3 picks the layout. When it is zero, the identity code, digit count and
                // weight count come from columns 4, 7 and 5. Otherwise they come from columns 0, 3
                // and 1, and column 3 itself becomes the digit count. Column 3 must hold numeric
                // text.
                if (Convert.ToDecimal(this.dtweihgtcode.Rows[0][3].ToString()) == new decimal(0))
                {
                    this.identitycode = this.dtweihgtcode.Rows[0][4].ToString();
                    this.totdigits = this.dtweihgtcode.Rows[0][7].ToString();
                    this.WEIGNCOUNT = Convert.ToInt32(this.dtweihgtcode.Rows[0][5].ToString());
                }
                else
                {
                    this.identitycode = this.dtweihgtcode.Rows[0][0].ToString();
                    this.totdigits = this.dtweihgtcode.Rows[0][3].ToString();
                    this.WEIGNCOUNT = Convert.ToInt32(this.dtweihgtcode.Rows[0][1].ToString());
                }
            }
            // Employee list excludes id 1. Selecting index 0 assumes at least one other employee
            // exists.
            this.qry = "select id,name from Tbl_employee where id <>'1'";
            DataTable dataTable = new DataTable();
            DataTable dataTable1 = this.dl.dts(this.qry);
            this.cmbemployee.DataSource = dataTable1;
            this.cmbemployee.ValueMember = "Id";
            this.cmbemployee.DisplayMember = "Name";
            this.cmbemployee.SelectedIndex = 0;
            // These fixed ids are written back on every reset, so each new bill starts with the
            // same employee, customer type, return series and customer.
            employee = 2;
            this.custtype = 3;
            returnseries = 5;
            returnvchno = "0";
            // The voucher number is recalculated on each reset, so a bill saved since the last
            // load moves the number on.
            this.vchcalc();
            this.txtseries.Text = seriesname;
            this.todaydatepicker.Value = DateTime.Now;
            this.txtcustomer.Text = this.textBox1.Text = "";
            this.txtbilldiscper.Text = "0";
            this.returnsts = 0;
            // Return mode is turned off and the return button gets back its normal image.
            this.btnreturn.BackgroundImage = Properties.Resources.F1u8Hy;
            customerid = 52;
            dtbatch.Rows.Clear();
            dttrans.Rows.Clear();
            // Paymode.savests equal to 1 means a payment was just saved. txtafterroundoff still
            // holds that bill's total here because it is zeroed only further down, so moving this
            // block below the zeroing would show 0.
            if (Paymode.savests == 1)
            {
                if (this.panelbalancests == 1)
                {
                    this.panelbalance.Visible = true;
                    this.textBoxamount.Text = "PREVIOUS BILL AMOUNT : " + this.txtafterroundoff.Text;
                    this.textBoxbalanceamount.Text = "BALANCE AMOUNT : " + billbalanceamnt;
                }
            }
            else
                this.panelbalance.Visible = false;
            // The flag is cleared so that a plain reset, with no save, hides the balance panel
            // next time.
            Paymode.savests = 0;
            // Every total box shows zero in the format from cls.decimals, which matches the grid
            // formatting.
            this.txtnetamnt.Text = this.cls.decimals(new decimal(0));
            this.txtnetvalue.Text = this.cls.decimals(new decimal(0));
            this.txtvatamnt.Text = this.cls.decimals(new decimal(0));
            this.txtamount.Text = this.cls.decimals(new decimal(0));
            this.txtroundoff.Text = this.cls.decimals(new decimal(0));
            this.txtafterroundoff.Text = this.cls.decimals(new decimal(0));
            this.txtbilldiscamnt.Text = this.cls.decimals(new decimal(0));
            this.txtdeliveryamnt.Text = this.cls.decimals(new decimal(0));
            this.txttotdeliveryamnt.Text = this.cls.decimals(new decimal(0));
            this.dtdeliverycharges.Rows.Clear();
            this.lbltotlnd.Text = "TOTAL LND COST : 0";
            this.txtitemsearch.Text = "";
            this.txtitemname.Text = "";
            this.txtitemsearch.Focus();
            this.codevalidests = 1;
            this.returntransaction_id = 0;
            this.payreturnvchno = "0";
            this.lblrtnno.Visible = false;
            // Without printbtn.txt the Print button is disabled after every reset.
            if (this.printbtnsts == 0)
                this.btnprint.Enabled = false;
            this.edtpaymod = "";
        }

        /// <summary>
        /// Clips the sending button to a rounded rectangle by joining four 10-pixel arcs, one per
        /// corner. On a 100 × 40 button the arcs sit at (0,0), (90,0), (90,30) and (0,30), and
        /// GraphicsPath links them with straight edges. The sender must be a Button.
        /// </summary>
        private void btn_Paint(object sender, PaintEventArgs e)
        {
            Button control = sender as Button;
            base.OnPaint(e);
            Rectangle rect = new Rectangle(0, 0, control.Width, control.Height);
            GraphicsPath path = new GraphicsPath();
            path.AddArc(rect.X, rect.Y, 10, 10, 180f, 90f);
            path.AddArc(rect.X + rect.Width - 10, rect.Y, 10, 10, 270f, 90f);
            path.AddArc(rect.X + rect.Width - 10, rect.Y + rect.Height - 10, 10, 10, 0.0f, 90f);
            path.AddArc(rect.X, rect.Y + rect.Height - 10, 10, 10, 90f, 90f);
            control.Region = new Region(path);
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality;
        }

        private void txtitemsearch_KeyDown(object sender, KeyEventArgs e)
        {
            // Down moves focus into the code suggestion list and selects its first entry when
            // there is one.
            if (e.KeyCode == Keys.Down)
            {
                LISTCODE.Focus();
                if (LISTCODE.Items.Count > 0)
                    LISTCODE.SelectedIndex = 0;
            }
            if (e.KeyCode == Keys.Return)
            {
                // itemid is set to "0" so that itemsearch looks the product up by the typed text
                // alone.
                if (txtitemsearch.Text != "")
                {
                    itemname = txtitemsearch.Text;
                    itemid = "0";
                    this.itemsearch();
                    this.txtitemsearch.Focus();
                    this.codevalidests = 1;
                }
                // The check runs even when the box was empty, so an empty Enter still warns if
                // dtitem holds no rows from an earlier search.
                if (this.dtitem.Rows.Count == 0)
                {
                    // The message is set on Warning before the dialog is created, and ShowDialog
                    // blocks until the user closes it.
                    Warning.txt = " Item not found ";
                    Form form = new Warning();
                    form.ShowDialog();
                    form.Close();
                }
                // The suggestion list is hidden and both search boxes are cleared. codevalidests
                // is 0 while the text changes and returns to 1 afterwards.
                this.LISTCODE.Visible = false;
                this.codevalidests = 0;
                this.txtitemsearch.Text = "";
                this.txtitemname.Text = "";
                this.codevalidests = 1;
            }
            if (e.KeyCode != Keys.Shift)
                return;
            this.txtitemname.Focus();
        }
    }
}
