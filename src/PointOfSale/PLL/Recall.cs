/*
 * Lists held bills for the current location, lets the user pick one, rename it through the Holdmsg
 * dialog, or reprint it as a receipt. Picking a row writes its transaction id into Home.recallid;
 * the close paths reset it to 0, and the print and rename actions read it. Printing runs recall,
 * which copies the held lines into dttrans, then totalcalc, which fills the string totals and
 * round-off, then printsbill, which loads the static tables of PLL.Print.Billprint and either
 * opens that form or drives a PrintDocument whose PrintPage handler, pd_PrintPages, draws the
 * receipt. The handler keeps its progress in fields that printsbill zeroes before each copy.
 * Recall_Load must run first because it builds dttrans's columns and reads the round-off setting.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.IO;


namespace PointofSale.PLL
{
    /// <summary>
    /// A fixed tool window with a grid of held bills, two filter boxes and four buttons; the chosen
    /// bill is left in the static Home.recallid for other code to read after the form closes.
    /// </summary>
    public class Recall : Form
    {
        DAL.Datalayer dl = new DAL.Datalayer();
        /// <summary>
        /// qry holds the SQL text most recently built; search, recall, printsbill and totalcalc all
        /// overwrite it, so its value only means something right after it is set.
        /// </summary>
        string qry;
        DataTable dt;
        Module cls = new Module();
        /// <summary>
        /// The recalled bill's lines, in the column layout defined in Recall_Load; recall refills
        /// it and printsbill merges its rows into PLL.Print.Billprint.dttrans, which pd_PrintPages
        /// reads.
        /// </summary>
        DataTable dttrans = new DataTable();
        /// <summary>
        /// customerid comes from the first line of the recalled bill and is used to look up the
        /// customer's TRN; returnsts becomes 1 once printsbill sees a line with negative quantity.
        /// </summary>
        int customerid, returnsts;
        /// <summary>
        /// recalsts is public and static: btnrename puts the selected id in it only while the
        /// Holdmsg dialog is open and sets it back to 0 afterwards.
        /// </summary>
        public static int rowindex, recalsts;
        /// <summary>
        /// Float totals: totalcalc zeroes amount, discamnt, netval, vatamnt, netamnt and
        /// totallandingcost before summing the lines; the return fields are added to by printsbill
        /// from lines with negative quantity; grandtot is the net amount before round-off.
        /// </summary>
        float billdiscper, billdiscamnt, editpaid, returnamnt, returntax, returnnetval, amount, discamnt, netval, vatamnt, netamnt, totallandingcost, grandtot;
        /// <summary>
        /// String copies of the totals, formatted by cls.decimals, that printsbill converts back to
        /// decimal for the print table. roundoff holds the round-off setting line from
        /// printerconfig.txt, while txtroundoff holds the computed adjustment.
        /// </summary>
        string txtnetvalue, txtcustomer, txtnetamnt, txtvatamnt, txtamount, txtroundoff, txtafterroundoff, roundoff, txtbilldiscper, txtbilldiscamnt;


        /// <summary>
        /// printsbill creates pd and all the fonts anew for each copy; streamToPrint is open on a
        /// one-line temporary file only for the duration of that copy's Print call.
        /// </summary>
        public System.Drawing.Printing.PrintDocument pd;
        System.IO.StreamReader streamToPrint;
        public System.Drawing.Font printFont;
        public System.Drawing.Font printFontitem;
        public System.Drawing.Font printFontitemSSSS;
        public System.Drawing.Font printFontother;
        public System.Drawing.Font printFonthead;
        public System.Drawing.Font printFontaddress;
        public System.Drawing.Font printFontmob;
        public System.Drawing.Font printFontdelivery;
        public System.Drawing.Font printFontotheritem;
        /// <summary>
        /// leftMargin and topMargin are added to the x or y of text in pd_PrintPages wherever they
        /// appear; the other margin and page-size fields are not read there.
        /// </summary>
        public float leftMargin, topMargin, bottomMargin, rightMargin, HmarginX, HmarginY, pageW, pageH;
        /// <summary>
        /// Progress state that pd_PrintPages keeps across page events: newwcnt is the stage (0
        /// header still to draw, 1 header done, 5 items, 6 summary), itemrowcnt the next item row,
        /// entry3 to entry5 mark sections closed on an earlier page, arraycnt the position in the
        /// summary list, and cutsts becomes 1 once the summary is laid out. printsbill zeroes them
        /// before each copy.
        /// </summary>
        int itemrowcnt, multidis, newwcnt, arraycnt, cutsts, entry1, entry2, entry3, entry4, entry5, entry6;
        float linesPerPage;

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtmsg;
        private System.Windows.Forms.TextBox txtcustname;
        internal System.Windows.Forms.DataGridView Gridtrans;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnclose;
        private System.Windows.Forms.Button btnok;
        private System.Windows.Forms.Button btnrename;
        private System.Windows.Forms.Button btnprint;
        private System.ComponentModel.IContainer components = null;

        public Recall()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Turns a value into text and doubles each single quote so it can sit inside a quoted SQL
        /// literal; for example it's becomes it''s. A null object gives the empty string.
        /// </summary>
        private static string sqltext(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }
        
        /// <summary>
        /// Closing with this button clears Home.recallid, so the caller sees no selected bill; the
        /// Ok button closes without clearing it.
        /// </summary>
        private void btnclose_Click(object sender, EventArgs e)
        {
            Home.recallid = 0;
            this.Close();
        }

        /// <summary>
        /// Escape does the same as the Close button.
        /// </summary>
        private void Recall_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Home.recallid = 0;
                this.Close();
            }
        }

        /// <summary>
        /// Both filter boxes re-run search on every keystroke, so the grid always reflects the
        /// current text of both.
        /// </summary>
        private void txtmsg_TextChanged(object sender, EventArgs e)
        {
            search();
        }

        /// <summary>
        /// Fills the grid with held bills of Home.location whose message contains the txtmsg text
        /// and whose customer name starts with the txtcustname text; typing "ta" in the customer
        /// box matches names beginning "ta". Because the name condition sits in the WHERE clause, a
        /// bill with no matching account row has a NULL name, does not pass it, and is not listed.
        /// </summary>
        private void search()
        {
            qry = "select Transid,msg as Message ,b.User_Name as [User] ,ac.name as [Customer Name]  ,netamnt as Amount,a.cdate as Date " +
                    " from  Holdbilldetails as a join Tbl_user  as b on a.employee =b.Id "+
                    " left join tblAccounts as ac on a.customer =ac.id where a.msg like '%" + sqltext(txtmsg.Text) + "%' and ac.name like '" + sqltext(txtcustname.Text) + "%' "+
                    " and a.Location='" + sqltext(Home.location) + "'";

            // The column positions used below follow the SELECT list: 0 Transid, 1 Message, 2
            // User, 3 Customer Name, 4 Amount, 5 Date.
            dt = dl.dts(qry);
            // Binding a new table regenerates the grid's columns, so the hiding, formatting and
            // widths below have to be reapplied after every search.
            Gridtrans.DataSource = dt;
            // Transid stays in the grid but hidden, because both click handlers read the selected
            // bill's id from cell 0.
            Gridtrans.Columns[0].Visible = false;
            Gridtrans.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            Gridtrans.EnableHeadersVisualStyles = false;
            // Amount, right-aligned, uses the number format string returned by cls.griddecimal.
            Gridtrans.Columns[4].DefaultCellStyle.Format = cls.griddecimal();

            Gridtrans.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            Gridtrans.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            foreach (DataGridViewColumn c in Gridtrans.Columns)
            {
                c.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            Gridtrans.Columns[1].Width = 220;
            Gridtrans.Columns[4].Width = 100;
            Gridtrans.Columns[2].Width = 100;
            Gridtrans.Columns[3].Width = 100;
            // Date is moved to the first displayed position without changing its index, so
            // Cells[5] still addresses it.
            Gridtrans.Columns[5].DisplayIndex = 0;
        }

        /// <summary>
        /// A double click on a data row selects that bill and closes the form; clicks on the header
        /// row (RowIndex -1) are ignored. recallid is cleared first, so an empty or NULL id cell
        /// leaves 0 rather than an earlier selection.
        /// </summary>
        private void Gridtrans_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                Home.recallid = 0;
                if (Convert.ToString(Gridtrans.Rows[e.RowIndex].Cells[0].Value) != "")
                {
                    Home.recallid = Convert.ToInt32(Gridtrans.Rows[e.RowIndex].Cells[0].Value);
                }

                this.Close();
            }
        }

        private void txtcustname_TextChanged(object sender, EventArgs e)
        {
            search();
        }

        /// <summary>
        /// A single click records the selection without closing, with the same reset-then-set rule,
        /// so Print and Rename act on the last row clicked.
        /// </summary>
        private void Gridtrans_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                Home.recallid = 0;
                if (Convert.ToString(Gridtrans.Rows[e.RowIndex].Cells[0].Value) != "")
                {
                    Home.recallid = Convert.ToInt32(Gridtrans.Rows[e.RowIndex].Cells[0].Value);
                }

            }
        }

        /// <summary>
        /// Closes while keeping Home.recallid as the last grid click set it.
        /// </summary>
        private void btnok_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Defines dttrans's 26 columns by position. recall writes and pd_PrintPages reads them by
        /// index, e.g. 6 Quantity, 10 Disc Amt, 11 Net Value, 12 VAT(%), 15 Net Amount, 20 vatincl
        /// (filled with the unit price) and 23 barcode, so inserting or reordering a column shifts
        /// all of those indexes. Then it lists held bills and loads the round-off setting that
        /// totalcalc needs before any print.
        /// </summary>
        private void Recall_Load(object sender, EventArgs e)
        {
            // Clearing rows and columns first lets the load handler run again without adding a
            // column name twice, which Columns.Add would reject.
            dttrans.Rows.Clear();
            dttrans.Columns.Clear();
            dttrans.Columns.Add("No.", typeof(string));
            dttrans.Columns.Add("Product", typeof(string));
            dttrans.Columns.Add("itemid", typeof(string));
            dttrans.Columns.Add("Code", typeof(string));
            dttrans.Columns.Add("Unit", typeof(string));
            dttrans.Columns.Add("unitid", typeof(string));
            dttrans.Columns.Add("Quantity", typeof(string));
            dttrans.Columns.Add("Price", typeof(string));
            dttrans.Columns.Add("Amount", typeof(string));
            dttrans.Columns.Add("Disc(%)", typeof(string));
            dttrans.Columns.Add("Disc Amt", typeof(string));
            dttrans.Columns.Add("Net Value", typeof(string));
            dttrans.Columns.Add("VAT(%)", typeof(string));
            dttrans.Columns.Add("VATid", typeof(string));
            dttrans.Columns.Add("VAT Amt", typeof(string));
            dttrans.Columns.Add("Net Amount", typeof(string));
            dttrans.Columns.Add("Pricetemp", typeof(string));
            dttrans.Columns.Add("Batch", typeof(string));
            dttrans.Columns.Add("Batch Date", typeof(string));
            dttrans.Columns.Add("Pack Date", typeof(string));
            dttrans.Columns.Add("vatincl", typeof(string));
            dttrans.Columns.Add("PCode", typeof(string));

            dttrans.Columns.Add("sprice", typeof(string));
            dttrans.Columns.Add("barcode", typeof(string));
            dttrans.Columns.Add("arabic", typeof(string));
            dttrans.Columns.Add("Margin", typeof(string));
            search();
            refreash();

        }

        /// <summary>
        /// Reads printerconfig.txt from the application folder and keeps its fifth non-empty line
        /// (index 4) in roundoff; totalcalc applies rounding when that line contains "Enable". The
        /// reader is opened and closed here on each call.
        /// </summary>
        private void refreash()
        {
            StreamReader filenn = new StreamReader(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            string line = filenn.ReadToEnd();
            // Splitting on both '\r' and '\n' with empty entries removed treats CRLF as one break
            // and skips blank lines, so positions count only non-empty lines.
            string[] words = line.Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            int cnt = 0;
            foreach (string word in words)
            {
                if (cnt == 4)
                    roundoff = word;

                cnt++;
            }

            filenn.Close();
        }

        /// <summary>
        /// Renaming needs a selected bill: the id is copied to the static recalsts while the modal
        /// Holdmsg dialog is open, the grid is re-queried after it closes, and recalsts is set back
        /// to 0 in every case.
        /// </summary>
        private void btnrename_Click(object sender, EventArgs e)
        {
            recalsts = Home.recallid;
            if (recalsts != 0)
            {
                Form frmadd = new Holdmsg();
                frmadd.ShowDialog();
                frmadd.Close();
                search();
            }
            recalsts = 0;

        }

        /// <summary>
        /// Printing does nothing until a bill has been picked in the grid.
        /// </summary>
        private void btnprint_Click(object sender, EventArgs e)
        {
            if (Home.recallid != 0)
            {
                recall();
            }
        }

        /// <summary>
        /// Loads the held bill Home.recallid: one result row per held line, each carrying the bill
        /// header columns 0 to 7 and the line columns 8 to 23. Header values (bill discount percent
        /// and amount, customer name and id) come from the first row only, and every row is copied
        /// into dttrans with a 1-based line number. totalcalc must run before printsbill, which
        /// reads the strings it sets.
        /// </summary>
        private void recall()
        {
            dttrans.Rows.Clear();
            qry = "select a.customer,ac.name ,a.amount,a.discper,a.discamnt,a.taxable,a.taxamnt,a.netamnt " +
                   " ,b.item,im.Name ,im.Code,b.unitid ,unt.unitSymbol ,b.qty,b.price,b.amount,b.discper,b.discamnt " +
                   " ,b.taxable,tax.Value  , b.vatid,b.vatamnt,b.netamnt,im.barcode " +

                   " from Holdbilldetails as a join Billholdmaster as b on a.Transid =b.transid " +
                   " left join tbl_item_master as im on b.item =im.Id " +
                   " left join tblAccounts as ac on a.customer=ac.id " +
                   " left join tbl_unit as unt on b.unitid =unt.UnitId " +
                   " left join tbl_tax_master as tax on b.vatid =tax.Id " +
                   " where a.transid='" + Home.recallid + "'  ";

            // Result columns: 0 customer id, 1 customer name, 3 bill disc%, 4 bill disc amount, 8
            // item id, 9 item name, 10 code, 11 unit id, 12 unit symbol, 13 qty, 14 price, 15
            // amount, 16 line disc%, 17 line disc amount, 18 taxable, 19 tax rate, 20 VAT id, 21
            // VAT amount, 22 line net amount, 23 barcode.
            dt = dl.dts(qry);

            for (int cnt = 0; cnt < dt.Rows.Count; cnt++)
            {
                if (cnt == 0)
                {
                    billdiscper = float.Parse(dt.Rows[cnt][3].ToString());
                    txtbilldiscper = Convert.ToString(billdiscper);
                    billdiscamnt = float.Parse(dt.Rows[cnt][4].ToString());
                    txtbilldiscamnt = cls.decimals(Convert.ToDecimal(billdiscamnt));
                    txtcustomer = dt.Rows[cnt][1].ToString();
                    customerid = Convert.ToInt32(dt.Rows[cnt][0].ToString());
                }
                

                dttrans.Rows.Add();
                // The table was cleared at the top, so cnt is also the index of the row just
                // added.
                dttrans.Rows[cnt][0] = (cnt + 1);
                dttrans.Rows[cnt][1] = dt.Rows[cnt][9].ToString();
                dttrans.Rows[cnt][2] = dt.Rows[cnt][8].ToString();
                dttrans.Rows[cnt][3] = dt.Rows[cnt][10].ToString();
                dttrans.Rows[cnt][4] = dt.Rows[cnt][12].ToString();
                dttrans.Rows[cnt][5] = dt.Rows[cnt][11].ToString();


                dttrans.Rows[cnt][6] = dt.Rows[cnt][13].ToString();
                dttrans.Rows[cnt][7] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][14].ToString()));
                dttrans.Rows[cnt][8] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][15].ToString()));
                dttrans.Rows[cnt][9] = dt.Rows[cnt][16].ToString();
                dttrans.Rows[cnt][10] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][17].ToString()));
                // Net Value takes the line's taxable amount from column 18.
                dttrans.Rows[cnt][11] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][18].ToString()));
                dttrans.Rows[cnt][12] =dt.Rows[cnt][19].ToString();
                dttrans.Rows[cnt][13] = dt.Rows[cnt][20].ToString();
                dttrans.Rows[cnt][14] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][21].ToString()));
                dttrans.Rows[cnt][15] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][22].ToString()));
                // The line price is written to Price, Pricetemp and vatincl alike; pd_PrintPages
                // takes vatincl (column 20) as the unit price before VAT.
                dttrans.Rows[cnt][16] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][14].ToString()));
                // Batch, batch date and pack date are not part of the query, so they are left
                // blank.
                dttrans.Rows[cnt][17] = "";
                dttrans.Rows[cnt][18] = "";
                dttrans.Rows[cnt][19] = "";
                dttrans.Rows[cnt][20] = cls.decimals(Convert.ToDecimal(dt.Rows[cnt][14].ToString()));
                dttrans.Rows[cnt][23] = dt.Rows[cnt][23].ToString();//barcode in hidden column
            }
            totalcalc();

            printsbill();
        }

        /// <summary>
        /// Fills PLL.Print.Billprint.dt_data (one header row of 27 text columns) and
        /// Billprint.dttrans from this form's state, then prints: if a marker file exists in the
        /// application folder it opens the Billprint form, otherwise it sends
        /// restoconfig.printcopies copies to the printer named in printerconfig.txt, each drawn by
        /// pd_PrintPages. pd_PrintPages reads dt_data strictly by index, e.g. 9 Total, 11 Netamt,
        /// 14 Discount, 17 Paidtype, 18 to 21 VAT breakdown, 26 customer TRN.
        /// </summary>
        private void printsbill()
        {

            String filename = "";
            // Path.Combine with ".txt" names a file literally called ".txt" in the application
            // folder; each copy overwrites it with one blank line before opening it for reading.
            filename = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, ".txt");

            // dt_data is static on Billprint, so its schema is rebuilt from nothing here to drop
            // any rows and columns left by an earlier print.
            PLL.Print.Billprint.dt_data.Rows.Clear();
            PLL.Print.Billprint.dt_data.Columns.Clear();
            PLL.Print.Billprint.dt_data.Columns.Add("Company", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Address", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Mob", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Date", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Time", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Customer", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Cashier", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Employee", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Billno", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Total", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Vat", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Netamt", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Paid", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Bal", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Discount", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("noitem", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("footer", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Paidtype", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("taxcode", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("taxableamnt", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("vatamnt", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("netamnt", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("trn", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("counter", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("shift", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("Round", typeof(string));
            PLL.Print.Billprint.dt_data.Columns.Add("custtrn", typeof(string));

            //LOCATION INFORMATION

            DataTable dtlocation = new DataTable();
            // The location's name and address come first; the company record only fills them when
            // the location's values are empty.
            qry = "SELECT Company,Address  FROM Tbl_location WHERE LocationId  ='" + sqltext(Home.location) + "' ";
            dtlocation = dl.dts(qry);

            PLL.Print.Billprint.dt_data.Rows.Add();

            PLL.Print.Billprint.dt_data.Rows[0][0] = dtlocation.Rows[0][0].ToString().Trim();       //company          
            PLL.Print.Billprint.dt_data.Rows[0][1] = dtlocation.Rows[0][1].ToString().Trim(); //address

            //COMPANY INFORMATION

            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob" +
                 " from TblCompany as com ";

            dtlocation = dl.dts(qry);

            // Row 0 is the only row filled or read afterwards; this added row stays empty.
            PLL.Print.Billprint.dt_data.Rows.Add();

            // Fallback: an empty location name or address (after Trim) is replaced by the
            // company's print name or address.
            if (Convert.ToString(PLL.Print.Billprint.dt_data.Rows[0][0]) == "")
                PLL.Print.Billprint.dt_data.Rows[0][0] = dtlocation.Rows[0][0]; //name

            if (Convert.ToString(PLL.Print.Billprint.dt_data.Rows[0][1]) == "")
                PLL.Print.Billprint.dt_data.Rows[0][1] = dtlocation.Rows[0][1]; //address

            // Fixed header values: company TRN, counter "1", the current shift and the round-off
            // amount computed by totalcalc.
            PLL.Print.Billprint.dt_data.Rows[0][22] = dtlocation.Rows[0][2]; //COMPANY TRN NO
            PLL.Print.Billprint.dt_data.Rows[0][23] = "1";
            PLL.Print.Billprint.dt_data.Rows[0][24] = Home.shiftid.ToString();
            PLL.Print.Billprint.dt_data.Rows[0][25] = cls.decimals(Convert.ToDecimal(txtroundoff));

            // The phone line joins Tel and Mob with a comma, or uses Mob alone when Tel is empty,
            // then adds the TRN on a new line when present; e.g. Tel 111, Mob 222, TRN 333 gives
            // "111,222\nTRN No: 333". Convert.ToString turns a NULL field into "", so a NULL Tel
            // takes the Mob-only branch.
            PLL.Print.Billprint.dt_data.Rows[0][2] = dtlocation.Rows[0][3];

            if (Convert.ToString(PLL.Print.Billprint.dt_data.Rows[0][2]) != "")
            {
                PLL.Print.Billprint.dt_data.Rows[0][2] = PLL.Print.Billprint.dt_data.Rows[0][2] + "," + dtlocation.Rows[0][4];
            }
            else
            {
                PLL.Print.Billprint.dt_data.Rows[0][2] = dtlocation.Rows[0][4];
            }
            if (Convert.ToString(dtlocation.Rows[0][2]) != "")
            {
                PLL.Print.Billprint.dt_data.Rows[0][2] = PLL.Print.Billprint.dt_data.Rows[0][2] + "\nTRN No: " + dtlocation.Rows[0][2];
            }

            // Date and time are those of the reprint, taken from the clock now.
            PLL.Print.Billprint.dt_data.Rows[0][3] = DateTime.Now.ToString("dd/MM/yyyy");
            PLL.Print.Billprint.dt_data.Rows[0][4] = DateTime.Now.ToString("h:mm:ss tt");

            // A customer name of "-" or empty prints as CASH.
            if (txtcustomer == "-" || txtcustomer == "")
            {
                PLL.Print.Billprint.dt_data.Rows[0][5] = "CASH";
            }
            else
            {
                PLL.Print.Billprint.dt_data.Rows[0][5] = txtcustomer;
            }

            PLL.Print.Billprint.dt_data.Rows[0][6] = Home.username;
            PLL.Print.Billprint.dt_data.Rows[0][7] = Home.empname;
            // The bill number is left empty.
            PLL.Print.Billprint.dt_data.Rows[0][8] = "";

            // Lines with negative quantity count as returns: their net amount and net value are
            // sign-flipped to positive and added to the return totals, VAT is added as stored, and
            // returnsts is set.
            for (int rowcnt = 0; rowcnt < dttrans.Rows.Count; rowcnt++)
            {
                if (float.Parse(dttrans.Rows[rowcnt][6].ToString()) < 0)
                {
                    returnamnt += float.Parse(dttrans.Rows[rowcnt][15].ToString()) * -1;
                    returntax += float.Parse(dttrans.Rows[rowcnt][14].ToString());
                    returnnetval += float.Parse(dttrans.Rows[rowcnt][11].ToString()) * -1;

                    returnsts = 1;
                }

            }



            // Clearing the columns before Merge lets Merge recreate dttrans's schema in the static
            // table, so the page handler sees the same column indexes as this form.
            PLL.Print.Billprint.dttrans.Rows.Clear();
            PLL.Print.Billprint.dttrans.Columns.Clear();

            PLL.Print.Billprint.dttrans.Merge(dttrans);

            // Totals are converted from the strings set by totalcalc and formatted again with any
            // commas removed, so later Convert.ToDecimal calls in pd_PrintPages can parse them.
            // Balance is net amount minus paid, e.g. 105.00 - 100.00 = 5.00.
            PLL.Print.Billprint.dt_data.Rows[0][9] = (cls.decimals(Convert.ToDecimal(txtamount)).Replace(",", ""));
            PLL.Print.Billprint.dt_data.Rows[0][10] = (cls.decimals(Convert.ToDecimal(txtvatamnt)).Replace(",", ""));
            PLL.Print.Billprint.dt_data.Rows[0][11] = (cls.decimals(Convert.ToDecimal(txtafterroundoff)).Replace(",", ""));
            PLL.Print.Billprint.dt_data.Rows[0][12] = (cls.decimals(Convert.ToDecimal(editpaid)).Replace(",", ""));
            PLL.Print.Billprint.dt_data.Rows[0][13] = (cls.decimals(Convert.ToDecimal(txtnetamnt) - Convert.ToDecimal(editpaid)).Replace(",", ""));
            PLL.Print.Billprint.dt_data.Rows[0][14] = (cls.decimals(Convert.ToDecimal(txtbilldiscamnt)).Replace(",", ""));
            // The payment mode name is looked up through Tbl_salesdetails by the recalled id;
            // pd_PrintPages prints it as a summary label.
            PLL.Print.Billprint.dt_data.Rows[0][17] = dl.excScalar("select name from tbl_paymod_master where id =(select paymode from Tbl_salesdetails where transactionid='" + Home.recallid + "')");

            // A noofiteminprint value of "Yes" puts "No of Items :N" into column 15, e.g. "No of
            // Items :3" for three lines; only under that same setting does a CREDIT payment append
            // a customer signature area with blank lines around it.
            qry = "select  noofiteminprint,creditcustomersign from restoconfig";

            dt = dl.dts(qry);
            if (Convert.ToString(dt.Rows[0][0]).Trim() == "Yes")
            {
                PLL.Print.Billprint.dt_data.Rows[0][15] = "No of Items :" + dttrans.Rows.Count;
            }

            if (Convert.ToString(dt.Rows[0][0]).Trim() == "Yes")
            {
                if (Convert.ToString(PLL.Print.Billprint.dt_data.Rows[0][17]) == "CREDIT")
                    PLL.Print.Billprint.dt_data.Rows[0][15] = PLL.Print.Billprint.dt_data.Rows[0][15] + "\n\nCustomer Signature\n\n";
            }

            // The customer's TRN goes to column 26; pd_PrintPages prints a VAT No row only when it
            // is non-empty.
            qry = "select trn from tblaccounts where id ='" + sqltext(customerid) + "'";
            PLL.Print.Billprint.dt_data.Rows[0][26] = (dl.excScalar(qry));

            // Footer text is every non-empty line of printerconfig.txt from the twelfth (index 11)
            // on, each ended with CRLF; pd_PrintPages later strips the '\r' and centres each line.
            StreamReader filenn = new StreamReader(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            string line = filenn.ReadToEnd();
            string[] words = line.Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            int cnt = 0;
            foreach (string word in words)
            {
                if (cnt >= 11)
                    PLL.Print.Billprint.dt_data.Rows[0][16] = PLL.Print.Billprint.dt_data.Rows[0][16] + word + "\r\n";

                cnt++;
            }

            filenn.Close();


            // One row per VAT code on the held bill with summed VAT, taxable and net amounts. Each
            // row appends to four newline-separated columns, the label being "@" plus the tax name
            // with '%' removed, so a rate named "5%" prints as "@5". The '\n' after each entry
            // leaves an empty last element when pd_PrintPages splits them.
            qry = " select distinct a.vatid ,b.Name , " +
            " ISNULL(sum( cast (vatamnt  as float)),0),ISNULL(sum( cast (taxable   as float)),0),ISNULL(sum( cast (netamnt   as float)),0)" +
               " from Billholdmaster as a join tbl_tax_master as b on a.vatid  =b.Id " +
                " where a.transid  ='" + Home.recallid + "'" +
               " group by a.vatid ,b.Name";
            DataTable dt1;
            dt1 = dl.dts(qry);
            for (cnt = 0; cnt < dt1.Rows.Count; cnt++)
            {
                PLL.Print.Billprint.dt_data.Rows[0][18] = PLL.Print.Billprint.dt_data.Rows[0][18] + "@" + dt1.Rows[cnt][1].ToString().Replace("%", "") + "\n";
                PLL.Print.Billprint.dt_data.Rows[0][19] = PLL.Print.Billprint.dt_data.Rows[0][19] + cls.decimals(Convert.ToDecimal(dt1.Rows[cnt][3].ToString())) + "\n";
                PLL.Print.Billprint.dt_data.Rows[0][20] = PLL.Print.Billprint.dt_data.Rows[0][20] + cls.decimals(Convert.ToDecimal(dt1.Rows[cnt][2].ToString())) + "\n";
                PLL.Print.Billprint.dt_data.Rows[0][21] = PLL.Print.Billprint.dt_data.Rows[0][21] + cls.decimals(Convert.ToDecimal(dt1.Rows[cnt][4].ToString())) + "\n";
            }


            // The presence of this marker file in the application folder selects the Billprint
            // form instead of direct printing, after the static tables above have been filled.
            if (File.Exists(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "crystal.txt")))
            {
                Print.Billprint fm = new Print.Billprint();
                fm.ShowDialog();
                fm.Close();
            }
            else
            {
                // Direct printing repeats the whole job restoconfig.printcopies times; a value of
                // 0 or less prints nothing.
                qry = "select printcopies from restoconfig";
                int cnt1 = dl.intscalar(qry);

                for (int copy = 0; copy < cnt1; copy++)
                {
                    StreamWriter sw = new StreamWriter(filename);
                    sw.WriteLine("");
                    sw.Close();



                    // A new PrintDocument per copy gets the handler attached once, so each Print
                    // call raises pd_PrintPages only for that copy.
                    pd = new PrintDocument();

                    cnt = 0;
                    try
                    {
                        streamToPrint = new StreamReader(filename);
                        try
                        {
                            printFontotheritem = new System.Drawing.Font("Times New Roman", 9, FontStyle.Bold);
                            printFonthead = new System.Drawing.Font("Times New Roman", 12, FontStyle.Bold);
                            printFontaddress = new System.Drawing.Font("Lucida Console", 10, FontStyle.Bold);
                            printFont = new System.Drawing.Font("Lucida Console", 13, FontStyle.Regular);
                            printFontother = new System.Drawing.Font("Calibri", 11, FontStyle.Regular);
                            printFontitem = new System.Drawing.Font("Calibri", 10, FontStyle.Bold);
                            printFontitemSSSS = new System.Drawing.Font("Calibri", 10, FontStyle.Regular);

                            pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                            // Resetting the progress fields makes each copy start at the header
                            // and the first item; without it a second copy would continue from
                            // where the first stopped.
                            entry1 = entry2 = entry3 = entry4 = entry5 = entry6 = itemrowcnt = cutsts = 0;
                            newwcnt = 0; arraycnt = 0;
                            PLL.Print.Billprint.dt_data.Rows[0][9] = (cls.decimals(Convert.ToDecimal(txtamount)).Replace(",", ""));

                            // The printer name is the first raw line of printerconfig.txt, read
                            // without the blank-line filtering used elsewhere.
                            filenn = new StreamReader(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                            line = filenn.ReadLine();
                            line = line.Replace("\n", "");
                            filenn.Close();

                            qry = "select printcopies from restoconfig";

                            string cnt0 = dl.excScalar(qry);

                            pd.PrinterSettings.PrinterName = line;
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPages);
                            // Print raises all page events before returning, so the finally block
                            // closes the temporary reader only after the copy is drawn.
                            pd.Print();
                        }
                        finally
                        {
                            streamToPrint.Close();
                        }
                    }
                    catch (System.Exception ex)
                    {
                        // A failure on this copy is shown in a message box and the loop goes on to
                        // the next copy.
                        MessageBox.Show(ex.Message);
                    }
                }
            }
        }

        /// <summary>
        /// Gives each button rounded corners: four 10-by-10 arcs starting at 180, 270, 0 and 90
        /// degrees trace the top-left, top-right, bottom-right and bottom-left corners, and the
        /// path becomes the button's Region, clipping everything outside it. Rebuilding it on each
        /// Paint keeps the region matched to the button's current size.
        /// </summary>
        private void btn_Paint(object sender, PaintEventArgs e)
        {
            Button b = sender as Button;
            base.OnPaint(e);

            Rectangle rc = new Rectangle(0, 0, b.Width, b.Height);
            System.Drawing.Drawing2D.GraphicsPath GraphPath = new System.Drawing.Drawing2D.GraphicsPath();
            GraphPath.AddArc(rc.X, rc.Y, 10, 10, 180, 90);
            GraphPath.AddArc(rc.X + (rc.Width - 10), rc.Y, 10, 10, 270, 90);
            GraphPath.AddArc(rc.X + (rc.Width - 10), rc.Y + (rc.Height - 10), 10, 10, 0, 90);
            GraphPath.AddArc(rc.X, rc.Y + (rc.Height - 10), 10, 10, 90, 90);
            b.Region = new Region(GraphPath);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
        }

        /// <summary>
        /// Sums the dttrans lines into the float totals, formats them into the txt* strings and
        /// computes the round-off. For each line it also looks up the item's landing cost and adds
        /// quantity times that cost, then adds 5%: 2 x 10.00 gives 20.00, and 21.00 after the
        /// markup. The cells are text, so every numeric one must parse as a float.
        /// </summary>
        private void totalcalc()
        {
            totallandingcost = netamnt = vatamnt = netval = discamnt = amount = 0;
            for (int cnt = 0; cnt < dttrans.Rows.Count; cnt++)
            {
                // Columns summed: 8 Amount, 10 Disc Amt, 11 Net Value, 14 VAT Amt, 15 Net Amount.
                amount += float.Parse(dttrans.Rows[cnt][8].ToString());
                discamnt += float.Parse(dttrans.Rows[cnt][10].ToString());
                netval += float.Parse(dttrans.Rows[cnt][11].ToString());
                vatamnt += float.Parse(dttrans.Rows[cnt][14].ToString());
                netamnt += float.Parse(dttrans.Rows[cnt][15].ToString());

                qry = "SELECT isnull(landing_cost,0) from tbl_item_master where id='" + sqltext(dttrans.Rows[cnt][2]) + "'";
                totallandingcost += (float.Parse(dttrans.Rows[cnt][6].ToString()) * float.Parse(dl.excScalar(qry)));
            }

            totallandingcost = totallandingcost + ((totallandingcost * 5) / 100);
            grandtot = netamnt;
            txtnetvalue = cls.decimals(Convert.ToDecimal(netval));
            txtnetamnt = cls.decimals(Convert.ToDecimal(grandtot));
            txtvatamnt = cls.decimals(Convert.ToDecimal(vatamnt));
            txtamount = cls.decimals(Convert.ToDecimal(amount));

            // When the bill carries a discount percent, the bill discount amount is replaced by
            // the sum of the line discount amounts; at 0 percent the amount read by recall is
            // kept.
            if (float.Parse(txtbilldiscper) != 0)
            {
                txtbilldiscamnt = cls.decimals(Convert.ToDecimal(discamnt));
            }

            // Rounding works on the text of txtnetamnt after the '.': it keeps the first decimal
            // digit and adds 0.1 when the last digit is 5 or more. For "12.47" the fraction is
            // 0.47, the kept part 0.4 and the last digit 7, so y is 0.5 and txtroundoff is 0.03,
            // giving 12.50; "12.43" gives -0.03 and 12.40. Only the last digit is tested, so
            // "12.456" rounds up because of the 6.
            if (roundoff.Contains("Enable"))
            {

                string[] split1 = new string[2];
                decimal y = 0;

                // The fraction is whatever follows the first '.', so txtnetamnt must contain one.
                split1 = txtnetamnt.Split(new Char[] { '.' });
                string frnum = split1[0];

                string barry = "0." + split1[1];

                string firstdec = barry.Substring(0, 3);
                int length = barry.ToString().Length;
                string lastsplit = barry.ToString().Substring(barry.ToString().Length - 1, 1);
                if (float.Parse(lastsplit) >= 5)
                {
                    y = Convert.ToDecimal(firstdec) + Convert.ToDecimal("0.1");
                }
                else
                {
                    y = Convert.ToDecimal(firstdec);
                }
                txtroundoff = cls.decimals(Convert.ToDecimal(y) - Convert.ToDecimal(barry));

            }
            else
            {
                txtroundoff = cls.decimals(Convert.ToDecimal(0));
            }

            // The amount after rounding, e.g. 12.47 + 0.03 = 12.50; printsbill prints this string
            // as Netamt.
            txtafterroundoff = cls.decimals(Convert.ToDecimal(grandtot) + Convert.ToDecimal(txtroundoff));
        }


        /// <summary>
        /// Draws one page of the receipt. Rows are counted in cnt, and each row's y is topMargin
        /// plus cnt times a font height (printFont in the header, printFonthead from the items on),
        /// shifted up by fixed offsets in later sections. Sections run in order: header, rule and
        /// column titles, items from itemrowcnt, first summary lines, VAT table for taxed bills,
        /// remaining summary lines, item count text and footer. Progress lives in fields, not
        /// locals, so a later page event can skip parts already drawn.
        /// </summary>
        private void pd_PrintPages(object sender, PrintPageEventArgs ev)
        {
            string[] split = new string[2];
            string[] split2 = new string[10];
            string[] split3 = new string[10];

            string[] split12 = new string[10];
            string[] split13 = new string[10];
            string[] split14 = new string[10];

            int cnt = 0;
            float yPos = 0f;

            string strFont = null;
            string strTemp = "";

            linesPerPage = 6.768f;

            Size maxag = new Size(int.MaxValue, int.MinValue);
            Size stringSize;
            cnt = 0;

            // The header is drawn only while newwcnt is 0 and then newwcnt becomes 1, so later
            // pages of the same copy skip it.
            if (newwcnt == 0)
            {

                strTemp = PLL.Print.Billprint.dt_data.Rows[0][0].ToString();
                // Text is centred by character count rather than measured width: x is (12 -
                // length/2) x 10, floored at 0, so a 10-character company name starts at x 70.
                int cneter = 12 - (strTemp.Length / 2);
                if (cneter < 0)
                    cneter = 0;

                stringSize = TextRenderer.MeasureText(strTemp, printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(strTemp, printFonthead, Brushes.Black, cneter * 10, yPos, new StringFormat());
                cnt++;

                strTemp = PLL.Print.Billprint.dt_data.Rows[0][1].ToString().Replace("\r", "");
                // Address lines over 30 characters are split at 30. The first part's centre uses
                // the full length, so a 40-character line gives 15 - 20, floored to 0, while its
                // 10-character rest gets 15 - 5 = 10, i.e. x 100.
                split2 = strTemp.Split('\n');
                foreach (string replacenewline in split2)
                {
                    if (Convert.ToString(replacenewline) != "")
                    {
                        if (replacenewline.Length > 30)
                        {
                            cneter = 15 - (replacenewline.Length / 2);
                            if (cneter < 0)
                                cneter = 0;
                            strTemp = replacenewline.Substring(0, 30);
                            stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                            yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, cneter * 10, yPos, new StringFormat());
                            cnt++;

                            cneter = 0;
                            strTemp = replacenewline.Substring(30, replacenewline.Length - 30);
                            cneter = 15 - (strTemp.Length / 2);
                            if (cneter < 0)
                                cneter = 0;
                            stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                            yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, cneter * 10, yPos, new StringFormat());
                            cnt++;
                        }
                        else
                        {
                            strTemp = replacenewline;
                            cneter = 15 - (replacenewline.Length / 2);
                            if (cneter < 0)
                                cneter = 0;
                            stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                            yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, cneter * 10, yPos, new StringFormat());

                            cnt++;
                        }
                    }
                }

                // The phone and TRN text built by printsbill is upper-cased and placed by its full
                // length, including the embedded newline.
                strTemp = PLL.Print.Billprint.dt_data.Rows[0][2].ToString().ToUpper();
                cneter = 15 - (strTemp.Length / 2);
                if (cneter < 0)
                    cneter = 0;
                stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, cneter * 10, yPos, new StringFormat());

                cnt++;

                cnt++;

                // Home.taxsts of "TAX" chooses the tax invoice title; printoption[9,1] of "TRUE"
                // adds a second-language title line here and second-language labels in later
                // sections.
                if (Home.taxsts == "TAX")
                {
                    stringSize = TextRenderer.MeasureText("TAX INVOICE", printFonthead, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("TAX INVOICE", printFonthead, Brushes.Black, 80, yPos, new StringFormat());
                    cnt++;

                    if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                    {
                        stringSize = TextRenderer.MeasureText("فاتورة ضريبية", printFonthead, maxag);
                        yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString("فاتورة ضريبية", printFonthead, Brushes.Black, 95, yPos, new StringFormat());
                        cnt++;
                    }
                }
                else
                {

                    stringSize = TextRenderer.MeasureText("INVOICE", printFonthead, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("INVOICE", printFonthead, Brushes.Black, 95, yPos, new StringFormat());
                    cnt++;

                    if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                    {
                        stringSize = TextRenderer.MeasureText("فاتورة ", printFonthead, maxag);
                        yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString("فاتورة ", printFonthead, Brushes.Black, 110, yPos, new StringFormat());
                        cnt++;
                    }

                }
                stringSize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());
                cnt++;

                // Bill number and date share one row; the bill number is the empty value set by
                // printsbill.
                stringSize = TextRenderer.MeasureText("Bill No ", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Bill No ", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());
                strTemp = PLL.Print.Billprint.dt_data.Rows[0][8].ToString();
                stringSize = TextRenderer.MeasureText(strTemp, printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(strTemp, printFonthead, Brushes.Black, 70, yPos, new StringFormat());

                stringSize = TextRenderer.MeasureText("Date ", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Date ", printFontother, Brushes.Black, 150, yPos, new StringFormat());
                strTemp = PLL.Print.Billprint.dt_data.Rows[0][3].ToString();
                stringSize = TextRenderer.MeasureText(strTemp, printFontother, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(strTemp, printFontother, Brushes.Black, 190, yPos, new StringFormat());
                cnt++;

                // Optional info pairs come from Home.printoption read row by row: alls counts the
                // cells visited and the loop stops after 10, which covers rows 0 to 4 when each
                // row has two cells. Each cell holding "TRUE" prints the label from column 0 of
                // row cmr2 with a value chosen by alls: 1 counter, 3 time, 5 cashier, 7 shift, 9
                // employee; a flagged cell at any other position prints the label with no value.
                int alls = 0;
                int cmr = 0;
                int cmr2 = 0;
                int x2 = 0;
                int left = 80;
                string text = "";
                bool stop = false;
                for (int i = 0; i <= Home.printoption.GetUpperBound(0) && !stop; i++)
                {
                    for (int j = 0; j <= Home.printoption.GetUpperBound(1); j++)
                    {
                        string h = Home.printoption[i, j];
                        text = "";
                        if (h.Trim() == "TRUE")
                        {
                            // cmr counts printed pairs: even ones go in the left column (label x
                            // 0, value x 70), odd ones in the right column (label x 150, value x
                            // 190), and the row advances only after a right-column pair. With
                            // counter, time and cashier enabled, counter and time share a row and
                            // cashier sits alone on the next.
                            if (cmr % 2 == 0)
                            {
                                x2 = 0;
                                left = 70;
                            }
                            else
                            {
                                x2 = 150;
                                left = 190;
                            }
                            if (alls == 1)
                            {
                                text = PLL.Print.Billprint.dt_data.Rows[0][23].ToString();
                            }
                            else if (alls == 3)
                            {
                                text = PLL.Print.Billprint.dt_data.Rows[0][4].ToString();
                            }
                            else if (alls == 5)
                            {
                                text = PLL.Print.Billprint.dt_data.Rows[0][6].ToString();
                            }
                            else if (alls == 7)
                            {
                                text = PLL.Print.Billprint.dt_data.Rows[0][24].ToString();
                            }
                            else if (alls == 9)
                            {
                                text = PLL.Print.Billprint.dt_data.Rows[0][7].ToString();
                            }

                            strTemp = Home.printoption[cmr2, 0];
                            stringSize = TextRenderer.MeasureText(strTemp, printFonthead, maxag);
                            yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strTemp, printFontother, Brushes.Black, x2, yPos, new StringFormat());


                            stringSize = TextRenderer.MeasureText(text, printFontother, maxag);
                            yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(text, printFontother, Brushes.Black, left, yPos, new StringFormat());

                            if (cmr % 2 != 0)
                                cnt++;


                            cmr++;

                        }
                        alls++;
                        // cmr2 advances every second cell, so it is the row of the current cell
                        // when rows have two cells.
                        if (alls % 2 == 0)
                            cmr2++;

                        // After the tenth cell, an odd number of printed pairs means the last row
                        // holds only a left-column pair, so cnt moves past it.
                        if (alls == 10)
                        {
                            if (cmr % 2 != 0)
                                cnt++;

                            stop = true;
                            break;
                        }

                    }
                }

                // printoption[5,1] turns on the customer row; its value is the name or CASH set by
                // printsbill.
                if (Home.printoption[5, 1].ToString().Trim() == "TRUE")
                {
                    stringSize = TextRenderer.MeasureText("Customer", printFonthead, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("Customer", printFontother, Brushes.Black, leftMargin, yPos, new StringFormat());
                    stringSize = TextRenderer.MeasureText(PLL.Print.Billprint.dt_data.Rows[0][5].ToString(), printFontother, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(PLL.Print.Billprint.dt_data.Rows[0][5].ToString(), printFontother, Brushes.Black, 70, yPos, new StringFormat());
                    cnt++;
                }

                // The VAT No row appears only when a TRN was found for the bill's customer.
                if (Convert.ToString(PLL.Print.Billprint.dt_data.Rows[0][26].ToString()) != "")
                {
                    stringSize = TextRenderer.MeasureText("VAT No", printFontother, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("VAT No", printFontother, Brushes.Black, leftMargin, yPos, new StringFormat());
                    strTemp = PLL.Print.Billprint.dt_data.Rows[0][26].ToString();
                    stringSize = TextRenderer.MeasureText(strTemp, printFontother, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(strTemp, printFontother, Brushes.Black, 70, yPos, new StringFormat());
                    cnt++;
                }
                newwcnt = 1;
            }

            // The entry flags are set only when cnt equals exactly 200 after a section, which
            // marks that section done and asks for another page; otherwise the section is drawn
            // again on any later page event.
            if (entry3 == 0)
            {
                stringSize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos, new StringFormat());
                cnt++;

                if (cnt == 200)
                {
                    entry3 = 1;
                    cnt = 0;
                    ev.HasMorePages = true;
                }
            }
            if (entry4 == 0)
            {
                stringSize = TextRenderer.MeasureText("Item", printFontaddress, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Item", printFontaddress, Brushes.Black, leftMargin, yPos, new StringFormat());

                stringSize = TextRenderer.MeasureText("QTY", printFontaddress, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("QTY", printFontaddress, Brushes.Black, 150, yPos, new StringFormat());

                stringSize = TextRenderer.MeasureText("Rate", printFontaddress, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Rate", printFontaddress, Brushes.Black, 190, yPos, new StringFormat());

                stringSize = TextRenderer.MeasureText("AMT", printFontaddress, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("AMT", printFontaddress, Brushes.Black, 240, yPos, new StringFormat());
                cnt++;

                // The second-language option adds a row of item column titles under the English
                // ones, at the same x positions.
                if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    stringSize = TextRenderer.MeasureText("اسم الصنف", printFontaddress, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("اسم الصنف", printFontaddress, Brushes.Black, leftMargin, yPos, new StringFormat());

                    stringSize = TextRenderer.MeasureText("كمية", printFontaddress, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("كمية", printFontaddress, Brushes.Black, 150, yPos, new StringFormat());

                    stringSize = TextRenderer.MeasureText("السعر", printFontaddress, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("السعر", printFontaddress, Brushes.Black, 190, yPos, new StringFormat());

                    stringSize = TextRenderer.MeasureText("المبلغ", printFontaddress, maxag);
                    yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("المبلغ", printFontaddress, Brushes.Black, 240, yPos, new StringFormat());
                    cnt++;
                }

                if (cnt == 200)
                {
                    entry4 = 1;
                    cnt = 0;
                    ev.HasMorePages = true;
                }
            }
            if (entry5 == 0)
            {
                if (cnt == 200)
                {
                    entry5 = 1;
                    cnt = 0;
                    ev.HasMorePages = true;
                }

                //ITEM DETAILS

                stringSize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos - 5, new StringFormat());
                cnt++;

                newwcnt = 5;
            }
            decimal subtot = 0;
            // Items are drawn while newwcnt is 5, starting at itemrowcnt so a following page
            // resumes after the last drawn item; subtot adds up the amounts as printed, for the
            // summary's Total.
            if (newwcnt == 5)
            {
                string itemname = "";
                string qty = "";
                string amt = "";
                string price = "";
                for (int i = itemrowcnt; i < PLL.Print.Billprint.dttrans.Rows.Count; i++)
                {
                    // The presence of newprint.txt in the application folder chooses the two-row
                    // layout: the name on its own row, then barcode, quantity, price and amount on
                    // the next.
                    if (File.Exists(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "newprint.txt")))
                    {
                        itemname = PLL.Print.Billprint.dttrans.Rows[i][1].ToString();
                        qty = PLL.Print.Billprint.dttrans.Rows[i][6].ToString();
                        amt = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][15].ToString()));
                        // The price shown is column 20 (the line price) plus its VAT percent:
                        // 10.00 at 5 gives 10.00 + 0.50 = 10.50. With a bill discount (column 14
                        // above 0) the amount becomes quantity x that price, e.g. 2 x 10.50 =
                        // 21.00; otherwise it is the stored net amount, column 15.
                        price = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][20].ToString()) + (Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][20].ToString()) * Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][12].ToString()) / 100));
                        if (Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                        {
                            amt = cls.decimals(Convert.ToDecimal(qty) * Convert.ToDecimal(price));
                        }
                        else
                        {
                            amt = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][15].ToString()));
                        }

                        subtot += Convert.ToDecimal(amt);
                        // Quantities are left-padded to three characters, e.g. "2" becomes "  2",
                        // so short values line up in the quantity column.
                        if (qty.Length == 1)
                            qty = "  " + qty;
                        if (qty.Length == 2)
                            qty = " " + qty;

                        stringSize = TextRenderer.MeasureText(itemname, printFontitemSSSS, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black,
                            0, yPos - 25, new StringFormat());
                        cnt++;

                        stringSize = TextRenderer.MeasureText(PLL.Print.Billprint.dttrans.Rows[i][23].ToString(), printFontitemSSSS, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(PLL.Print.Billprint.dttrans.Rows[i][23].ToString(), printFontitemSSSS, Brushes.Black,
                            0, yPos - 25, new StringFormat());

                        stringSize = TextRenderer.MeasureText(qty, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(qty, printFontother, Brushes.Black,
                            130, yPos - 25, new StringFormat());

                        // A five-character value such as "10.50" gets one leading space so it
                        // lines up with six-character values such as "100.50".
                        if (price.Length == 5)
                            price = " " + price;

                        stringSize = TextRenderer.MeasureText(price, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(price, printFontother, Brushes.Black,
                            180, yPos - 25, new StringFormat());

                        if (amt.Length == 5)
                            amt = " " + amt;

                        stringSize = TextRenderer.MeasureText(amt, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(amt, printFontother, Brushes.Black,
                            230, yPos - 25, new StringFormat());
                        cnt++;

                        itemrowcnt++;
                    }
                    else
                    {
                        // One-row layout: name, quantity, price and amount share a row, and names
                        // longer than 22 characters continue on the rows below.
                        itemname = PLL.Print.Billprint.dttrans.Rows[i][1].ToString();
                        qty = PLL.Print.Billprint.dttrans.Rows[i][6].ToString();
                        amt = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][15].ToString()));

                        if (qty.Length == 1)
                            qty = "  " + qty;
                        if (qty.Length == 2)
                            qty = " " + qty;

                        // This test uses billdiscamnt, the bill discount read by recall, not the
                        // printed Discount column. With no bill discount but a line discount,
                        // price is net amount / quantity, e.g. 19.00 / 2 = 9.50, and the amount
                        // stays the stored net amount; otherwise price is the line price plus VAT
                        // percent and the amount is quantity x price.
                        if (billdiscamnt == 0 && float.Parse(PLL.Print.Billprint.dttrans.Rows[i][10].ToString()) != 0)
                        {
                            price = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][15].ToString()) / Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][6].ToString()));
                        }
                        else
                        {
                            price = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][20].ToString()) + (Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][20].ToString()) * Convert.ToDecimal(PLL.Print.Billprint.dttrans.Rows[i][12].ToString()) / 100));
                            amt = cls.decimals(Convert.ToDecimal(qty) * Convert.ToDecimal(price));
                        }

                        // subtot sums the amounts as printed, after the price rule above, not the
                        // bill's stored totals.
                        subtot += Convert.ToDecimal(amt);
                        // Names over 22 characters print their first 22 characters on the item
                        // row. The rest, from position 22, goes on the rows below, 21 characters
                        // each (22 on the last).
                        if (PLL.Print.Billprint.dttrans.Rows[i][1].ToString().Length > 22)
                            itemname = PLL.Print.Billprint.dttrans.Rows[i][1].ToString().Substring(0, 22);

                        stringSize = TextRenderer.MeasureText(itemname, printFontitemSSSS, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black,
                            0, yPos - 25, new StringFormat());

                        stringSize = TextRenderer.MeasureText(qty, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(qty, printFontother, Brushes.Black,
                            150, yPos - 25, new StringFormat());

                        if (price.Length == 5)
                            price = " " + price;

                        stringSize = TextRenderer.MeasureText(price, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(price, printFontother, Brushes.Black,
                            180, yPos - 25, new StringFormat());

                        if (amt.Length == 5)
                            amt = " " + amt;

                        stringSize = TextRenderer.MeasureText(amt, printFontother, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(amt, printFontother, Brushes.Black,
                            230, yPos - 25, new StringFormat());
                        cnt++;

                        itemrowcnt++;
                        //2ND LINE

                        if (PLL.Print.Billprint.dttrans.Rows[i][1].ToString().Length > 22)
                        {
                            foreach (string part in cls.namecontinuation(PLL.Print.Billprint.dttrans.Rows[i][1].ToString()))
                            {
                                itemname = part;
                                stringSize = TextRenderer.MeasureText(itemname, printFontitemSSSS, maxag);
                                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                                ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black,
                                    0, yPos - 25, new StringFormat());
                                cnt++;
                            }
                        }
                    }



                    // Reaching exactly 500 rows after an item sets HasMorePages and leaves the
                    // loop; itemrowcnt already points at the next item, which is where the next
                    // page event would start.
                    if (cnt == 500)
                    {
                        cnt = 0;
                        ev.HasMorePages = true;
                        break;
                    }



                }

                newwcnt = 6;
            }

            int multi1 = 0;
            int multi = 0;
            int summarylines = 0;
            string vatout = "";
            string secondsplit = "";
            // Summary: labels in split13 and values in split14 line up by index. The first
            // summarylines entries are drawn here at x 130 and 230, and any beyond that after the
            // VAT table.
            if (newwcnt == 6)
            {
                //BILL SUMMARY

                stringSize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos - 30, new StringFormat());
                cnt++;

                cnt++;
                multi = cnt;
                if (Home.taxsts == "TAX")
                {
                    // With a discount, Total (column 9) is first reduced by it, so the lines read
                    // Total (subtot of the printed amounts), Discount, the reduced total as VAT
                    // Exclusive, VAT, and the rounded net as VAT Inclusive; these five precede the
                    // table and the payment mode and Balance follow it.
                    if (Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        PLL.Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][14]));
                        vatout = "Total\nDiscount\nVAT Exclusive\nVAT(5%)\nVAT Inclusive\n" + PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        secondsplit = cls.decimals(subtot) + "\n" + PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][9].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][13].ToString();
                        split13 = vatout.Split('\n');
                        split14 = secondsplit.Split('\n');
                        summarylines = 5;
                    }
                    else
                    {
                        // Without a discount, VAT Exclusive is net minus VAT, e.g. 105.00 - 5.00 =
                        // 100.00, followed by VAT and net; three lines precede the table.
                        vatout = "VAT Exclusive\nVAT(5%)\nVAT Inclusive\n" + PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        secondsplit = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][11].ToString()) - Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][10].ToString())).Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][13].ToString();
                        split13 = vatout.Split('\n');
                        split14 = secondsplit.Split('\n');
                        summarylines = 3;
                    }
                }
                else
                {
                    // Non-tax layouts drop the VAT lines: with a discount Total, Discount and Net
                    // Amount, without one only Net Amount. summarylines equals the full label
                    // count in both, so every line is drawn in the first loop and none after the
                    // table.
                    if (Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {

                        PLL.Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(PLL.Print.Billprint.dt_data.Rows[0][14]));
                        vatout = "Total\nDiscount\nNet Amount\n" + PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        secondsplit = cls.decimals(subtot) + "\n" + PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][13].ToString();
                        split13 = vatout.Split('\n');
                        split14 = secondsplit.Split('\n');
                        summarylines = 5;
                    }
                    else
                    {
                        vatout = "Net Amount\n" + PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        secondsplit = PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + PLL.Print.Billprint.dt_data.Rows[0][13].ToString();
                        split13 = vatout.Split('\n');
                        split14 = secondsplit.Split('\n');
                        summarylines = 3;
                    }
                }

                // itemrowcnt is reused as the count of drawn summary lines. A line is drawn only
                // while arraycnt equals that count, so an empty label stops the remaining ones in
                // this loop, because arraycnt then moves ahead of itemrowcnt.
                itemrowcnt = 0;
                foreach (string replacenewline in split13)
                {
                    if (arraycnt == itemrowcnt && multi1 < summarylines)
                    {
                        if (Convert.ToString(replacenewline) != "")
                        {
                            stringSize = TextRenderer.MeasureText(replacenewline, printFontitem, maxag);
                            yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                            // Summary rows are drawn 45 units above their row position, and the
                            // VAT table and later sections 48 and 70 above, pulling each section
                            // up against the previous one.
                            ev.Graphics.DrawString(replacenewline, printFontitem, Brushes.Black, 130, yPos - 45, new StringFormat());
                            vatout = split14[multi1];

                            if (vatout.Length == 5)
                                vatout = " " + vatout;


                            stringSize = TextRenderer.MeasureText(vatout, printFontitem, maxag);
                            yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(vatout, printFontitem, Brushes.Black, 230, yPos - 45, new StringFormat());
                            multi++;
                            itemrowcnt++;
                            cnt++;
                        }

                        multi1++;

                    }
                    if (cnt == 200)
                    {
                        cnt = 0;
                        ev.HasMorePages = true;
                        break;
                    }
                    arraycnt++;
                }
                cutsts = 1;




            }


            // The VAT table is drawn whenever taxsts is TAX: titles, optional second-language
            // titles, a rule, then one row per VAT code from columns 18 to 21. Each column ends in
            // '\n', so the split yields an extra empty element: a single rate draws "@5" and then
            // a blank row.
            if (Home.taxsts == "TAX")
            {
                stringSize = TextRenderer.MeasureText("Tax Code", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Tax Code", printFontitem, Brushes.Black, 0, yPos - 45, new StringFormat());

                stringSize = TextRenderer.MeasureText("Taxable Amount", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Taxable Amt", printFontitem, Brushes.Black, 80, yPos - 45, new StringFormat());

                stringSize = TextRenderer.MeasureText("VAT Amt", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("VAT Amt", printFontitem, Brushes.Black, 170, yPos - 45, new StringFormat());

                stringSize = TextRenderer.MeasureText("Net Amt", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Net Amt", printFontitem, Brushes.Black, 230, yPos - 45, new StringFormat());
                cnt++;

                if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    stringSize = TextRenderer.MeasureText("المبلغ الخاضع", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("المبلغ الخاضع", printFontitem, Brushes.Black, 80, yPos - 45, new StringFormat());

                    stringSize = TextRenderer.MeasureText("مبلغ", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("مبلغ", printFontitem, Brushes.Black, 185, yPos - 45, new StringFormat());

                    stringSize = TextRenderer.MeasureText("الاجمالي", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الاجمالي", printFontitem, Brushes.Black, 235, yPos - 45, new StringFormat());
                    cnt++;

                    stringSize = TextRenderer.MeasureText("اللضريبة", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("اللضريبة", printFontitem, Brushes.Black, 95, yPos - 45, new StringFormat());

                    stringSize = TextRenderer.MeasureText("الضريبة", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الضريبة", printFontitem, Brushes.Black, 180, yPos - 45, new StringFormat());

                    stringSize = TextRenderer.MeasureText("لصافي", printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("لصافي", printFontitem, Brushes.Black, 240, yPos - 45, new StringFormat());
                    cnt++;
                }

                stringSize = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, yPos - 45, new StringFormat());
                cnt++;



                // The four arrays are indexed together by arraycnt, so they need equal counts;
                // printsbill appends to all four in the same loop, which keeps them equal.
                string[] split1 = PLL.Print.Billprint.dt_data.Rows[0][18].ToString().Split('\n');
                split2 = PLL.Print.Billprint.dt_data.Rows[0][19].ToString().Split('\n');
                split3 = PLL.Print.Billprint.dt_data.Rows[0][20].ToString().Split('\n');
                string[] split4 = PLL.Print.Billprint.dt_data.Rows[0][21].ToString().Split('\n');

                arraycnt = 0;
                foreach (string replacenewline in split1)
                {

                    stringSize = TextRenderer.MeasureText(replacenewline, printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(replacenewline, printFontitem, Brushes.Black, 15, yPos - 48, new StringFormat());

                    stringSize = TextRenderer.MeasureText(split2[arraycnt], printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(split2[arraycnt], printFontitem, Brushes.Black, 100, yPos - 48, new StringFormat());

                    stringSize = TextRenderer.MeasureText(split3[arraycnt], printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(split3[arraycnt], printFontitem, Brushes.Black, 180, yPos - 48, new StringFormat());

                    stringSize = TextRenderer.MeasureText(split4[arraycnt], printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(split4[arraycnt], printFontitem, Brushes.Black, 240, yPos - 48, new StringFormat());
                    cnt++;

                    arraycnt++;
                }


                stringSize = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, maxag);
                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, yPos - 70, new StringFormat());
            }
            cnt++;
            // The remaining summary lines, from index summarylines on, are drawn at x 150 and 230
            // with values from secondsplit re-split into split22; for a taxed bill these are the
            // payment mode and Balance.
            string[] split22 = secondsplit.Split('\n');
            itemrowcnt = arraycnt = multi1 = 0;


            foreach (string replacenewline in split13)
            {
                if (arraycnt > summarylines - 1)
                {
                    if (Convert.ToString(replacenewline) != "")
                    {
                        stringSize = TextRenderer.MeasureText(replacenewline, printFontitem, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(replacenewline, printFontitem, Brushes.Black, 150, yPos - 70, new StringFormat());
                        vatout = split22[arraycnt];

                        if (vatout.Length == 5)
                            vatout = " " + vatout;


                        stringSize = TextRenderer.MeasureText(vatout, printFontitem, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(vatout, printFontitem, Brushes.Black, 230, yPos - 70, new StringFormat());
                        multi++;
                        itemrowcnt++;
                        cnt++;


                        // With the second-language option, a second-language Balance label takes
                        // the row after Balance.
                        if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                        {
                            if (Convert.ToString(replacenewline) == "Balance")
                            {
                                stringSize = TextRenderer.MeasureText("الباقي", printFontitem, maxag);
                                yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                                ev.Graphics.DrawString("الباقي", printFontitem, Brushes.Black, 150, yPos - 70, new StringFormat());
                                cnt++;
                            }
                        }
                    }

                    multi1++;

                }
                if (cnt == 200)
                {
                    cnt = 0;
                    ev.HasMorePages = true;
                    break;
                }
                arraycnt++;
            }
            cutsts = 1;

            // Column 15 holds the item count and any signature lines; each non-empty line is drawn
            // at the left edge.
            string[] split1221 = PLL.Print.Billprint.dt_data.Rows[0][15].ToString().Split('\n');

            foreach (string replacenewline in split1221)
            {
                if (Convert.ToString(replacenewline) != "")
                {
                    stringSize = TextRenderer.MeasureText(replacenewline, printFontitem, maxag);
                    yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(replacenewline, printFontitem, Brushes.Black, 0, yPos - 70, new StringFormat());
                    cnt++;
                }
            }
            cnt++;
            int center = 0;
            // Footer lines are centred like the address, but short ones use 14 instead of 15, so a
            // 20-character line gives 14 - 10 = 4, i.e. x 40.
            strTemp = PLL.Print.Billprint.dt_data.Rows[0][16].ToString().Replace("\r", "");
            split2 = strTemp.Split('\n');



            foreach (string replacenewline in split2)
            {
                if (Convert.ToString(replacenewline) != "")
                {
                    if (replacenewline.Length > 30)
                    {
                        center = 15 - (replacenewline.Length / 2);
                        if (center < 0)
                            center = 0;
                        strTemp = replacenewline.Substring(0, 30);
                        stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, center * 10, yPos - 70, new StringFormat());
                        cnt++;

                        center = 0;
                        strTemp = replacenewline.Substring(30, replacenewline.Length - 30);
                        center = 15 - (strTemp.Length / 2);
                        if (center < 0)
                            center = 0;
                        stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, center * 10, yPos - 70, new StringFormat());
                        cnt++;
                    }
                    else
                    {
                        strTemp = replacenewline;
                        center = 14 - (replacenewline.Length / 2);
                        if (center < 0)
                            center = 0;
                        stringSize = TextRenderer.MeasureText(strTemp, printFontaddress, maxag);
                        yPos = topMargin + ((float)cnt * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strTemp, printFontaddress, Brushes.Black, center * 10, yPos - 70, new StringFormat());

                        cnt++;
                    }
                }
            }


            // cutsts is set to 1 above on every pass through this method, so each page event ends
            // with HasMorePages false.
            if (cutsts == 1)
            {
                ev.HasMorePages = false;
            }

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and wires their events: both filter boxes to search, grid clicks to
        /// the selection handlers, each button's Paint to btn_Paint, and the form's Load and
        /// KeyDown. KeyPreview lets Escape reach Recall_KeyDown whichever control has focus.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.txtmsg = new System.Windows.Forms.TextBox();
            this.txtcustname = new System.Windows.Forms.TextBox();
            this.Gridtrans = new System.Windows.Forms.DataGridView();
            this.label6 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.btnclose = new System.Windows.Forms.Button();
            this.btnok = new System.Windows.Forms.Button();
            this.btnrename = new System.Windows.Forms.Button();
            this.btnprint = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridtrans)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.SteelBlue;
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(-1, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(740, 37);
            this.panel1.TabIndex = 2;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(5, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(88, 24);
            this.label1.TabIndex = 0;
            this.label1.Text = "RECALL";
            // 
            // txtmsg
            // 
            this.txtmsg.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtmsg.Location = new System.Drawing.Point(12, 73);
            this.txtmsg.Name = "txtmsg";
            this.txtmsg.Size = new System.Drawing.Size(350, 22);
            this.txtmsg.TabIndex = 11;
            this.txtmsg.TextChanged += new System.EventHandler(this.txtmsg_TextChanged);
            // 
            // txtcustname
            // 
            this.txtcustname.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtcustname.Location = new System.Drawing.Point(368, 73);
            this.txtcustname.Name = "txtcustname";
            this.txtcustname.Size = new System.Drawing.Size(356, 22);
            this.txtcustname.TabIndex = 12;
            this.txtcustname.TextChanged += new System.EventHandler(this.txtcustname_TextChanged);
            // 
            // Gridtrans
            // 
            this.Gridtrans.AllowUserToAddRows = false;
            this.Gridtrans.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSkyBlue;
            this.Gridtrans.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.Gridtrans.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.Gridtrans.BackgroundColor = System.Drawing.Color.White;
            this.Gridtrans.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GradientActiveCaption;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Arial", 9.75F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightSkyBlue;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.Desktop;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.Gridtrans.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.Gridtrans.ColumnHeadersHeight = 35;
            this.Gridtrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Arial Narrow", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightSkyBlue;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.Gridtrans.DefaultCellStyle = dataGridViewCellStyle3;
            this.Gridtrans.GridColor = System.Drawing.Color.DimGray;
            this.Gridtrans.Location = new System.Drawing.Point(12, 101);
            this.Gridtrans.Name = "Gridtrans";
            this.Gridtrans.ReadOnly = true;
            this.Gridtrans.RowHeadersVisible = false;
            this.Gridtrans.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.Gridtrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Gridtrans.Size = new System.Drawing.Size(712, 362);
            this.Gridtrans.TabIndex = 287;
            this.Gridtrans.TabStop = false;
            this.Gridtrans.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.Gridtrans_CellClick);
            this.Gridtrans.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.Gridtrans_CellMouseDoubleClick);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label6.Location = new System.Drawing.Point(12, 50);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(74, 20);
            this.label6.TabIndex = 288;
            this.label6.Text = "Message";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(364, 50);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(124, 20);
            this.label2.TabIndex = 289;
            this.label2.Text = "Customer Name";
            // 
            // btnclose
            // 
            this.btnclose.BackColor = System.Drawing.Color.SteelBlue;
            this.btnclose.FlatAppearance.BorderSize = 0;
            this.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclose.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclose.ForeColor = System.Drawing.Color.White;
            this.btnclose.Location = new System.Drawing.Point(627, 473);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(97, 32);
            this.btnclose.TabIndex = 290;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = false;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            this.btnclose.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnok
            // 
            this.btnok.BackColor = System.Drawing.Color.SteelBlue;
            this.btnok.FlatAppearance.BorderSize = 0;
            this.btnok.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnok.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnok.ForeColor = System.Drawing.Color.White;
            this.btnok.Location = new System.Drawing.Point(514, 473);
            this.btnok.Name = "btnok";
            this.btnok.Size = new System.Drawing.Size(107, 34);
            this.btnok.TabIndex = 291;
            this.btnok.Text = "Ok";
            this.btnok.UseVisualStyleBackColor = false;
            this.btnok.Click += new System.EventHandler(this.btnok_Click);
            this.btnok.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnrename
            // 
            this.btnrename.BackColor = System.Drawing.Color.SteelBlue;
            this.btnrename.FlatAppearance.BorderSize = 0;
            this.btnrename.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnrename.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnrename.ForeColor = System.Drawing.Color.White;
            this.btnrename.Location = new System.Drawing.Point(401, 473);
            this.btnrename.Name = "btnrename";
            this.btnrename.Size = new System.Drawing.Size(107, 34);
            this.btnrename.TabIndex = 292;
            this.btnrename.Text = "Rename";
            this.btnrename.UseVisualStyleBackColor = false;
            this.btnrename.Click += new System.EventHandler(this.btnrename_Click);
            this.btnrename.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnprint
            // 
            this.btnprint.BackColor = System.Drawing.Color.SteelBlue;
            this.btnprint.FlatAppearance.BorderSize = 0;
            this.btnprint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprint.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnprint.ForeColor = System.Drawing.Color.White;
            this.btnprint.Location = new System.Drawing.Point(288, 473);
            this.btnprint.Name = "btnprint";
            this.btnprint.Size = new System.Drawing.Size(107, 34);
            this.btnprint.TabIndex = 293;
            this.btnprint.Text = "Print";
            this.btnprint.UseVisualStyleBackColor = false;
            this.btnprint.Click += new System.EventHandler(this.btnprint_Click);
            this.btnprint.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // Recall
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this.ClientSize = new System.Drawing.Size(736, 517);
            this.Controls.Add(this.btnprint);
            this.Controls.Add(this.btnrename);
            this.Controls.Add(this.btnok);
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.Gridtrans);
            this.Controls.Add(this.txtcustname);
            this.Controls.Add(this.txtmsg);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.Name = "Recall";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.Recall_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Recall_KeyDown);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridtrans)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

    }
}
