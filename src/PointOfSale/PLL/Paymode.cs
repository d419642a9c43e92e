/*
 * Takes payment for a bill and saves it: the bill amount and tax totals come in through static
 * fields, and the bill lines come from Home.dttrans. Paymode_Load lays out one button per payment
 * mode from tbl_paymod_master. When Home.searchsno names an existing sale, editload restores that
 * sale's saved amounts instead. The keypad, the amount box and the Add and Remove buttons keep
 * dtpaid in step with txtpaid and txtbal, with one row per mode and its amount. btnsave_Click
 * checks the balance and the credit limit, then savetrans writes return lines, sale lines, stock
 * updates and ledger postings before printsbill fills Billprint.dt_data and prints through
 * pd_PrintPages. Totals are also written to a serial customer display whenever Home.comport is
 * set.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using PointofSale.BLL;
using PointofSale.DAL;

using System.Data.SqlClient;

using PointofSale.PLL.Print;
namespace PointofSale.PLL
{
    public partial class Paymode : Form
    {
        /// <summary>
        /// Helper objects used all through the form: cls formats numbers with decimals, shows
        /// message boxes, looks up ledgers and recalculates stock; dl runs the raw SQL text held in
        /// qry; db performs the sale, ledger and delete operations.
        /// </summary>
        Module cls =new Module();
        Datalayer dl = new Datalayer();
        bussinesslayer db = new bussinesslayer();
        /// <summary>
        /// Holds the payment-mode list (id in column 0, name in column 1) that both Paymode_Load
        /// and editload turn into buttons; printsbill later overwrites it with the restoconfig row,
        /// so the mode list is gone once printing starts.
        /// </summary>
        DataTable dt = new DataTable();
        DataTable dtpaymodereturn = new DataTable();
        /// <summary>
        /// The payment split with string columns Id (mode id), Paymode (mode name) and Amount (text
        /// already formatted by cls.decimals and later float.Parse-d); add keeps at most one row
        /// per mode id by overwriting an existing row, and the sum of its amounts is what txtpaid
        /// shows.
        /// </summary>
        DataTable dtpaid = new DataTable();
        /// <summary>
        /// Payment rows (mode id, mode name, amount) read back from the ledger for a saved sale in
        /// editload and copied into dtpaid.
        /// </summary>
        DataTable editpaymod = new DataTable();

        /// <summary>
        /// Static totals shared with other forms: grandtot is the bill amount and paidamnt the
        /// amount shown as paid; tottaxamnt, tottaxableamnt, totdisc, totdiscamnt, itemdisc and
        /// roundoff are read while saving and printing, and returnamnt and returntax are recomputed
        /// in savetrans from the negative-quantity lines.
        /// </summary>
        public static float grandtot, roundoff,paidamnt,itemdisc, balanceamnt,totdiscamnt,tottaxableamnt,tottaxamnt,totdisc,returnamnt,returntax;
        /// <summary>
        /// savests becomes 1 after savetrans has posted the sale; partyid is the customer stored
        /// with every sale line and compared with 52 when defaultpaymode.txt picks the starting
        /// mode.
        /// </summary>
        public static int savests,partyid;
        /// <summary>
        /// stss set to "0" means the next keypad press or keystroke replaces txtamnt instead of
        /// appending; voucherno and returnvchno are built by vchcalc and vchcalcretun;
        /// creditcuststs "1" records that a credit mode (id 2) is part of the payment, which
        /// printsbill uses for the signature line.
        /// </summary>
        string qry, stss,flg,voucherno,csts, dr_cr, munit, balstk,returnvchno,creditcuststs;
        Button prevsbtn;
        /// <summary>
        /// paymodeid is the mode currently selected, parsed from the selected button's name;
        /// paymode is the value stored with the sale, equal to paymodeid or 3 when dtpaid holds
        /// more than one row. Most of the other integers are per-line scratch values filled while
        /// savetrans loops over the bill.
        /// </summary>
        int paymodeid, paymode, item_id, salessts, unit_id, taxid, ac_id, locationid, transaction_id, i, primary_grp_id, grp_id, creditid,returnpaymodecnt;
        /// <summary>
        /// Per-line sale values filled in the savetrans loop; paid and bal are the non-credit and
        /// credit parts of the bill, passed with every sale line.
        /// </summary>
        float qty, price, netamnt, paid, bal, tax_amnt, taxable, netval, mqty, discper, disc_amnt, amount,returnnetval;
        /// <summary>
        /// A fresh PrintDocument is created for each copy printed in printsbill.
        /// </summary>
        public PrintDocument pd;
        /// <summary>
        /// Opened on the placeholder file before each copy and closed in the finally block whether
        /// or not printing succeeds.
        /// </summary>
        private StreamReader streamToPrint;
        /// <summary>
        /// Fonts are created in printsbill just before each Print call; pd_PrintPages reads them,
        /// so it depends on printsbill having set them first.
        /// </summary>
        public Font printFont,printFontitem,printFontitemSSSS,printFontother,printFonthead,printFontaddress,printFontmob,printFontdelivery,printFontotheritem;

        /// <summary>
        /// Layout state that survives between PrintPage calls: newwcnt moves the receipt through
        /// its sections (0 header, 5 items, 6 totals), itemrowcnt is the next item row to draw,
        /// entry3 to entry5 mark separators already drawn on an earlier page, and cutsts 1 ends the
        /// job. printsbill zeroes all of them before every copy.
        /// </summary>
        int itemrowcnt, newwcnt, arraycnt, cutsts, entry1, entry2, entry3, entry4, entry5, entry6;
        /// <summary>
        /// Page margins used by pd_PrintPages; topMargin is set to 150 once a logo has been drawn
        /// so the text starts below it, and leftMargin is the x position of the separators and
        /// headings.
        /// </summary>
        public float leftMargin, topMargin, bottomMargin, rightMargin, HmarginX, HmarginY, pageW, pageH;
        float linesPerPage;
        /// <summary>
        /// Sale date in dd/MM/yyyy H:mm:ss form, filled from Home.editdate when an existing sale is
        /// re-saved.
        /// </summary>
        public static string transactiondate;
        /// <summary>
        /// Date-time string in MM/dd/yyyy H:mm:ss form written with every row that savetrans and
        /// recipe insert.
        /// </summary>
        string transdate;

        /// <summary>
        /// lo1 and lo2 are the x and y of the next mode button inside panelpaymode1, and width is
        /// 30 percent of the panel width, so three buttons fit on a row.
        /// </summary>
        int lo1, lo2, width, height;
        /// <summary>
        /// The highlighted mode button; paymodeclick, add and btnremove_Click change its caption
        /// and colour.
        /// </summary>
        Button buttonpaymode;
        /// <summary>
        /// Bare name of the selected mode as stored in dtpaid's Paymode column.
        /// </summary>
        string paymodename;

        /// <summary>
        /// When returntransaction_id is not zero, it and returnvch are written into the
        /// sales-return detail row as the linked earlier transaction and voucher.
        /// </summary>
        public static int returntransaction_id;
        public static string returnvch;
        public Paymode()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Resets the payment state, builds the mode buttons (fresh or from a saved sale), shows
        /// the three totals, writes them to the customer display and prepares dtpaymodereturn's
        /// columns.
        /// </summary>
        private void Paymode_Load(object sender, EventArgs e)
        {
            // printingoptions.txt must exist in the application folder; if it is missing, the
            // StreamReader constructor throws and the form fails to load.
            StreamReader sr1 = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printingoptions.txt"));
            string[] usym1 = sr1.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

            // Arms replace mode so the first digit typed overwrites the prefilled grand total
            // instead of being added to its end.
            stss = "0";
            creditcuststs = "";
            txtamnt.Focus();
            // Mode id 3 is left out of the buttons; it is the value btnsave_Click stores as
            // paymode when the bill is split over several modes.
            qry = "select id,name from tbl_paymod_master where id<>'3'";
            dt = dl.dts(qry);
            // The default selection is cash (id 1) with the whole bill counted as paid, so
            // pressing Paid without adding anything records one cash payment equal to grandtot.
            paymodeid = 1;
            paymodename = "CASH";
            paidamnt = 0;
            paidamnt = grandtot;
            balanceamnt = 0;
            // dtpaid is rebuilt with three string columns on every load, so nothing from an
            // earlier payment is carried over.
            dtpaid.Rows.Clear();
            dtpaid.Columns.Clear();
            dtpaid.Columns.Add("Id", typeof(string));
            dtpaid.Columns.Add("Paymode", typeof(string));
            dtpaid.Columns.Add("Amount", typeof(string));

            // Integer arithmetic: a 415-pixel panel gives 415 * 30 / 100 = 124, and with the
            // 5-pixel gap the three buttons on a row sit at x 10, 139 and 268.
            width = panelpaymode1.Width * 30 / 100;
            lo2 = 20;
            lo1 = 10;
            qry = "select id,name from tbl_paymod_master where id <>'3'";
            dt = dl.dts(qry);

            // A non-zero Home.searchsno means an existing sale is being re-saved; editload lays
            // out the buttons itself and restores the saved amounts, so the default layout below
            // is skipped.
            if (Home.searchsno != 0)
            {
                editload();
            }
            else
            {
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // Starts a new row before every third button: at i = 3 the y position moves
                    // from 20 to 80 and x goes back to 10.
                    if (i % 3 == 0 && i != 0)
                    {
                        lo2 += 60;
                        lo1 = 10;
                    }

                    Button btn = new Button();

                    panelpaymode1.Controls.Add(btn);


                    btn.Text = dt.Rows[i][1].ToString();
                    // The mode id is carried in the button name after "btnpaymode"; paymodeclick
                    // parses it back into paymodeid and editload finds buttons by this name.
                    btn.Name = "btnpaymode" + dt.Rows[i][0].ToString();

                    // The CREDIT button stays visible but disabled when Home.customerid is 52.
                    if (btn.Text == "CREDIT")
                    {
                        if (Home.customerid == 52)
                        {
                            btn.Enabled = false;
                        }
                    }

                    // The button for mode 1 becomes the selected one so that paymodeclick always
                    // has a previous button to switch back to blue.
                    if (btn.Name == "btnpaymode1")
                    {
                        buttonpaymode = btn;
                    }
                    btn.Width = width;
                    btn.Height = 55;
                    btn.Location = new Point(lo1, lo2);

                    // Every mode button shares paymodeclick, which tells them apart by the id in
                    // the button name.
                    btn.Click += new EventHandler(paymodeclick);
                    btn.BackColor = Color.Blue;
                    btn.ForeColor = Color.White;

                    Font ff22 = new Font(btn.Font.Name, btn.Font.Size, FontStyle.Bold);
                    btn.Font = ff22;

                    // When defaultpaymode.txt exists the starting mode depends on partyid: any
                    // customer other than 52 gets CREDIT preselected as mode 2 and made the
                    // current button, while customer 52 gets CASH highlighted with mode 1; without
                    // the file only the first button in the list is highlighted.
                    if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "defaultpaymode.txt")))
                    {
                        if (partyid != 52 && btn.Text == "CREDIT")
                        {
                            btn.BackColor = System.Drawing.Color.MediumTurquoise;
                            paymodeid = 2;
                            buttonpaymode = btn;
                        }
                        else if (partyid == 52 && btn.Text == "CASH")
                        {
                            btn.BackColor = System.Drawing.Color.MediumTurquoise;
                            paymodeid = 1;

                        }

                    }
                    else
                    {
                        if (i == 0)
                        {
                            btn.BackColor = System.Drawing.Color.MediumTurquoise;
                        }
                    }


                    // Each generated button gets the same rounded-corner painting as the designer
                    // buttons.
                    btn.Paint += new PaintEventHandler(this.btn_Paint);
                    btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
                    btn.FlatAppearance.BorderSize = 0;


                    // Moves x one button width plus a 5-pixel gap to the right for the next
                    // button.
                    lo1 += width + 5;

                }

            }
            // The entry box is prefilled with the whole bill, then loads shows grand total, paid
            // and balance.
            txtamnt.Text = cls.decimals(Convert.ToDecimal(grandtot));    
            loads();

            try
            {
                // The customer-display port is picked from Home.comport by testing for the digits
                // 1 to 7 in that order, so the first digit found wins; for example "COM12"
                // contains '1' and selects COM1.
                if (Home.comport.Trim() != "")
                {
                    SerialPort port = new SerialPort();

                    if (Home.comport.Trim().Contains('1'))
                    {
                        port.PortName = "COM1";
                    }
                    else if (Home.comport.Trim().Contains('2'))
                    {
                        port.PortName = "COM2";
                    }
                    else if (Home.comport.Trim().Contains('3'))
                    {
                        port.PortName = "COM3";
                    }
                    else if (Home.comport.Trim().Contains('4'))
                    {
                        port.PortName = "COM4";
                    }
                    else if (Home.comport.Trim().Contains('5'))
                    {
                        port.PortName = "COM5";
                    }
                    else if (Home.comport.Trim().Contains('6'))
                    {
                        port.PortName = "COM6";
                    }
                    else if (Home.comport.Trim().Contains('7'))
                    {
                        port.PortName = "COM7";
                    }

                    // Fixed line settings for the display: 9600 baud, 8 data bits, no parity and
                    // one stop bit.
                    port.BaudRate = 9600;
                    port.Parity = Parity.None;
                    port.DataBits = 8;
                    port.StopBits = StopBits.One;
                    port.Open();


                    string sss = "Total : " + txtgrandtot.Text;
                    // An ASCII form feed character is written before the total line, and the paid
                    // line is preceded by a carriage return character.
                    port.Write(Convert.ToString((char)12));
                    port.WriteLine(sss);


                    sss = "Paid  : " + txtpaid.Text;
                    port.WriteLine((char)13 + sss);
                    // Any error while opening or writing the port is swallowed by the empty catch
                    // below, so a missing display never stops the form from loading.
                    port.Close();
                    port.Dispose();
                    port = null;
                }
            }
            catch (Exception)
            {

            }

            // dtpaymodereturn is recreated with an Id and an Amnt column.
            dtpaymodereturn.Rows.Clear();
            dtpaymodereturn.Columns.Clear();

            dtpaymodereturn.Columns.Add("Id", typeof(string));
            dtpaymodereturn.Columns.Add("Amnt", typeof(string));
        }

        /// <summary>
        /// Refreshes the three read-only boxes from the static fields; the balance shown is
        /// paidamnt minus grandtot, so paying 120.00 on a 100.00 bill shows 20.00 and underpaying
        /// shows a negative figure.
        /// </summary>
        private void loads()
        {
            txtgrandtot.Text = cls.decimals(Convert.ToDecimal(grandtot));
            txtbal.Text = cls.decimals(Convert.ToDecimal(paidamnt - grandtot));
            txtpaid.Text = cls.decimals(Convert.ToDecimal(paidamnt));
        }

        /// <summary>
        /// Used when re-saving an existing sale: shows the whole bill as paid with zero balance and
        /// zero entry, loads the saved payment rows into dtpaid, lays out the mode buttons like
        /// Paymode_Load and writes each saved amount into its button caption.
        /// </summary>
        void editload()
        {
            txtgrandtot.Text = cls.decimals(Convert.ToDecimal(grandtot));
            txtbal.Text = cls.decimals(Convert.ToDecimal(0));
            txtpaid.Text = cls.decimals(Convert.ToDecimal(grandtot));
            txtamnt.Text = cls.decimals(Convert.ToDecimal(0));
            int tmppaymodeid = 0;
            // Reads the paymode stored with the saved sale; 3 means the sale was split across
            // several modes.
            qry = "select paymode from Tbl_salesdetails where Transactionid='" + Home.searchsno + "'";
            tmppaymodeid = dl.intscalar(qry);
            // For a single-mode sale the saved payment is the ledger row of this transaction whose
            // account is that mode's posting ledger.
            if (tmppaymodeid != 3)
            {
                qry = "select pay.Id,pay.Name,trans.amount_rs from Tbl_transactions as trans " +
                  "join tbl_paymod_master as pay on pay.Post_Ledger_id=trans.ac_id " +
                  "where trans.Trans_id='" + Home.searchsno + "' and pay.Id='" + tmppaymodeid + "'";
            }
            else
            {
                // For a split sale every ledger row of the transaction whose narration equals a
                // mode name is taken, giving one payment row per mode.
                qry = "select pay.Id,pay.Name,trans.amount_rs from Tbl_transactions as trans " +
             "join tbl_paymod_master as pay on pay.Post_Ledger_id=trans.ac_id " +
             "where trans.Trans_id='" + Home.searchsno + "' and trans.narration=pay.name";

            }
            editpaymod = dl.dts(qry);

            // Copies each saved row into dtpaid, reformatting the amount with cls.decimals.
            for (int i = 0; i < editpaymod.Rows.Count; i++)
            {
                dtpaid.Rows.Add();
                dtpaid.Rows[i][0] = editpaymod.Rows[i][0];
                dtpaid.Rows[i][1] = editpaymod.Rows[i][1];
                dtpaid.Rows[i][2] = cls.decimals(Convert.ToDecimal(editpaymod.Rows[i][2]));
            }
            // Same grid layout and CREDIT rule as the default branch of Paymode_Load, continuing
            // from the lo1 and lo2 values set there.
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                if (i % 3 == 0 && i != 0)
                {
                    lo2 += 60;
                    lo1 = 10;
                }

                Button btn = new Button();

                panelpaymode1.Controls.Add(btn);


                btn.Text = dt.Rows[i][1].ToString();
                btn.Name = "btnpaymode" + dt.Rows[i][0].ToString();

                if (btn.Text == "CREDIT")
                {
                    if (Home.customerid == 52)
                    {
                        btn.Enabled = false;
                    }
                }

                if (btn.Name == "btnpaymode1")
                {
                    buttonpaymode = btn;
                }
                btn.Width = width;
                btn.Height = 55;
                btn.Location = new Point(lo1, lo2);

                btn.Click += new EventHandler(paymodeclick);
                btn.BackColor = Color.Blue;
                btn.ForeColor = Color.White;

                Font ff22 = new Font(btn.Font.Name, btn.Font.Size, FontStyle.Bold);
                btn.Font = ff22;

                // The saved mode becomes the selected button; for a split sale (3) no button
                // matches because id 3 is not in the list, so the selection stays on mode 1 set in
                // Paymode_Load.
                if(tmppaymodeid== Convert.ToInt32(dt.Rows[i][0]))
                {
                    btn.BackColor = System.Drawing.Color.MediumTurquoise;
                    paymodeid = tmppaymodeid;
                    buttonpaymode = btn;
                }


                btn.Paint += new PaintEventHandler(this.btn_Paint);
                btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
                btn.FlatAppearance.BorderSize = 0;


                lo1 += width + 5;

            }
            // Each mode with a saved amount gets the caption "NAME\nAMOUNT"; the newline is what
            // paymodeclick, add and btnremove_Click look for to recognise a mode that already
            // holds an amount.
            if (dtpaid.Rows.Count > 0)
            {
                for (int j = 0; j < dtpaid.Rows.Count; j++)
                {
                    foreach (Button c in panelpaymode1.Controls.OfType<Button>().ToList())
                    {
                        if (c.Name == "btnpaymode" + dtpaid.Rows[j][0].ToString())
                        {
                            c.Text = dtpaid.Rows[j][1].ToString() + "\n" + cls.decimals(Convert.ToDecimal(dtpaid.Rows[j][2]));
                            break;
                        }
                    }
                }
            }

        }
        /// <summary>
        /// Moves the highlight to the clicked button and makes its id current. If that button
        /// already shows an amount, the amount is taken back: the caption returns to the bare name,
        /// the dtpaid row is removed and its amount subtracted from txtpaid, and the entry is
        /// reset. For example txtpaid 100.00 with a 40.00 row for the clicked mode becomes 60.00.
        /// </summary>
        void paymodeclick(object sender,EventArgs e)
        {
            buttonpaymode.BackColor = Color.Blue;
            buttonpaymode = sender as Button;
            buttonpaymode.BackColor = Color.MediumTurquoise;
            // The id is the rest of the button name after "btnpaymode", e.g. "btnpaymode2" gives
            // 2.
            paymodeid = Convert.ToInt32(buttonpaymode.Name.Replace("btnpaymode", ""));

            // Only a newline after at least two characters counts as an amount suffix, matching
            // captions built as name plus "\n" plus amount.
            int ncount = buttonpaymode.Text.IndexOf("\n");
            if (ncount > 1)
            {
                buttonpaymode.Text = buttonpaymode.Text.Substring(0, ncount);

                for (int i = 0; i < dtpaid.Rows.Count; i++)
                {
                    if (Convert.ToInt32(dtpaid.Rows[i][0]) == paymodeid)
                    {
                        txtpaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaid.Text) - float.Parse(dtpaid.Rows[i][2].ToString())));
                        dtpaid.Rows.RemoveAt(i);
                        break;
                    }
                }
                // The entry is reset so the next amount typed is for the newly selected mode.
                txtamnt.Text = cls.decimals(0);
            }
            // Taken after the caption is trimmed, so dtpaid later stores the bare mode name.
            paymodename = buttonpaymode.Text;
        }

        /// <summary>
        /// When nothing has been added yet, txtpaid still shows the default full-bill figure from
        /// loads, so it is zeroed first; otherwise add would count that figure plus the new amount.
        /// </summary>
        private void btnadd_Click(object sender, EventArgs e)
        {
            if(dtpaid.Rows.Count == 0)
            {
                txtpaid.Text = cls.decimals(0);
            }
            add();
        }

        /// <summary>
        /// Records the amount in txtamnt against the selected mode. An existing row for the mode is
        /// overwritten after its old amount is taken off txtpaid, otherwise a row is appended; then
        /// paid grows by the entry and balance becomes grand total minus paid. Example on a 100.00
        /// bill: CASH 60 gives paid 60.00, balance 40.00; entering CASH 70 again gives paid 70.00,
        /// balance 30.00.
        /// </summary>
        void add()
        {
            int k = 0;

            // Empty boxes are treated as zero so the float.Parse calls below have text to parse.
            if (txtamnt.Text == "")
            {
                txtamnt.Text = "0";
            }
            if (txtpaid.Text == "")
            {
                txtpaid.Text = "0";
            }

            // A zero amount is refused for a new sale but accepted while re-saving an existing
            // one.
            if (float.Parse(txtamnt.Text) == 0 && Home.searchsno == 0)
            {
                cls.warning_msg("Amount can not be zero", "");
                return;
            }

            // Once paid equals the grand total no further amount can be added until a mode is
            // removed or cleared by clicking it.
            if (float.Parse(txtpaid.Text) == float.Parse(txtgrandtot.Text))
            {
                cls.warning_msg("Amount Already Equal", "");
                return;
            }

            // k advances with i, so after the loop it is either the index of the matching row or
            // the row count when the mode has no row yet.
            for (int i = 0; i < dtpaid.Rows.Count; i++)
            {
                if (paymodeid == Convert.ToInt32(dtpaid.Rows[i][0]))
                {
                    k = i;
                    // Strips the old amount and the newline from the name in case it was taken
                    // from a button caption.
                    paymodename = paymodename.Replace(dtpaid.Rows[k][2].ToString(), "").Replace("\n", "");
                    // The old amount for this mode is taken off paid before the new amount is
                    // added below, so re-entering a mode replaces rather than adds.
                    txtpaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaid.Text) - float.Parse(dtpaid.Rows[i][2].ToString())));

                    break;                    
                }
                k++;
            }
            // No row for this mode was found, so a new row is appended at index k.
            if (k == dtpaid.Rows.Count) 
            {
                k = dtpaid.Rows.Count;
                dtpaid.Rows.Add();
            }

            dtpaid.Rows[k][0] = paymodeid;
            dtpaid.Rows[k][1] = paymodename;
            // The amount is stored as formatted text; later code float.Parse-s it back.
            dtpaid.Rows[k][2] = cls.decimals(Convert.ToDecimal(txtamnt.Text));

            txtpaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaid.Text) + float.Parse(txtamnt.Text)));
            // Here the balance is grand total minus paid, the opposite sign of loads and addamnt.
            txtbal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtgrandtot.Text) - float.Parse(txtpaid.Text)));

            
            // The caption shows the mode name and its amount on two lines, which marks the mode as
            // paid for paymodeclick and btnremove_Click.
            buttonpaymode.Text = paymodename+"\n"+ cls.decimals(Convert.ToDecimal(txtamnt.Text));
                       
            txtamnt.Text = cls.decimals(0);

            // Keeps the static paidamnt equal to what txtpaid now shows.
            paidamnt = float.Parse(txtpaid.Text);
            

        }

        /// <summary>
        /// Drops the selected mode's amount: its caption goes back to the bare name, its dtpaid row
        /// is removed, paid falls by that amount and balance becomes grand total minus paid; a mode
        /// without a row only has its caption and entry reset.
        /// </summary>
        private void btnremove_Click(object sender, EventArgs e)
        {
            int i = buttonpaymode.Text.IndexOf("\n");
            if (i >= 0)
            {
                buttonpaymode.Text = buttonpaymode.Text.Substring(0, i);
            }
            

            for (int j = 0; j < dtpaid.Rows.Count; j++)
            {
                if (Convert.ToInt32(dtpaid.Rows[j][0]) == paymodeid)
                {
                    txtpaid.Text = cls.decimals(Convert.ToDecimal (float.Parse(txtpaid.Text) - float.Parse(dtpaid.Rows[j][2].ToString())));
                    txtbal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtgrandtot.Text) - float.Parse(txtpaid.Text)));

                    dtpaid.Rows.RemoveAt(j);
                    break;
                }
            }
            txtamnt.Text = cls.decimals(0);

        }

        /// <summary>
        /// Normalises the entry to cls.decimals format when focus leaves the box; empty becomes 0,
        /// while text that is not a number, such as "1.2.3", makes Convert.ToDecimal throw.
        /// </summary>
        private void txtamnt_Validated(object sender, EventArgs e)
        {
            
            if (txtamnt.Text=="")
            {
                txtamnt.Text = "0";
            }
            
            txtamnt.Text = cls.decimals(Convert.ToDecimal(txtamnt.Text));
        }

        /// <summary>
        /// Syncs paidamnt from txtpaid and lets loads recompute the boxes, so txtbal becomes paid
        /// minus total: paid 70.00 on a 100.00 bill gives -30.00, which btnsave_Click then refuses.
        /// </summary>
        void addamnt()
        {
            if (txtamnt.Text == "")
            {
                txtamnt.Text = cls.decimals(0);
            }
            paidamnt = float.Parse(txtpaid.Text);
            balanceamnt = paidamnt - grandtot;
            loads();
        }

        /// <summary>
        /// Enter with a positive amount behaves like the Add button, including the zeroing of the
        /// default paid figure; focus then moves to the Paid button whether or not anything was
        /// added.
        /// </summary>
        private void txtamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                float enteredamnt;
                if (float.TryParse(txtamnt.Text, out enteredamnt) && enteredamnt > 0)
                {
                    if (dtpaid.Rows.Count == 0)
                    {
                        txtpaid.Text = cls.decimals(0);
                    }
                    
                   add();

                }
                btnsave.Focus();
            }
        }

        /// <summary>
        /// Validates the payment, settles the recorded amounts, checks the credit limit, removes
        /// any held copy of the bill, saves through savetrans, clears the edit and recall markers
        /// and closes the form.
        /// </summary>
        private void btnsave_Click(object sender, EventArgs e)
        {
            // The raw entry text is passed to Multimonitor.received before any of the checks
            // below.
            Print.Multimonitor.received = txtamnt.Text;
            creditcuststs = "";
            // Must run before the checks: it rewrites txtbal as paid minus grand total, which the
            // two tests below read.
            addamnt();

            
            // With payments added, any shortfall blocks the save: paid 70.00 on a 100.00 bill
            // leaves -30.00.
            if (dtpaid.Rows.Count > 0 && float.Parse(txtbal.Text) < 0)
            {
                Warning.txt = "Balance Amount must be zero";
                Form fm = new Warning();
                fm.ShowDialog();
                fm.Close();
                return;
            }

            // With no payment rows the same shortfall gets a different message.
            if (dtpaid.Rows.Count == 0 && float.Parse(txtbal.Text) < 0)
            {
                Warning.txt = "Paid amount is less than bill amount";
                Form fm = new Warning();
                fm.ShowDialog();
                fm.Close();
                return;
            }


            // With zero or one payment row the recorded amount is forced to the grand total, so an
            // overpayment such as 120.00 on a 100.00 bill is stored as 100.00 and the extra only
            // appears as balance.
            if (dtpaid.Rows.Count == 0 || dtpaid.Rows.Count == 1)
            {
                txtamnt.Text = txtgrandtot.Text;
                if (dtpaid.Rows.Count == 1)
                {
                    dtpaid.Rows[0][2] = txtgrandtot.Text;
                }
            }
                // For each credit row (mode 2) the customer's figure is -Home.creditamnt plus the
                // credit amount; a zero limit skips the check. Example: creditamnt -500, credit
                // 200, limit 600 gives 700 > 600, so the cashier is asked whether to continue and
                // answering No cancels the save.
                for (int j = 0; j < dtpaid.Rows.Count; j++)
                {
                    if (Convert.ToInt32(dtpaid.Rows[j][0]) == 2)
                    {
                        creditcuststs = "1";
                        if (Home.creditlimt < ((Home.creditamnt * -1) + (float.Parse(dtpaid.Rows[j][2].ToString()))) &&  (Home.creditlimt)!=0)
                        {
                            string msg1 = "Credit limit exceeded.  Do you want to Continue?";
                            string caption1 = "Continue";
                            DialogResult dresult1;
                            dresult1 = cls.Question_msg(msg1, caption1);
                            if (dresult1 == DialogResult.No)
                            {
                                return;
                            }
                        }
                    }
                }
            // Without payment rows the same check runs on txtamnt, which now holds the grand
            // total, when mode 2 is selected.
            if (dtpaid.Rows.Count == 0)
            {
                if (paymodeid == 2)
                {
                    creditcuststs = "1";
                    if (Home.creditlimt < ((Home.creditamnt * -1) + (float.Parse(txtamnt.Text))) && (Home.creditlimt) != 0)
                    {
                        string msg1 = "Credit limit exceeded.  Do you want to Continue?";
                        string caption1 = "Continue";
                        DialogResult dresult1;
                        dresult1 = cls.Question_msg(msg1, caption1);
                        if (dresult1 == DialogResult.No)
                        {
                            return;
                        }
                    }
                }
            }

            // The stored paymode is the selected mode, or 3 when the bill is split across more
            // than one row.
            paymode = paymodeid;
            if (dtpaid.Rows.Count > 1)
            {
                paymode = 3;
            }

            // Any held copy of this bill under Home.recallid is deleted from both hold tables
            // before saving.
            qry = "delete from Billholdmaster where transid='" + Home.recallid + "'";
            dl.excQry(qry);

            qry = "delete from Holdbilldetails where transid='" + Home.recallid + "'";
            dl.excQry(qry);

            
            // savetrans catches its own exceptions, so these resets and the Close run even when
            // saving fails.
            savetrans();
            Home.recallid = 0;
            Home.searchsno = 0;
            searchsale.retruntransid = 0;
            Close();
        }

        /// <summary>
        /// Builds the next sale voucher for Home.seriesid: the vchno logged for the highest sale
        /// transaction in the series, with the prefix removed, plus one, then re-prefixed. Prefix
        /// "S" and last voucher "S0099" give "S100"; when the series has no sale yet, startNum is
        /// used as it is after the prefix.
        /// </summary>
        public void vchcalc()
        {
            qry = "select vchno from Tbl_itemtransactionlog where seriesid ='" + Home.seriesid + "' and Transaction_id=(select isnull( max(Transactionid),0) from Tbl_salemaster WHERE voucher_seriesid='" + Home.seriesid + "')";
            string vch = dl.excScalar(qry);

            qry =  "select Prefix from Tbl_Voucher_Series where id='" + Home.seriesid + "'";
            string prefix = dl.excScalar(qry);
            if (vch == "")
            {
                qry = "select startNum from Tbl_Voucher_Series where id='" + Home.seriesid + "'";
                vch = dl.excScalar(qry);
            }
            else
            {
                if (prefix != "")
                    vch = vch.Replace(prefix, "");
                // Convert.ToInt32 throws if the voucher left after removing the prefix is not a
                // whole number.
                vch = Convert.ToString(Convert.ToInt32(vch) + 1);
            }

            voucherno = prefix + vch;

        }

        /// <summary>
        /// Same scheme as vchcalc for the return series Home.returnseries, but the highest
        /// transaction is taken from Tbl_salesreturndetails across all series.
        /// </summary>
        public void vchcalcretun()
        {
            qry = "select vchno from Tbl_itemtransactionlog where seriesid ='" + Home.returnseries + "' and Transaction_id=(select isnull( max(Transactionid),0) from Tbl_salesreturndetails)" ;
            string vch = dl.excScalar(qry);

            qry = "select Prefix from Tbl_Voucher_Series where id='" + Home.returnseries + "'";
            string prefix = dl.excScalar(qry);
            if (vch == "")
            {
                qry = "select startNum from Tbl_Voucher_Series where id='" + Home.returnseries + "'";
                vch = dl.excScalar(qry);
            }
            else
            {
                if (prefix != "")
                    vch = vch.Replace(prefix, "");
                vch = Convert.ToString(Convert.ToInt32(vch) + 1);
            }

            returnvchno = prefix + vch;

        }

        /// <summary>
        /// Saves the whole bill: removes an edited sale's earlier data, posts return lines
        /// (negative quantity) with their stock and ledger entries, adjusts totals, splits paid and
        /// credit, posts sale lines with stock and recipe usage, posts payment, VAT and Sales
        /// entries, then updates the display and prints. Any exception is shown in a message box;
        /// Home.dayid and Home.shiftid are restored at the end in every case.
        /// </summary>
        void savetrans()
        {
            try
            {
                // Default date for all rows; an edited sale replaces it with its original date
                // further down.
                transdate = DateTime.Now.ToString("MM/dd/yyyy H:mm:ss");
                int ss = 0;
                int lengthofItem = 0,tramnt=0;

                // For an edit the earlier sale is deleted only if its detail row with this voucher
                // still exists; otherwise searchsno is cleared and the bill is saved as new. Any
                // linked return under Home.returnid is deleted as well.
                if (Home.searchsno != 0)
                {
                    qry = "select id from Tbl_salesdetails where Transactionid ='" + Home.searchsno + "' and sno='" + Home.voucherno + "'";
                    int chkslno = dl.intscalar(qry);
                    if (chkslno > 0)
                    {
                        db.delete_purchasedata(Home.searchsno, "S");
                    }
                    else
                    {
                        Home.searchsno = 0;
                    }
                    if (Home.returnid != 0)
                    {
                        db.delete_purchasedata(Home.returnid, "SR");
                    }


                }

                // A return voucher is computed even when the bill has no return lines.
                vchcalcretun();

                transaction_id = cls.selecttransid();
               
                // When editing, the return keeps its earlier voucher, id and date; for a new bill
                // the new transaction id and return voucher are recorded in Tbl_Transactionid.
                if (Home.searchsno != 0)
                {

                    returnvchno = Home.returnvchno;
                    transaction_id = Home.returnid;
                    transactiondate = Convert.ToDateTime(Home.editdate).ToString("dd/MM/yyyy H:mm:ss");
                    transdate = Convert.ToDateTime(Home.editdate).ToString("MM/dd/yyyy H:mm:ss");
                }
                else
                {

                    qry = " insert into Tbl_Transactionid values ('" + transaction_id + "','" + returnvchno + "')";
                    dl.excQry(qry);
                }
                // An edited sale is posted to its original day and shift; the finally-style lines
                // at the end put back Home.tmpdayid and Home.tmpshiftid.
                if (Home.editdayid != 0)
                {
                    Home.dayid = Home.editdayid;
                }
                if (Home.editshiftid != 0)
                {
                    Home.shiftid = Home.editshiftid;
                }

                // Return totals start at zero for every save so an earlier save does not leak into
                // this one.
                returnamnt = 0;
                returntax = 0;
                returnnetval = 0;

                // A negative quantity in column 6 marks a return line; it is stored with quantity,
                // amount (15), tax (14) and taxable value (11) all negated into positive figures.
                for (int z = 0; z < Home.dttrans.Rows.Count; z++)
                {
                    if (float.Parse(Home.dttrans.Rows[z][6].ToString()) < 0)
                    {
                        // tramnt keeps the return's transaction id; it is passed with each sale
                        // line to link the sale to this return.
                        tramnt = transaction_id;
                        item_id = Convert.ToInt32(Home.dttrans.Rows[z][2]);                        
                        qry = "insert into Tbl_salesreturnmaster values ('" + Home.returnseries + "','0','" + Home.customerid + "','" + Home.dttrans.Rows[z][2].ToString() + "','" + float.Parse(Home.dttrans.Rows[z][6].ToString()) * -1 + "','" + Home.dttrans.Rows[z][5].ToString() + "','" + Home.dttrans.Rows[z][7].ToString() + "','" + float.Parse(Home.dttrans.Rows[z][8].ToString()) * -1 + "','" + transdate + "','" + DateTime.Now.ToString("MM/dd/yyyy") + "','','" + Home.dttrans.Rows[z][13].ToString() + "','" + float.Parse(Home.dttrans.Rows[z][14].ToString()) * -1 + "','0','0','0','" + Home.location + "','0','0','','" + float.Parse(Home.dttrans.Rows[z][11].ToString()) * -1 + "','" + float.Parse(Home.dttrans.Rows[z][15].ToString()) * -1 + "','" + returnvchno + "','" + transaction_id + "','','','')";                        
                        dl.excQry(qry);
                        // Base-unit quantity: cls.baseval's result for the item, quantity and
                        // unit, multiplied by the returned quantity; a result of 12 for 2 units
                        // gives 24.
                        mqty = cls.baseval(item_id, float.Parse(Home.dttrans.Rows[z][6].ToString()) * -1, Convert.ToInt32(Home.dttrans.Rows[z][5])) * float.Parse(Home.dttrans.Rows[z][6].ToString()) * -1;


                        qry = "insert into Tbl_itemtransactionlog values ('Sales Return','" + Home.dttrans.Rows[z][2].ToString() + "','" + Home.dttrans.Rows[z][5].ToString() + "','" + float.Parse(Home.dttrans.Rows[z][6].ToString()) * -1 + "','" + Home.dttrans.Rows[z][7].ToString() + "','" + float.Parse(Home.dttrans.Rows[z][8].ToString()) * -1 + "','','','','" + transdate + "','" + returnvchno + "','" + transaction_id + "','" + Home.location + "','" + mqty + "','','" + Home.fyid + "','" + Home.returnseries + "')";                        
                        dl.excQry(qry);
                        // updatestk_cost is passed the Home stock fields right after closingstk
                        // runs for the same item and location, so these two calls stay together
                        // and in this order.
                        cls.closingstk(item_id, Home.location);
                        dl.updatestk_cost(item_id, Home.balstk, Home.staticitemavgvalue, Home.staticitemvalue, Home.staticbaseunitqty, Home.balstk1, Home.staticitemavgvalue, Home.staticitemvalue1, Home.staticbaseunitqty1, Home.fyid, Home.location, 0, 0, 0, "", Home.staticavgval, Home.staticavgval1, transdate);


                        // Sums as positive figures; e.g. two returned lines with amounts -10.50
                        // and -4.50 give returnamnt 15.00.
                        returnamnt += float.Parse(Home.dttrans.Rows[z][15].ToString()) * -1;
                        returntax += float.Parse(Home.dttrans.Rows[z][14].ToString()) * -1;
                        returnnetval += float.Parse(Home.dttrans.Rows[z][11].ToString()) * -1;
                        ss = 1;
                    }
                   
                }
                // Posts the return when at least one return line exists: one detail row, then a
                // credit to the refund account, a debit to VAT when there is return tax, and a
                // debit to the Sales Return ledger with the taxable value.
                if (ss == 1)
                {

                    if (returntransaction_id != 0)
                    {
                        qry = "insert into Tbl_salesreturndetails values ('" + returnvchno + "','0','0','0','" + transdate + "','" + paymodeid + "','" + Home.customerid + "','" + returnamnt + "','" + returnvch + "','" + transaction_id + "','" + Home.returnseries + "','','" + Home.employee + "','" + returnamnt + "','" + returntransaction_id + "','" + Home.dayid + "','" + Home.userid + "','','" + Home.shiftid + "','0','" + Home.counter + "','" + Home.location + "')";
                    }
                    else
                    {
                        qry = "insert into Tbl_salesreturndetails values ('" + returnvchno + "','0','0','0','" + transdate + "','" + paymodeid + "','" + Home.customerid + "','" + returnamnt + "','0','" + transaction_id + "','" + Home.returnseries + "','','" + Home.employee + "','" + returnamnt + "','0','" + Home.dayid + "','" + Home.userid + "','','" + Home.shiftid + "','0','" + Home.counter + "','" + Home.location + "')";
                    }
                    dl.excQry(qry);


                    #region[Return Paymode]

                    // The refund goes to the customer's ledger when the stored paymode is credit
                    // (2), otherwise to ledger 6.
                    if (paymode == 2)
                        {
                            ac_id = Convert.ToInt32(Home.customerid);
                        }
                        else
                        {
                            ac_id = 6;//cash ledger master                        
                        }

                    #endregion

                    grp_id = cls.parent_grps(ac_id);
                    primary_grp_id = cls.primary_grps(grp_id);

                    dr_cr = "C";

                    db.insert_transactions("Sales Return", Home.returnseries, returnvchno, ac_id, dr_cr, returnamnt, "", grp_id, primary_grp_id, transdate, transaction_id, "",Home.fyid);


                    if(returntax!=0)
                    {
                        ac_id = cls.acid("VAT");
                        grp_id = cls.parent_grps(ac_id);
                        primary_grp_id = cls.primary_grps(grp_id);
                        dr_cr = "D";
                        db.insert_transactions("Sales Return", Home.returnseries, returnvchno, ac_id, dr_cr, returntax, "", grp_id, primary_grp_id, transdate, transaction_id, "",Home.fyid);
                    }
                    
                    ac_id = cls.acid("Sales Return");
                    grp_id = cls.parent_grps(ac_id);
                    primary_grp_id = cls.primary_grps(grp_id);
                    dr_cr = "D";
                    db.insert_transactions("Sales Return", Home.returnseries, returnvchno, ac_id, dr_cr, returnnetval, "", grp_id, primary_grp_id, transdate, transaction_id, "",Home.fyid);

                }

                // Both branches apply the same adjustment: tax drops by returntax and the taxable
                // total rises by returnnetval, e.g. tax 10 and returntax 2 give 8, taxable 200 and
                // returnnetval 40 give 240.
                if (tottaxamnt > 0)
                {
                    tottaxamnt = tottaxamnt - returntax;
                    tottaxableamnt = tottaxableamnt + returnnetval;
                }
                else
                {
                    tottaxamnt = tottaxamnt - returntax;
                    tottaxableamnt = tottaxableamnt + returnnetval;
                }
                // A negative grand total replaces every payment row with one cash row (id 1) for
                // the adjusted tax plus taxable total.
                if (float.Parse(txtgrandtot.Text) < 0)
                {
                    dtpaid.Rows.Clear();
                    dtpaid.Rows.Add();
                    dtpaid.Rows[0][0] = 1;
                    dtpaid.Rows[0][2] = cls.decimals(Convert.ToDecimal(tottaxamnt + tottaxableamnt));
                }
                // paid starts as the box value, but when returns exist it becomes the adjusted tax
                // plus taxable total.
                paid = float.Parse(txtpaid.Text);
                if(ss == 1)
                {
                    paid = tottaxamnt + tottaxableamnt;
                }
                // With no payment rows, one row for the selected mode is added with txtamnt, which
                // btnsave_Click set to the grand total.
                if(dtpaid.Rows.Count ==0)
                {
                    dtpaid.Rows.Add();
                    dtpaid.Rows[0][0] = paymodeid;
                    dtpaid.Rows[0][2] = cls.decimals(Convert.ToDecimal(txtamnt.Text));
                }



                bal = 0;


           // The first credit row (mode 2) is moved from paid into bal: paid 100.00 with 30.00 on
           // credit leaves paid 70.00 and bal 30.00.
           for (int j = 0; j < dtpaid.Rows.Count; j++)
                {
                    if (Convert.ToInt32(dtpaid.Rows[j][0]) == 2)
                    {
                        paid = paid - float.Parse(dtpaid.Rows[j][2].ToString());
                        bal = bal + float.Parse(dtpaid.Rows[j][2].ToString());
                        break;
                    }
                }



                // A new sale gets a fresh transaction id and voucher, recorded in
                // Tbl_Transactionid; an edited sale keeps its voucher, id and original date.
                if (Home.searchsno == 0)
                {
                    transaction_id = cls.selecttransid();
                    vchcalc();
                    qry = " insert into Tbl_Transactionid values ('" + transaction_id + "','" + voucherno + "')";
                    dl.excQry(qry);                                                                       


                }
                else
                {
                    voucherno = Home.voucherno;
                    transaction_id = Home.searchsno;
                    transdate = Convert.ToDateTime(Home.editdate).ToString("MM/dd/yyyy H:mm:ss");
                }


                // A date in year 0001, which is what DateTime.MinValue formats to, falls back to
                // the current time.
                if(transdate.Contains("0001"))
                {
                    transdate = DateTime.Now.ToString("MM/dd/yyyy H:mm:ss");                                  
                }

                salessts = 0;
                flg = "INSERT";
                lengthofItem = 0;

                

                // Sale lines are the rows with non-negative quantity; return lines were handled
                // above and are skipped here.
                for (int i = 0; i < Home.dttrans.Rows.Count;i++)
                {
                    if (float.Parse(Home.dttrans.Rows[i][6].ToString()) < 0)
                    {
                        continue;
                    }
                    else
                    {

                        salessts = 1;
                        #region[set Value]
                        // Column use in Home.dttrans: 2 item, 5 unit, 6 quantity, 20 price, 13 tax
                        // id, 14 tax amount, 11 taxable value, 9 discount percent and 10 discount
                        // amount.
                        item_id = Convert.ToInt32(Home.dttrans.Rows[i][2]);
                        qty = float.Parse(Home.dttrans.Rows[i][6].ToString());
                        unit_id = Convert.ToInt32(Home.dttrans.Rows[i][5]);
                        price = float.Parse( Home.dttrans.Rows[i][20].ToString());
                        taxid = Convert.ToInt32(Home.dttrans.Rows[i][13]);
                        tax_amnt =float.Parse( Home.dttrans.Rows[i][14].ToString());
                        taxable = float.Parse(Home.dttrans.Rows[i][11].ToString());
                        // Net value per line is taxable plus tax, e.g. 20.00 + 1.00 = 21.00.
                        netval = taxable + tax_amnt;
                        mqty = 0;
                        ac_id = 0;
                        munit = "0";
                        locationid =Convert.ToInt32(Home.location);
                        discper = float.Parse(Home.dttrans.Rows[i][9].ToString());
                        disc_amnt = float.Parse(Home.dttrans.Rows[i][10].ToString());
                        csts = "";
                        // Gross amount before discount and tax, e.g. 3 × 2.50 = 7.50.
                        amount = qty * price;
                        mqty = cls.baseval(item_id, qty, unit_id) * qty;
                        string batch = "01-01-1900";
                        #endregion
                        // Each line carries the bill-level figures as well: paymode, tax plus
                        // taxable total, paid, bal and the return link in tramnt; lengthofItem is
                        // the zero-based position of the line among the sale lines.
                        this.i = Convert.ToInt32(db.insert_sale_data(Home.seriesid, voucherno, partyid, item_id, qty, unit_id, price, amount, transdate, transdate, "", taxid, tax_amnt, "", batch, mqty, munit, 0, "", locationid, discper, disc_amnt, "", csts, flg, transaction_id, taxable, netval, totdisc, totdiscamnt, 0, paymode, lengthofItem, voucherno, "Y", "N", 0, transaction_id, tottaxableamnt + tottaxamnt, Home.employee, "", paid, bal, 0, tottaxableamnt + tottaxamnt, Home.fyid, Home.dayid, Home.userid, "", "", Convert.ToInt32(Home.driverid),Home.shiftid,tramnt, Home.counter, "", "", "", 48, 48, "", "", "", "", "",0,DateTime.Now.ToString("MM/dd/yyyy H:mm:ss")));


                        // Stock for the sold item is recalculated right after its line is
                        // inserted, in the same order as for return lines.
                        cls.closingstk(item_id, Home.location);
                        dl.updatestk_cost(item_id, Home.balstk, Home.staticitemavgvalue, Home.staticitemvalue, Home.staticbaseunitqty, Home.balstk1, Home.staticitemavgvalue, Home.staticitemvalue1, Home.staticbaseunitqty1, Home.fyid,Home.location, 0, 0, 0, "", Home.staticavgval, Home.staticavgval1, transdate);

                        // When recipe.txt exists, the ingredients of each sold item are booked out
                        // through recipe.
                        if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "recipe.txt")))
                        {
                            recipe(item_id, unit_id, qty, transaction_id);
                        }


                        lengthofItem++;

                    }
                }

                // Payment and income postings happen only when the bill has at least one sale
                // line.
                if (salessts == 1)
                {
                    tramnt = 0;
                    // Returned value is added to every cash row, e.g. cash 80.00 with 20.00
                    // returned posts 100.00; when there is no cash row and returnamnt is positive,
                    // a cash row carrying returnamnt is appended.
                    for (int k = 0; k < dtpaid.Rows.Count; k++)
                    {
                        if (dtpaid.Rows[k][0].ToString() == "1")
                        {

                            dtpaid.Rows[k][2] = float.Parse(dtpaid.Rows[k][2].ToString()) + returnamnt;
                            tramnt = 1;
                        }
                    }

                    if (tramnt == 0 && returnamnt>0)
                    {
                        dtpaid.Rows.Add();
                        dtpaid.Rows[dtpaid.Rows.Count - 1][0] = "1" ;
                        dtpaid.Rows[dtpaid.Rows.Count - 1][2] = returnamnt;

                    }



                    string name = "";
                    DataTable dtpaymod = new DataTable();
                    for (int i = 0; i < dtpaid.Rows.Count; i++)
                    {
                        // Each payment row needs its mode in tbl_paymod_master; the query result's
                        // first row supplies the posting ledger and the name.
                        qry = "select post_ledger_id,name from tbl_paymod_master where id ='" + dtpaid.Rows[i][0].ToString() + "'";
                        dtpaymod = dl.dts(qry);
                        ac_id = Convert.ToInt32(dtpaymod.Rows[0][0]);

                        // Credit (2) posts to the customer's own ledger and cash (1) to ledger 6,
                        // overriding the mode's posting ledger.
                        if (Convert.ToString(dtpaid.Rows[i][0].ToString()) == "2")
                        {
                            ac_id = Convert.ToInt32(Home.customerid);
                        }
                        else if (Convert.ToString(dtpaid.Rows[i][0].ToString()) == "1")
                        {
                            ac_id = 6;//cash ledger master                        
                        }
                        grp_id = cls.parent_grps(ac_id);
                        primary_grp_id = cls.primary_grps(grp_id);
                        dr_cr = "D";
                        // The mode name is passed only when the bill has more than one payment
                        // row; a single payment gets an empty string.
                        if (dtpaid.Rows.Count > 1)
                        {
                            name = dtpaymod.Rows[0][1].ToString();
                        }
                        else
                        {
                            name = "";
                        }
                        // Every payment row is a debit of its amount.
                        db.insert_transactions("Sale", Home.seriesid, voucherno, ac_id, dr_cr, float.Parse(dtpaid.Rows[i][2].ToString()), name, grp_id, primary_grp_id, transdate, transaction_id,"", Home.fyid);
                    }
                    // The bill's tax is credited to the VAT ledger when non-zero, then the taxable
                    // total to the Sales ledger.
                    if(tottaxamnt != 0)
                    {
                        ac_id = cls.acid("VAT");

                        grp_id = cls.parent_grps(Convert.ToInt32(ac_id));
                        primary_grp_id = cls.primary_grps(Convert.ToInt32(grp_id));
                        dr_cr = "C";
                        db.insert_transactions("Sale", Home.seriesid, voucherno, ac_id, dr_cr, tottaxamnt, "", grp_id, primary_grp_id, transdate, transaction_id, "", Home.fyid);
                    }
                    ac_id = cls.acid("Sales");

                    grp_id = cls.parent_grps(Convert.ToInt32(ac_id));
                    primary_grp_id = cls.primary_grps(Convert.ToInt32(grp_id));
                    dr_cr = "C";
                    db.insert_transactions("Sale", Home.seriesid, voucherno, ac_id, dr_cr, tottaxableamnt, "", grp_id, primary_grp_id, transdate, transaction_id, "", Home.fyid);

                }
                // Publishes the saved state and balance text for Balanceamnt and Home.
                savests = 1;
                Balanceamnt.amnt = txtbal.Text;
                Home.billbalanceamnt = txtbal.Text;

                try
                {
                    // Same port selection and settings as in Paymode_Load, now showing total and
                    // balance; errors are swallowed.
                    if (Home.comport.Trim() != "")
                    {
                        SerialPort port = new SerialPort();

                        if (Home.comport.Trim().Contains('1'))
                        {
                            port.PortName = "COM1";
                        }
                        else if (Home.comport.Trim().Contains('2'))
                        {
                            port.PortName = "COM2";
                        }
                        else if (Home.comport.Trim().Contains('3'))
                        {
                            port.PortName = "COM3";
                        }
                        else if (Home.comport.Trim().Contains('4'))
                        {
                            port.PortName = "COM4";
                        }
                        else if (Home.comport.Trim().Contains('5'))
                        {
                            port.PortName = "COM5";
                        }
                        else if (Home.comport.Trim().Contains('6'))
                        {
                            port.PortName = "COM6";
                        }
                        else if (Home.comport.Trim().Contains('7'))
                        {
                            port.PortName = "COM7";
                        }

                        port.BaudRate = 9600;
                        port.Parity = Parity.None;
                        port.DataBits = 8;
                        port.StopBits = StopBits.One;
                        port.Open();


                        string sss = "Total : " + txtgrandtot.Text;
                        port.Write(Convert.ToString((char)12));
                        port.WriteLine(sss);


                        sss = "Balance  : " + txtbal.Text;
                        port.WriteLine((char)13 + sss);

                        port.Close();
                        port.Dispose();
                        port = null;
                    }
                }
                catch (Exception)
                {

                }




                // With printqtn.txt present the cashier is asked whether to print; without it the
                // bill always prints. The form is closed in either case before the optional
                // balance window appears.
                if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printqtn.txt")))
                {



                    string msg10 = "Do you want to Print?";
                    string caption10 = "Print";
                    DialogResult dresult10;
                    dresult10 = cls.Question_msg(msg10, caption10);
                    if (dresult10 == DialogResult.No)
                    {
                        Close();
                    }
                    else
                    {


                        printsbill();
                        Close();

                    }

                }
                else
                {

                    printsbill();
                    Close();

                }
                // With showbalance.txt present the Balanceamnt window is shown modally after
                // printing.
                if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "showbalance.txt")))
                {
                    Balanceamnt fm = new Balanceamnt();
                    fm.ShowDialog();
                    fm.Close();
                }

                            
             }


             catch (Exception ex)
             {
                 // Any failure anywhere in the save is shown as the full exception text and the
                 // day id restored.
                 Home.dayid = Home.tmpdayid;
                 MessageBox.Show(ex.ToString());
             }
             // Restores the day and shift that an edit may have overridden.
             Home.dayid = Home.tmpdayid;
             Home.shiftid = Home.tmpshiftid;

        }


        /// <summary>
        /// Books out the ingredients of a sold item that has a recipe for the sold unit. Each
        /// ingredient is logged as WIP, scaled by the quantity sold over the recipe's base
        /// quantity, and the finished item as FP, with stock recalculated after each row. For
        /// example a recipe for 2 units needing 500 of an ingredient, sold 3 units, logs 500 / 2 ×
        /// 3 = 750.
        /// </summary>
        private void recipe(int tmpitemid, int itemunit, float qty, int transid)
        {
            float recqty, recprice, recmqty;
            DataTable dtrecdetails = new DataTable();
            DataTable dtrecmaster = new DataTable();

            // Before writing, all WIP and FP log rows of this transaction are deleted.
            qry = "delete from Tbl_itemtransactionlog where Transaction_id='" + transid + "' and (Trans_type='WIP' or Trans_type='FP')";
            dl.excQry(qry);
            
            qry = "select ID,qty,price,amount,mqty from receipemaster where itemid='" + tmpitemid + "' and unitid ='" + itemunit + "'";
            dtrecmaster = dl.dts(qry);
            // Items without a recipe for this unit get no rows.
            if (dtrecmaster.Rows.Count > 0)
            {
                qry = "select * from receipedetails where  msid ='" + dtrecmaster.Rows[0][0] + "'";
                dtrecdetails = dl.dts(qry);

                for (int i = 0; i < dtrecdetails.Rows.Count; i++)
                {
                    // Recipe detail columns: 1 ingredient, 2 unit, 3 quantity, 4 price, 7 base
                    // quantity; master column 1 is the recipe's base quantity.
                    recqty = float.Parse(dtrecdetails.Rows[i][3].ToString()) / float.Parse(dtrecmaster.Rows[0][1].ToString()) * qty;
                    recprice = float.Parse(dtrecdetails.Rows[i][4].ToString()) * recqty;
                    // The ingredient's base quantity keeps the detail row's ratio: base 1000 for
                    // quantity 500 with 750 used gives 1500.
                    recmqty = float.Parse(dtrecdetails.Rows[i][7].ToString()) / float.Parse(dtrecdetails.Rows[i][3].ToString()) * recqty;
                    qry = "insert into Tbl_itemtransactionlog values ('WIP','" + dtrecdetails.Rows[i][1] + "','" + dtrecdetails.Rows[i][2] + "','" + recqty + "','" + dtrecdetails.Rows[i][4] + "','" + recprice + "','','','','" + DateTime.Now.ToString("MM/dd/yyyy") + "','0','" + transid + "','" + Home.location + "','" + recmqty + "','','" + Home.fyid + "','4')";
                    dl.excQry(qry);
                    cls.closingstk(Convert.ToInt32(dtrecdetails.Rows[i][1]), Home.location);
                    dl.updatestk_cost(Convert.ToInt32(dtrecdetails.Rows[i][1]), Home.balstk, Home.staticitemavgvalue, Home.staticitemvalue, Home.staticbaseunitqty, Home.balstk1, Home.staticitemavgvalue, Home.staticitemvalue1, Home.staticbaseunitqty1, Home.fyid, Home.location, 0, 0, 0, "", Home.staticavgval, Home.staticavgval1, transdate);

                }


                // The finished item is logged with the sold quantity, master price × quantity as
                // value, and master base quantity (column 4) scaled by quantity over the recipe's
                // base quantity.
                recqty = qty;
                recprice = float.Parse(dtrecmaster.Rows[0][2].ToString()) * recqty;
                recmqty = float.Parse(dtrecmaster.Rows[0][4].ToString()) / float.Parse(dtrecmaster.Rows[0][1].ToString()) * qty;
                qry = "insert into Tbl_itemtransactionlog values ('FP','" + tmpitemid + "','" + itemunit + "','" + qty + "','" + dtrecmaster.Rows[0][2] + "','" + recprice + "','','','','" + DateTime.Now.ToString("MM/dd/yyyy") + "','0','" + transid + "','" + Home.location + "','" + recmqty + "','','" + Home.fyid + "','4')";
                dl.excQry(qry);
                cls.closingstk(tmpitemid, Home.location);
                dl.updatestk_cost(tmpitemid, Home.balstk, Home.staticitemavgvalue, Home.staticitemvalue, Home.staticbaseunitqty, Home.balstk1, Home.staticitemavgvalue, Home.staticitemvalue1, Home.staticbaseunitqty1, Home.fyid, Home.location, 0, 0, 0, "", Home.staticavgval, Home.staticavgval1, transdate);
            }

        }

        /// <summary>
        /// Fills the single row of Billprint.dt_data, copies the bill lines to Billprint.dttrans
        /// and prints, either through the Billprint form when crystal.txt exists or directly on the
        /// configured printer once per configured copy.
        /// </summary>
        private void printsbill()
        {
             string path  = "";
             // The placeholder file named ".txt" in the application folder is rewritten before
             // each copy and opened as streamToPrint; the page is drawn from Billprint.dt_data,
             // not from this file.
             path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".txt");
            // The 27 columns are later read by index (0 Company up to 26 customer TRN), so their
            // order must not change.
            Billprint.dt_data.Rows.Clear();
            Billprint.dt_data.Columns.Clear();
            Billprint.dt_data.Columns.Add("Company", typeof(string));
            Billprint.dt_data.Columns.Add("Address", typeof(string));
            Billprint.dt_data.Columns.Add("Mob", typeof(string));
            Billprint.dt_data.Columns.Add("Date", typeof(string));
            Billprint.dt_data.Columns.Add("Time", typeof(string));
            Billprint.dt_data.Columns.Add("Customer", typeof(string));
            Billprint.dt_data.Columns.Add("Cashier", typeof(string));
            Billprint.dt_data.Columns.Add("Employee", typeof(string));
            Billprint.dt_data.Columns.Add("Billno", typeof(string));

            Billprint.dt_data.Columns.Add("Total", typeof(string));
            Billprint.dt_data.Columns.Add("Vat", typeof(string));
            Billprint.dt_data.Columns.Add("Netamt", typeof(string));
            Billprint.dt_data.Columns.Add("Paid", typeof(string));
            Billprint.dt_data.Columns.Add("Bal", typeof(string));

            Billprint.dt_data.Columns.Add("Discount", typeof(string));


            Billprint.dt_data.Columns.Add("noitem", typeof(string));
            Billprint.dt_data.Columns.Add("footer", typeof(string));
            Billprint.dt_data.Columns.Add("Paidtype", typeof(string));

            Billprint.dt_data.Columns.Add("taxcode", typeof(string));
            Billprint.dt_data.Columns.Add("taxableamnt", typeof(string));
            Billprint.dt_data.Columns.Add("vatamnt", typeof(string));
            Billprint.dt_data.Columns.Add("netamnt", typeof(string));

            Billprint.dt_data.Columns.Add("trn", typeof(string));
            Billprint.dt_data.Columns.Add("counter", typeof(string));
            Billprint.dt_data.Columns.Add("shift", typeof(string));
            Billprint.dt_data.Columns.Add("Round", typeof(string));
            Billprint.dt_data.Columns.Add("custtrn", typeof(string));

            DataTable dtcomp = new DataTable();
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dtcomp = dl.dts(qry);
            // Uses the first TblCompany row; with no company row the Rows[0] read throws.
            Billprint.dt_data.Rows.Add();
            Billprint.dt_data.Rows[0][0] = dtcomp.Rows[0][0];
            Billprint.dt_data.Rows[0][1] = dtcomp.Rows[0][1];

            // Index 22 holds the company TRN, 23 the counter, 24 the shift and 25 the round-off.
            Billprint.dt_data.Rows[0][22] = dtcomp.Rows[0][2];
            Billprint.dt_data.Rows[0][23] = Home.counter;
            Billprint.dt_data.Rows[0][24] = Home.shiftid;
            Billprint.dt_data.Rows[0][25] = cls.decimals(Convert.ToDecimal(roundoff));

            // The phone line is Tel and Mob joined by a comma when both exist, otherwise whichever
            // exists.
            Billprint.dt_data.Rows[0][2] = dtcomp.Rows[0][3];
            if (Convert.ToString(Billprint.dt_data.Rows[0][2]) != "" && Convert.ToString(dtcomp.Rows[0][4]) != "")
            {
                Billprint.dt_data.Rows[0][2] = Billprint.dt_data.Rows[0][2] + "," + dtcomp.Rows[0][4];
            }
            else if (Convert.ToString(dtcomp.Rows[0][4]) != "")
            {
                Billprint.dt_data.Rows[0][2] = dtcomp.Rows[0][4];
            }
            // Printed date and time are the current ones, even when an older sale is re-saved.
            Billprint.dt_data.Rows[0][3] = DateTime.Now.ToString("dd/MM/yyyy");
            Billprint.dt_data.Rows[0][4] = DateTime.Now.ToString("h:mm:ss tt");
            // A customer name of "-" or empty prints as CASH.
            if (Home.customername == "-" || Home.customername == "")
            {
                Billprint.dt_data.Rows[0][5] = "CASH";
            }
            else
            {
                Billprint.dt_data.Rows[0][5] = Home.customername;
            }
            Billprint.dt_data.Rows[0][6] = Home.username;
            Billprint.dt_data.Rows[0][7] = Home.empname;
            Billprint.dt_data.Rows[0][8] = voucherno;


            // Total adds back item discount and removes the return value added in savetrans; VAT
            // removes return tax; e.g. taxable 240, returnnetval 40 and itemdisc 5 print as
            // 205.00. Commas are removed so later Convert.ToDecimal calls can parse these texts.
            Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(tottaxableamnt - returnnetval + itemdisc)).Replace(",", "");
            Billprint.dt_data.Rows[0][10] = cls.decimals(Convert.ToDecimal(tottaxamnt - returntax)).Replace(",", "");
            Billprint.dt_data.Rows[0][11] = cls.decimals(Convert.ToDecimal(txtgrandtot.Text)).Replace(",", "");
            Billprint.dt_data.Rows[0][12] = cls.decimals(Convert.ToDecimal(txtpaid.Text)).Replace(",", "");
            Billprint.dt_data.Rows[0][13] = cls.decimals(Convert.ToDecimal(txtbal.Text)).Replace(",", "");
            Billprint.dt_data.Rows[0][14] = cls.decimals(Convert.ToDecimal(totdiscamnt)).Replace(",", "");

            // Paidtype is the first payment row's mode name; rows after the second are not
            // printed.
            Billprint.dt_data.Rows[0][17] = dl.excScalar("select name from tbl_paymod_master where id ='" + dtpaid.Rows[0][0] + "'");
            // With two or more payment rows, the second mode name and both amounts go on separate
            // lines, and pd_PrintPages splits them into separate label and value lines.
            if (dtpaid.Rows.Count > 1)
            {
                Billprint.dt_data.Rows[0][17] = Billprint.dt_data.Rows[0][17] + "\n\r" + dl.excScalar("select name from tbl_paymod_master where id ='" + dtpaid.Rows[1][0] + "'");
                Billprint.dt_data.Rows[0][12] = cls.decimals(Convert.ToDecimal(dtpaid.Rows[0][2])).Replace(",", "") + "\r\n" + cls.decimals(Convert.ToDecimal(dtpaid.Rows[1][2])).Replace(",", "");
            }

            // dt now holds the restoconfig row; column 1 is the customer-signature switch.
            qry = "select  noofiteminprint,creditcustomersign,creditbalance from restoconfig";
            dt = dl.dts(qry);

            //Qty Total Add in Bill Print
            if (Convert.ToString(Home.printoption[7, 1]).Trim() == "TRUE")
            {
                // Column 15 collects free-text notes: scanned line count, outstanding balance and
                // signature line, each added only when its option is on.
                Billprint.dt_data.Rows[0][15] = "Total Qty Scanned :" + Home.dttrans.Rows.Count;
            }


            //Customer Outstanding Balance Add in Bill print
            if (Convert.ToString(Home.printoption[8, 1]).Trim() == "TRUE" && Home.customerid != 52)
            {
                // The outstanding amount is cls.calc_creditdebit's figure with its sign flipped,
                // shown only for customers other than 52.
                Billprint.dt_data.Rows[0][15] = Billprint.dt_data.Rows[0][15] + "\n\n" + "Outstanding Amount :" + Home.currency + " " + cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(Home.customerid))) * -1);
            }


            // The signature line needs both the restoconfig switch set to "Yes" and a credit mode
            // in the payment.
            if (Convert.ToString(dt.Rows[0][1]).Trim() == "Yes")
            {
                if (creditcuststs == "1")
                {
                    Billprint.dt_data.Rows[0][15] = Billprint.dt_data.Rows[0][15] + "\n\n" + "Customer Signature" + "\n\n";
                }
            }

            qry = "select trn from tblaccounts where id ='" + Home.customerid + "'";
            // The customer's TRN; pd_PrintPages prints a VAT No line only when it is not empty.
            Billprint.dt_data.Rows[0][26] = dl.excScalar(qry);


            //Footer Add Bill Printing

            StreamReader sr;
           
            int count2;
            sr = new StreamReader(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt") );
            // Blank lines are dropped by RemoveEmptyEntries, so line numbers count non-empty lines
            // only.
            string[] usym = sr.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            count2 = 0;

            foreach (string ss in usym)
            {
                // Non-empty lines from the eleventh on become the footer; a file with 13 non-empty
                // lines gives a 3-line footer, while the first line is the printer name read
                // below.
                if (count2 >= 10)
                {
                    Billprint.dt_data.Rows[0][16] = Billprint.dt_data.Rows[0][16] + ss + "\r\n";
                }
                count2 += 1;
            }

            sr.Close();

            // Sums tax, taxable value and net amount per tax category for this transaction,
            // appended as newline-ended lines to columns 18 to 21.
            qry = " select distinct a.tax_cat,b.Name , ISNULL(sum( cast (tax_amnt as float)),0),ISNULL(sum( cast (netvalue  as float)),0),ISNULL(sum( cast (netamount  as float)),0)  from Tbl_salemaster as a join tbl_tax_master as b on a.tax_cat =b.Id where a.Transactionid ='" + transaction_id + "' group by a.tax_cat,b.Name";
            DataTable dttax = new DataTable();
            dttax = dl.dts(qry);
            for (int i = 0; i < dttax.Rows.Count; i++)
            {
                Billprint.dt_data.Rows[0][18] = Billprint.dt_data.Rows[0][18] + "@" + dttax.Rows[i][1].ToString().Replace("@", "") + "\n";
                Billprint.dt_data.Rows[0][19] = Billprint.dt_data.Rows[0][19] + cls.decimals(Convert.ToDecimal(dttax.Rows[i][3].ToString())) + "\n";
                Billprint.dt_data.Rows[0][20] = Billprint.dt_data.Rows[0][20] + cls.decimals(Convert.ToDecimal(dttax.Rows[i][2].ToString())) + "\n";
                Billprint.dt_data.Rows[0][21] = Billprint.dt_data.Rows[0][21] + cls.decimals(Convert.ToDecimal(dttax.Rows[i][4].ToString())) + "\n";
            }

            try
            {
                // This display write always uses COM2, unlike the digit lookup in Paymode_Load and
                // savetrans; errors are swallowed.
                if (Home.comport.Trim() != "")
                {
                    SerialPort port = new SerialPort();
                    port.PortName = "COM2";
                    port.BaudRate = 9600;
                    port.Parity = Parity.None;
                    port.DataBits = 8;
                    port.StopBits = StopBits.One;
                    port.Open();

                    string sss = "Paid : " + txtpaid.Text;
                    port.Write(Convert.ToString((char)12));
                    port.WriteLine(sss);

                    sss = "Balance : " + txtbal.Text;
                    port.WriteLine((char)13 + sss);

                    port.Close();
                    port.Dispose();
                    port = null;
                }
            }
            catch (Exception)
            {

            }


            Billprint.dttrans.Rows.Clear();
            Billprint.dttrans.Columns.Clear();

            // Billprint.dttrans is emptied, columns included, then takes a merged copy of the bill
            // lines that pd_PrintPages reads by column index.
            Billprint.dttrans.Merge(Home.dttrans);


            // crystal.txt routes printing through the Billprint form instead of the direct loop
            // below.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "crystal.txt")))
            {
                Form fn = new Billprint();
                fn.ShowDialog();
                fn.Close();
            }
            else
            {

                qry = "select printcopies from restoconfig";
                // Prints restoconfig.printcopies copies; zero or less prints nothing.
                int nooflp = dl.intscalar(qry);
                int kost = 0;
        
                for (kost = 0; kost < nooflp; kost++)
                {

                    StreamWriter sw = new StreamWriter(path);

                    sw.WriteLine("");
                    sw.Close();

                    pd = new PrintDocument();

                    try
                    {

                        streamToPrint = new StreamReader(path);

                        try
                        {
                            printFontotheritem = new Font("Times New Roman", 9, FontStyle.Bold);
                            printFonthead = new Font("Times New Roman", 12, FontStyle.Bold);
                            printFontaddress = new Font("Lucida Console", 10, FontStyle.Bold);
                            printFont = new Font("Lucida Console", 13, FontStyle.Regular);
                            printFontother = new Font("Calibri", 11, FontStyle.Regular);
                            printFontitem = new Font("Calibri", 10, FontStyle.Bold);
                            printFontitemSSSS = new Font("Calibri", 10, FontStyle.Regular);
                            
                            pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                            // Paging state is reset so every copy starts again from the header.
                            entry1 = entry2 = entry3 = entry4 = entry5 = entry6 = cutsts = itemrowcnt = 0;
                            newwcnt = 0;
                            arraycnt = 0;
                            // Total is rebuilt for each copy because pd_PrintPages subtracts the
                            // discount from this column when it prints totals; without this each
                            // copy would subtract it again.
                            Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(tottaxableamnt - returnnetval + itemdisc)).Replace(",", "");
                            StreamReader sr1 = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                            // The first line of printerconfig.txt is the printer name.
                            string thePrinter = sr1.ReadLine();
                            thePrinter = thePrinter.Replace("\n", "");
                            sr1.Close();

                            qry = "select printcopies from restoconfig";
                            string prtcnt = dl.excScalar(qry);

                            pd.PrinterSettings.PrinterName = thePrinter;
                            // The handler is attached to the new PrintDocument for this copy, so
                            // one copy's handler never fires for another.
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPages);
                            pd.Print();
                        }
                        finally
                        {
                            streamToPrint.Close();
                        }



                    }
                    catch (Exception ex)
                    {
                        // A failure on one copy is shown and the loop goes on to the next copy.
                        MessageBox.Show(ex.Message);
                    }

                }
            }
        }
        
        /// <summary>
        /// Clips every button it is attached to into a rectangle with rounded corners by setting
        /// its Region on each paint.
        /// </summary>
        private void btn_Paint(object sender, PaintEventArgs e)
        {
            Button btn = sender as Button;
            base.OnPaint(e);
            System.Drawing.Rectangle Bounds = new Rectangle(0, 0, btn.Width, btn.Height);
            System.Drawing.Drawing2D.GraphicsPath GraphicsPath = new System.Drawing.Drawing2D.GraphicsPath();

            // Four 10-by-10 quarter arcs, one per corner, starting at the top left and going
            // clockwise; the path joins them with straight edges.
            GraphicsPath.AddArc(Bounds.X, Bounds.Y, 10, 10, 180, 90);
            GraphicsPath.AddArc(Bounds.X + Bounds.Width - 10,
                Bounds.Y, 10, 10, 270, 90);
            GraphicsPath.AddArc(Bounds.X + Bounds.Width - 10,
                Bounds.Y + Bounds.Height - 10, 10, 10, 0, 90);
            GraphicsPath.AddArc(Bounds.X, Bounds.Y + Bounds.Height - 10,
                10, 10, 90, 90);
            btn.Region = new System.Drawing.Region(GraphicsPath);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Keypad handler shared by digits and the dot: in replace mode the box is cleared first,
        /// then the key's caption is appended. After load the box shows the total, so pressing 5
        /// then 0 gives "50".
        /// </summary>
        private void btnnumclick(object sender, EventArgs e)
        {
            if (stss == "0")
            {
                txtamnt.Text = "";
            }
            Button btn = sender as Button;
            // A second dot is ignored, so "12.5" stays "12.5" when dot is pressed again.
            if (btn.Text == "." && txtamnt.Text.Contains("."))
            {
                return;
            }
            if ((txtamnt.Text) == null)
            {
                if (float.Parse(txtamnt.Text) == 0)
                {
                    txtamnt.Text = "";
                }
            }
            txtamnt.Text = txtamnt.Text + btn.Text;
            // Later keypad presses append until the box is clicked again.
            stss = "1";
        }

        /// <summary>
        /// Works like backspace: removes the last character of the entry.
        /// </summary>
        private void btnclear_Click(object sender, EventArgs e)
        {
            if (txtamnt.Text != "")
            {
                txtamnt.Text = txtamnt.Text.Remove(txtamnt.Text.Length - 1);
            }
        }

        /// <summary>
        /// Only digits, control keys and the dot reach the box; several dots can still be typed
        /// here and only fail when txtamnt_Validated converts the text. The first key after a reset
        /// empties the box, including a key that is then blocked.
        /// </summary>
        private void txtamnt_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar)
              && !char.IsDigit(e.KeyChar)
             && e.KeyChar != '.')
            {
                e.Handled = true;
            }
            if (stss == "0")
            {
                txtamnt.Text = "";
            }
            stss = "1";
        }

        /// <summary>
        /// Clicking the box empties it and arms replace mode for the keypad.
        /// </summary>
        private void txtamnt_Click(object sender, EventArgs e)
        {
            txtamnt.Text = "";
            stss = "0";
        }

        /// <summary>
        /// Draws one receipt page. total counts printed rows and each row's y is topMargin plus
        /// total × font height (printFont in the header, printFonthead below, with fixed negative
        /// offsets); x values are fixed pixel columns. The header, column titles, items and totals
        /// are each guarded by the newwcnt or entry fields, so a following page skips parts already
        /// drawn.
        /// </summary>
        private void pd_PrintPages(object sender, PrintPageEventArgs ev)
        {
            String[] lines = new String[2];
            String[] lines1 = new String[10];
            String[] lines2 = new String[10];
            String[] lines4 = new String[10];
            String[] lines5 = new String[10];
            int total = 0;

            float tokeny = 0;
            string tst = null;
            string strArrayprint = "";


            // Not used for placing rows; rows are counted in total instead.
            linesPerPage = 6.768f;


            Size amt = new Size(int.MaxValue, int.MinValue);

            // The logo is read from restoconfig for every page; a non-empty image is drawn 120 ×
            // 120 at x 75 and y 0, and text then starts 150 below the top.
            SqlConnection conn = new SqlConnection(Login.dbcon);
            SqlCommand comand = new SqlCommand("select logo from restoconfig", conn);
            SqlDataAdapter sda = new SqlDataAdapter(comand);
            DataSet ds1 = new DataSet();
            sda.Fill(ds1);
            if (ds1.Tables[0].Rows.Count > 0)
            {
                if (Convert.ToString(ds1.Tables[0].Rows[0]["logo"]) != "")
                {
                    MemoryStream ms = new MemoryStream((byte[])ds1.Tables[0].Rows[0]["logo"]);
                    long length = ms.Length;

                    if (length > 0)
                    {
                        Image imgs = new Bitmap(ms);
                       
                        Rectangle b = ev.MarginBounds;
                        b.Height = 120;
                        b.Width = 120;
                        b.Y = 0;
                        b.X = 75;
                        ev.Graphics.DrawImage(imgs, b);
                        topMargin = 150;

                    }
                }
            }

            total = 0;

            SizeF nh1;

            // The header block prints only on the first page; newwcnt becomes 1 at its end.
            if (newwcnt == 0)
            {
                string customer = Billprint.dt_data.Rows[0][0].ToString();
                // Rough centring on 12 character cells of 10 pixels: a 10-character name gives 12
                // - 5 = 7 and is drawn at x 70.
                int strspacecount = 12 - customer.Length / 2;
                if (strspacecount < 0)
                {
                    strspacecount = 0;
                }

                nh1 = TextRenderer.MeasureText(customer, printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(customer, printFonthead, Brushes.Black, strspacecount * 10, tokeny,  new StringFormat());
                total++;

                customer = Billprint.dt_data.Rows[0][1].ToString().Replace("\r", "");
                lines = customer.Split('\n');
                foreach (string line in lines)
                {
                    if (Convert.ToString(line) != "")
                    {
                        // Address lines longer than 30 characters are printed as the first 30
                        // characters and the rest, each centred on 15 cells; a 40-character line
                        // gives 15 - 20, clamped to 0, then 15 - 5 = 10 for the 10-character
                        // remainder, drawn at x 100.
                        if (line.Length > 30)
                        {
                            strspacecount = 15 - line.Length / 2;
                            if (strspacecount < 0)
                            {
                                strspacecount = 0;
                            }
                            

                            strArrayprint = line.Substring(0, 30);
                            nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                            tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, strspacecount * 10, tokeny, new StringFormat());
                            total++;
                            strspacecount = 0;

                            strArrayprint = line.Substring(30, line.Length - 30);
                            strspacecount = 15 - strArrayprint.Length / 2;

                            if (strspacecount < 0)
                            {
                                strspacecount = 0;
                            }
                            nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                            tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, strspacecount * 10, tokeny, new StringFormat());
                            total++;
                        }
                        else
                        {

                            strArrayprint = line;
                            strspacecount = 15 - line.Length / 2;
                            if (strspacecount < 0)
                            {
                                strspacecount = 0;
                            }
                            nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                            tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, strspacecount * 10, tokeny, new StringFormat());
                            total++;
                        }
                    }
                }

                // Phone line and company TRN, upper-cased and centred the same way.
                customer = Billprint.dt_data.Rows[0][2].ToString().ToUpper();
                strspacecount = 15 - customer.Length / 2;
                if (strspacecount < 0)
                {
                    strspacecount = 0;
                }
                nh1 = TextRenderer.MeasureText(customer, printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(customer, printFontaddress, Brushes.Black, strspacecount * 10, tokeny, new StringFormat());
                total++;


                customer = Billprint.dt_data.Rows[0][22].ToString().ToUpper();
                strspacecount = 15 - customer.Length / 2;
                if (strspacecount < 0)
                {
                    strspacecount = 0;
                }
                nh1 = TextRenderer.MeasureText(customer, printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(customer, printFontaddress, Brushes.Black, strspacecount * 10, tokeny, new StringFormat());
                total++;


                // The heading reads TAX INVOICE when Home.taxsts is "TAX", otherwise INVOICE;
                // printoption[9,1] "TRUE" adds a second heading line.
                if (Home.taxsts == "TAX")
                {
                    nh1 = TextRenderer.MeasureText("TAX INVOICE", printFonthead, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("TAX INVOICE", printFonthead, Brushes.Black, 80, tokeny, new StringFormat());
                    total++;


                    if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                    {

                        nh1 = TextRenderer.MeasureText("فاتورة الضريبة ", printFonthead, amt);

                        tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString("فاتورة الضريبة ", printFonthead, Brushes.Black, 95, tokeny, new StringFormat());
                        total++;
                    }

                }
                else
                {


                    nh1 = TextRenderer.MeasureText("INVOICE", printFonthead, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("INVOICE", printFonthead, Brushes.Black, 95, tokeny, new StringFormat());
                    total++;


                    if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                    {


                        nh1 = TextRenderer.MeasureText("فاتورة ", printFonthead, amt);

                        tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString("فاتورة ", printFonthead, Brushes.Black, 110, tokeny, new StringFormat());
                        total++;
                    }

                }

                nh1 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, tokeny, new StringFormat());
                total++;

                #region[Fixed Data]

                // Bill number and date share one row, at x 70 and 190.
                nh1 = TextRenderer.MeasureText("Bill No ", printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Bill No ", printFonthead, Brushes.Black, leftMargin, tokeny, new StringFormat());

                string st = Billprint.dt_data.Rows[0][8].ToString();
                nh1 = TextRenderer.MeasureText(st, printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(st, printFonthead, Brushes.Black, 70, tokeny, new StringFormat());


                nh1 = TextRenderer.MeasureText("Date ", printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Date ", printFontother, Brushes.Black, 150, tokeny, new StringFormat());

                st = Billprint.dt_data.Rows[0][3].ToString();
                nh1 = TextRenderer.MeasureText(st, printFontother, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(st, printFontother, Brushes.Black, 190, tokeny, new StringFormat());
                total++;

                // Optional fields laid out two per row: left pairs at x 0 and 70, right pairs at x
                // 150 and 190.
                int qq1 = 0;
                int qq2 = 0;
                int qq22 = 0;
                int qq23 = 0;
                int widthleft = 80;
                int widthright = 140;
                int widthrightle = 190;
                string optiondata;
                string values = "";

                // foreach visits the two-column printoption array row by row, so even steps are
                // captions and odd steps are flags; a flag of "TRUE" prints the caption from row
                // qq22 with its value. Flags of rows 0 to 4 select counter, time, cashier, shift
                // and employee.
                foreach (string gh in Home.printoption)
                {
                    optiondata = "";
                    if (gh.Trim() == "TRUE")
                    {

                        if (qq2 % 2 == 0)
                        {
                            qq23 = 0;
                            widthleft = 70;

                        }
                        else
                        {
                            qq23 = 150;
                            widthleft = 190;

                        }

                        if (qq1 == 1)
                        {
                            optiondata = Billprint.dt_data.Rows[0][23].ToString();
                        }
                        else if (qq1 == 3)
                        {
                            optiondata = Billprint.dt_data.Rows[0][4].ToString();
                        }
                        else if (qq1 == 5)
                        {
                            optiondata = Billprint.dt_data.Rows[0][6].ToString();
                        }
                        else if (qq1 == 7)
                        {
                            optiondata = Billprint.dt_data.Rows[0][24].ToString();
                        }
                        else if (qq1 == 9)
                        {
                            optiondata = Billprint.dt_data.Rows[0][7].ToString();
                        }


                        values = Home.printoption[qq22, 0];
                        nh1 = TextRenderer.MeasureText(values, printFonthead, amt);

                        tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(values, printFontother, Brushes.Black, qq23, tokeny, new StringFormat());


                        nh1 = TextRenderer.MeasureText(optiondata, printFontother, amt);

                        tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(optiondata, printFontother, Brushes.Black, widthleft, tokeny, new StringFormat());

                        // The row advances after each right-hand pair, so two enabled options
                        // share one line.
                        if (qq2 % 2 != 0)
                        {
                            total++;
                        }
                        qq2++;
                       


                    }
                     qq1++;
                        if(qq1 % 2 ==0)
                        {                            
                            qq22++;
                        }

                    // The loop stops after five option rows (ten elements); an odd number of
                    // printed pairs needs one more line step to finish the half row.
                    if (qq1 == 10)
                    {
                        if (qq2 % 2 != 0)
                        {

                            total++;
                        }
                        break;
                    }

                }



                // printoption[5,1] switches the customer name line.
                if (Home.printoption[5, 1].ToString().Trim() == "TRUE")
                {
                    nh1 = TextRenderer.MeasureText("Customer", printFonthead, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("Customer", printFontother, Brushes.Black, leftMargin, tokeny, new StringFormat());

                    nh1 = TextRenderer.MeasureText(Billprint.dt_data.Rows[0][5].ToString(), printFontother, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(Billprint.dt_data.Rows[0][5].ToString(), printFontother, Brushes.Black, 70, tokeny, new StringFormat());
                    total++;
                }

                // Only customers with a TRN get the VAT No line.
                if (Convert.ToString(Billprint.dt_data.Rows[0][26].ToString()) != "")
                {
                    nh1 = TextRenderer.MeasureText("VAT No", printFontother, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("VAT No", printFontother, Brushes.Black, leftMargin, tokeny, new StringFormat());

                    customer = Billprint.dt_data.Rows[0][26].ToString();
                    nh1 = TextRenderer.MeasureText(customer, printFontother, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(customer, printFontother, Brushes.Black, 70, tokeny, new StringFormat());
                    total++;
                }

                newwcnt = 1;
                #endregion
            }
            // Separator under the header; entry3 becomes 1 only if total is exactly 200 here, so a
            // later page skips it.
            if (entry3 == 0)
            {

                nh1 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, tokeny, new StringFormat());
                total++;
                if (total == 200)
                {
                    entry3 = 1;
                    total = 0;
                    ev.HasMorePages = true;
                }
            }

            // Column headings at x positions matching the item rows: name at leftMargin, QTY at
            // 150, rate at 190, amount at 240.
            if (entry4 == 0)
            {
                #region[Bill Print Item Title]

                nh1 = TextRenderer.MeasureText("Item", printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Item", printFontaddress, Brushes.Black, leftMargin, tokeny, new StringFormat());

                nh1 = TextRenderer.MeasureText("QTY", printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("QTY", printFontaddress, Brushes.Black, 150, tokeny, new StringFormat());

                nh1 = TextRenderer.MeasureText("Rate", printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Rate", printFontaddress, Brushes.Black, 190, tokeny, new StringFormat());

                nh1 = TextRenderer.MeasureText("AMT", printFontaddress, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("AMT", printFontaddress, Brushes.Black, 240, tokeny, new StringFormat());

                total++;

                if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                {



                    nh1 = TextRenderer.MeasureText("اسم الصنف", printFontaddress, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("اسم الصنف", printFontaddress, Brushes.Black, leftMargin, tokeny, new StringFormat());

                    nh1 = TextRenderer.MeasureText("الكمية ", printFontaddress, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الكمية ", printFontaddress, Brushes.Black, 150, tokeny, new StringFormat());

                    nh1 = TextRenderer.MeasureText("السعر", printFontaddress, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("السعر", printFontaddress, Brushes.Black, 190, tokeny, new StringFormat());

                    nh1 = TextRenderer.MeasureText("المبلغ", printFontaddress, amt);

                    tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("المبلغ", printFontaddress, Brushes.Black, 240, tokeny, new StringFormat());

                    total++;

                }


                if (total == 200)
                {
                    entry4 = 1;
                    total = 0;
                    ev.HasMorePages = true;
                }
                #endregion
            }

            if (entry5 == 0)
            {
                if (total == 200)
                {
                    entry5 = 1;
                    total = 0;
                    ev.HasMorePages = true;
                }

                nh1 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, amt);

                tokeny = topMargin + (total * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, tokeny - 5, new StringFormat());
                total++;

                newwcnt = 5;
            }

            // dtotal sums the printed line amounts and is shown as Total when the bill has a
            // discount.
            decimal dtotal = 0;
            if (newwcnt == 5)
            {
                #region[ItemFill]
                // Starts at itemrowcnt so a continued page resumes with the next undrawn item.
                for (int k = itemrowcnt; k < Billprint.dttrans.Rows.Count; k++)
                {
                    // newprint.txt selects a layout with the full name on its own row and column
                    // 23's text on the row below, next to quantity, rate and amount.
                    if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newprint.txt")))
                    {
                        string itemname = Billprint.dttrans.Rows[k][1].ToString();
                        string itemqty = Billprint.dttrans.Rows[k][6].ToString();
                        string  nostk = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][15].ToString()));
                        // Rate is price plus column 12 as a percentage: price 10.00 and 5 give
                        // 10.50.
                        string itemrate = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][20].ToString()) + Convert.ToDecimal(Billprint.dttrans.Rows[k][20].ToString()) * Convert.ToDecimal(Billprint.dttrans.Rows[k][12].ToString()) / 100);

                        // With a bill discount, the amount shown is quantity × rate, otherwise the
                        // line amount from column 15.
                        if (Convert.ToDecimal(Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                        {
                            nostk = cls.decimals(Convert.ToDecimal(itemqty) * Convert.ToDecimal(itemrate));
                        }
                        else
                        {
                            nostk = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][15].ToString()));
                        }

                        dtotal = dtotal + Convert.ToDecimal(nostk);

                        // Quantities are left-padded to three characters so "5" and "15" line up
                        // with "125".
                        if (itemqty.Length == 1)
                        {
                            itemqty = "  " + itemqty;
                        }
                        if (itemqty.Length == 2)
                        {
                            itemqty = " " + itemqty;
                        }

                        nh1 = TextRenderer.MeasureText(itemname,printFontitemSSSS, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black, 0, tokeny - 25, new StringFormat());
                        total++;

                        nh1 = TextRenderer.MeasureText( Billprint.dttrans.Rows[k][23].ToString(), printFontitemSSSS, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(Billprint.dttrans.Rows[k][23].ToString(), printFontitemSSSS, Brushes.Black, 0, tokeny - 25, new StringFormat());


                        nh1 = TextRenderer.MeasureText(itemqty, printFontother, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemqty, printFontother, Brushes.Black, 130, tokeny - 25, new StringFormat());

                        // Five-character figures get one leading space so "12.50" lines up under
                        // "123.50".
                        if (itemrate.Length == 5)
                        {
                            itemrate = " " + itemrate;
                        }

                        nh1 = TextRenderer.MeasureText(itemrate, printFontother, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemrate, printFontother, Brushes.Black, 180, tokeny - 25, new StringFormat());


                        if (nostk.Length == 5)
                        {
                            nostk = " " + nostk;
                        }

                        nh1 = TextRenderer.MeasureText(nostk, printFontother, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(nostk, printFontother, Brushes.Black, 230, tokeny - 25, new StringFormat());

                        total++;
                        itemrowcnt++;
                    }
                    else
                    {
                        string itemname = Billprint.dttrans.Rows[k][1].ToString();
                        string itemqty = Billprint.dttrans.Rows[k][6].ToString();
                        string nostk = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][15].ToString()));

                        if (itemqty.Length == 1)
                        {
                            itemqty = "  " + itemqty;
                        }
                        if (itemqty.Length == 2)
                        {
                            itemqty = " " + itemqty;
                        }

                        // Default layout: name cut to 22 characters, quantity at x 150, rate at
                        // 180 and amount at 230.
                        string itemrate;
                        //Used for item amount change for discount
                        if (totdiscamnt == 0 && float.Parse(Billprint.dttrans.Rows[k][10].ToString()) != 0)
                        {
                            // Used when the bill has no overall discount but the line has one:
                            // rate is line amount / quantity, e.g. 19.00 / 2 = 9.50, and the line
                            // amount stays as it is.
                            itemrate = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][15].ToString()) / Convert.ToDecimal(Billprint.dttrans.Rows[k][6].ToString()));

                        }
                        else
                        {
                            // Otherwise the rate is price plus tax percentage and the amount is
                            // recomputed as quantity × rate.
                            itemrate = cls.decimals(Convert.ToDecimal(Billprint.dttrans.Rows[k][20].ToString()) + Convert.ToDecimal(Billprint.dttrans.Rows[k][20].ToString()) * Convert.ToDecimal(Billprint.dttrans.Rows[k][12].ToString()) / 100);

                            nostk = cls.decimals(Convert.ToDecimal(itemqty) * Convert.ToDecimal(itemrate));

                        }

                        dtotal = dtotal + Convert.ToDecimal(nostk);

                        if (Billprint.dttrans.Rows[k][1].ToString().Length > 22)
                        {
                            itemname = Billprint.dttrans.Rows[k][1].ToString().Substring(0, 22);
                        }



                        nh1 = TextRenderer.MeasureText(itemname, printFontitemSSSS, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black, 0, tokeny - 25, new StringFormat());




                        nh1 = TextRenderer.MeasureText(itemqty, printFontother, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(itemqty, printFontother, Brushes.Black, 150, tokeny - 25, new StringFormat());

                            if (itemrate.Length == 5)
                            {
                                itemrate = " " + itemrate;
                            }

                            nh1 = TextRenderer.MeasureText(itemrate, printFontother, amt);

                            tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(itemrate, printFontother, Brushes.Black, 180, tokeny - 25, new StringFormat());


                            if (nostk.Length == 5)
                            {
                                nostk = " " + nostk;
                            }

                            nh1 = TextRenderer.MeasureText(nostk, printFontother, amt);

                            tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(nostk, printFontother, Brushes.Black, 230, tokeny - 25, new StringFormat());

                        total++;
                        itemrowcnt++;

                        // The part of a name beyond 22 characters is printed on following rows as
                        // cls.namecontinuation splits it.
                        if (Billprint.dttrans.Rows[k][1].ToString().Length > 22)
                        {
                            foreach (string part in cls.namecontinuation(Billprint.dttrans.Rows[k][1].ToString()))
                            {
                                itemname = part;
                                nh1 = TextRenderer.MeasureText(itemname, printFontitemSSSS, amt);

                                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                                ev.Graphics.DrawString(itemname, printFontitemSSSS, Brushes.Black, 0, tokeny - 25, new StringFormat());

                                total++;
                            }
                        }

                        // printoption[10,1] adds column 24 of the line on its own row.
                        if (Home.printoption[10, 1].ToString().Trim() == "TRUE")
                        {

                            itemname = Billprint.dttrans.Rows[k][24].ToString();

                            nh1 = TextRenderer.MeasureText(itemname, printFontother, amt);

                            tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(itemname, printFontother, Brushes.Black, 0, tokeny - 25, new StringFormat());

                            total++;

                        }

                    }




                    // Reaching 500 rows ends the page with HasMorePages set.
                    if (total == 500)
                    {
                        total = 0;
                        ev.HasMorePages = true;
                        break;
                    }
                }
                newwcnt = 6;

                #endregion
            }
            int cnt34 = 0;
            int cnt22 = 0;
            int arrcnt = 0;
            string ss11 = "";
            string labels = "";
            // Totals: labels and values are built as two lists joined by newlines that must stay
            // in step. The first cnt34 pairs print here and the rest after the tax table.
            if (newwcnt == 6)
            {


                nh1 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, tokeny - 30, new StringFormat());
                total++;
                total++;


                arrcnt = 0;
                cnt22 = total;

                // Tax bill with discount: Total, Discount, VAT Exclusive, VAT(5%) and VAT
                // Inclusive print here, payment and Balance after the tax table.
                if (Home.taxsts == "TAX")
                {
                    if (Convert.ToDecimal(Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        // VAT Exclusive is Total minus discount, e.g. 105.00 - 5.00 = 100.00; this
                        // is the change printsbill undoes before each copy.
                        Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(Billprint.dt_data.Rows[0][14]));
                        labels = "Total" + "\n" + "Discount" + "\n" + "VAT Exclusive" + "\n" + "VAT(5%)" + "\n" + "VAT Inclusive" + "\n" + Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\n" + "Balance";
                        ss11 = cls.decimals(dtotal) + "\n" + Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][9].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Billprint.dt_data.Rows[0][13].ToString();
                        cnt34 = 5;
                    }
                    else
                    {
                        // Tax bill without discount: VAT Exclusive is net minus VAT, e.g. 105.00 -
                        // 5.00 = 100.00, and three lines print before the tax table.
                        labels = "VAT Exclusive" + "\n" + "VAT(5%)" + "\n" + "VAT Inclusive" + "\n" + Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\n" + "Balance";
                        ss11 = cls.decimals(Convert.ToDecimal(Billprint.dt_data.Rows[0][11].ToString()) - Convert.ToDecimal(Billprint.dt_data.Rows[0][10].ToString())).Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Billprint.dt_data.Rows[0][13].ToString();
                        cnt34 = 3;
                    }
                }
                else
                {
                    // Bill without tax: with a discount all five lines print here, without one all
                    // three do, so nothing is left for after the table.
                    if (Convert.ToDecimal(Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(Billprint.dt_data.Rows[0][14]));
                        labels = "Total" + "\n" + "Discount" + "\n" + "Net Amount" + "\n" + Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\n" + "Balance";
                        ss11 = cls.decimals(dtotal) + "\n" + Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Billprint.dt_data.Rows[0][13].ToString();
                        cnt34 = 5;
                    }
                    else
                    {

                        labels = "Net Amount" + "\n" + Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\n" + "Balance";
                        ss11 = Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Billprint.dt_data.Rows[0][13].ToString();
                        cnt34 = 3;
                    }

                }



                // A split payment puts two names and two amounts on separate lines, adding one
                // line to each list so labels and values stay paired.
                lines1 = labels.Split('\n');
                lines2 = ss11.Split('\n');
                itemrowcnt = 0;

                foreach (string line in lines1)
                {
                    // Prints each of the first cnt34 label and value pairs at x 130 and 230,
                    // pairing lines by position.
                    if (arraycnt == itemrowcnt && arrcnt < cnt34)
                    {
                        if (Convert.ToString(line) != "")
                        {
                            nh1 = TextRenderer.MeasureText(line, printFontitem, amt);

                            tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(line, printFontitem, Brushes.Black, 130, tokeny - 45, new StringFormat());

                            tst = lines2[arrcnt];
                            if (tst.Length == 5)
                            {
                                tst = " " + tst;
                            }

                            nh1 = TextRenderer.MeasureText(tst, printFontitem, amt);

                            tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(tst, printFontitem, Brushes.Black, 230, tokeny - 45, new StringFormat());

                            cnt22++;
                            itemrowcnt++;
                            total++;
                        }
                        arrcnt++;
                    }

                    if (total == 200)
                    {
                        total = 0;
                        ev.HasMorePages = true;
                        break;
                    }
                    arraycnt++;
                }
                cutsts = 1;
            }

            // For tax bills, a table of tax code, taxable value, VAT and net per category from
            // columns 18 to 21.
            if (Home.taxsts == "TAX")
            {
                #region[Bill Print Tax Details]

                nh1 = TextRenderer.MeasureText("Tax Code", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Tax Code", printFontitem, Brushes.Black, 0, tokeny - 45, new StringFormat());

                nh1 = TextRenderer.MeasureText("Taxable Amount", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Taxable Amt", printFontitem, Brushes.Black, 80, tokeny - 45, new StringFormat());

                nh1 = TextRenderer.MeasureText("VAT Amt", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("VAT Amt", printFontitem, Brushes.Black, 170, tokeny - 45, new StringFormat());

                nh1 = TextRenderer.MeasureText("Net Amt", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Net Amt", printFontitem, Brushes.Black, 230, tokeny - 45, new StringFormat());
                total++;

                if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                {

                    nh1 = TextRenderer.MeasureText("الخاضع للضريبة ", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الخاضع للضريبة ", printFontitem, Brushes.Black, 80, tokeny - 45, new StringFormat());

                    nh1 = TextRenderer.MeasureText("مبلغ", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("مبلغ", printFontitem, Brushes.Black, 185, tokeny - 45, new StringFormat());

                    nh1 = TextRenderer.MeasureText("الإجمالي", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الإجمالي", printFontitem, Brushes.Black, 235, tokeny - 45, new StringFormat());
                    total++;

                    nh1 = TextRenderer.MeasureText("المبلغ ", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("المبلغ ", printFontitem, Brushes.Black, 95, tokeny - 45, new StringFormat());

                    nh1 = TextRenderer.MeasureText("الضريبة", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الضريبة", printFontitem, Brushes.Black, 180, tokeny - 45, new StringFormat());

                    nh1 = TextRenderer.MeasureText("الصافي ", printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("الصافي ", printFontitem, Brushes.Black, 240, tokeny - 45, new StringFormat());
                    total++;
                }

                nh1 = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, tokeny - 45, new StringFormat());

                total++;

                // Each column text ends with a newline, so splitting gives an empty last element
                // and a blank row at the bottom of the table.
                string[] aa = Billprint.dt_data.Rows[0][18].ToString().Split('\n');
                string[] bb = Billprint.dt_data.Rows[0][19].ToString().Split('\n');
                string[] cc = Billprint.dt_data.Rows[0][20].ToString().Split('\n');
                string[] cc1 = Billprint.dt_data.Rows[0][21].ToString().Split('\n');

                arraycnt = 0;

                foreach (string nn in aa)
                {
                    nh1 = TextRenderer.MeasureText(nn, printFontitem, amt);
                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(nn, printFontitem, Brushes.Black, 15, tokeny - 48, new StringFormat());

                    nh1 = TextRenderer.MeasureText(bb[arraycnt], printFontitem, amt);
                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(bb[arraycnt], printFontitem, Brushes.Black, 100, tokeny - 48, new StringFormat());

                    nh1 = TextRenderer.MeasureText(cc[arraycnt], printFontitem, amt);
                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(cc[arraycnt], printFontitem, Brushes.Black, 180, tokeny - 48, new StringFormat());

                    nh1 = TextRenderer.MeasureText(cc1[arraycnt], printFontitem, amt);
                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(cc1[arraycnt], printFontitem, Brushes.Black, 240, tokeny - 48, new StringFormat());

                    total++;
                    arraycnt++;
                }


                nh1 = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, amt);

                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, tokeny - 70, new StringFormat());

                #endregion
            }
            total++;

            // Remaining label and value pairs after the first cnt34, drawn at x 150 and 230; with
            // printoption[9,1] "TRUE" an extra caption line follows Balance.
            lines2 = ss11.Split('\n');
            itemrowcnt = arraycnt = arrcnt = 0;

            foreach (string line in lines1)
            {
                if (arraycnt > cnt34 - 1)
                {
                    if (Convert.ToString(line) != "")
                    {
                        nh1 = TextRenderer.MeasureText(line, printFontitem, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(line, printFontitem, Brushes.Black, 150, tokeny - 70, new StringFormat());

                        tst = lines2[arraycnt];
                        if (tst.Length == 5)
                        {
                            tst = " " + tst;
                        }

                        nh1 = TextRenderer.MeasureText(tst, printFontitem, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(tst, printFontitem, Brushes.Black, 230, tokeny - 70, new StringFormat());

                        cnt22++;
                        itemrowcnt++;
                        total++;

                        if (Home.printoption[9, 1].ToString().Trim() == "TRUE")
                        {
                            if (Convert.ToString(line) == "Balance")
                            {
                                nh1 = TextRenderer.MeasureText("المبلغ المتبقي ", printFontitem, amt);

                                tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                                ev.Graphics.DrawString("المبلغ المتبقي ", printFontitem, Brushes.Black, 150, tokeny - 70, new StringFormat());
                                total++;
                            }
                        }
                    }
                    arrcnt++;
                }

                if (total == 200)
                {
                    total = 0;
                    ev.HasMorePages = true;
                    break;
                }
                arraycnt++;
            }
            // cutsts is set here on every page that reaches this point, so the check at the end
            // stops the job after this page.
            cutsts = 1;

            // The notes from column 15: scanned quantity, outstanding balance and signature lines.
            string strmsg = Billprint.dt_data.Rows[0][15].ToString();
            lines4 = strmsg.Split('\n');
            foreach (string line in lines4)
            {
                if (Convert.ToString(line) != "")
                {

                    nh1 = TextRenderer.MeasureText(line, printFontitem, amt);

                    tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(line, printFontitem, Brushes.Black, 0, tokeny - 70, new StringFormat());
                    total++;
                }

            }
            total++;
                // Footer lines from printerconfig.txt: long lines split at 30 characters like the
                // address, short lines centred on 14 cells, e.g. 8 characters drawn at x 100.
                string engsalutation = Billprint.dt_data.Rows[0][16].ToString().Replace("\r", "");
            lines5 = engsalutation.Split('\n');

            int qq111 = 0;

            foreach (string line in lines5)
            {
                if (Convert.ToString(line) != "")
                {
                    if (line.Length > 30)
                    {
                        qq111 = 15 - line.Length / 2;
                        if (qq111 < 0)
                        {
                            qq111 = 0;
                        }

                        strArrayprint = line.Substring(0, 30);
                        nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, qq111 * 10, tokeny - 70, new StringFormat());
                        total++;
                        qq111 = 0;

                        strArrayprint = line.Substring(30, line.Length - 30);
                        qq111 = 15 - strArrayprint.Length / 2;

                        if (qq111 < 0)
                        {
                            qq111 = 0;
                        }
                        nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, qq111 * 10, tokeny - 70, new StringFormat());
                        total++;
                    }
                    else
                    {

                        strArrayprint = line;
                        qq111 = 14 - line.Length / 2;
                        if (qq111 < 0)
                        {
                            qq111 = 0;
                        }
                        nh1 = TextRenderer.MeasureText(strArrayprint, printFontaddress, amt);

                        tokeny = topMargin + (total * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(strArrayprint, printFontaddress, Brushes.Black, qq111 * 10, tokeny - 70, new StringFormat());
                        total++;
                    }
                }
            }

            // Clears HasMorePages, overriding any page break requested above.
            if (cutsts == 1)
            {
                ev.HasMorePages = false;
            }


        }
    }
}
