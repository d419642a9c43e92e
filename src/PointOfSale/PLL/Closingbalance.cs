/*
 * Runs the till's closing step. The cashier types the counted closing cash on an on-screen keypad,
 * then ends either the shift or the whole business day, and the process exits afterwards. Ending a
 * shift writes the closing balance to DAYSHIFT; ending the day also closes the DAYEND row. Each
 * report is built by querying the period's sales, returns, vouchers and cash movements into two
 * DataTables, copying them into the static Dayend.dt_data and Dayend.dt_reports, and printing them
 * through printreport and pd_PrintPages. The report builders must run after shiftends, because
 * they read back the closing balance and end time it stores.
 */
namespace PointofSale.PLL
{
    using PointofSale.DAL;
    using PointofSale.PLL.Print;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Drawing.Printing;
    using System.IO;
    using System.Windows.Forms;

    /// <summary>
    /// Borderless keypad form whose state lives in fields. The float totals and DataTables are
    /// scratch storage reused by whichever report builder runs last, and qry always holds the most
    /// recent SQL text. Static members of Home supply the current day, shift, counter, user and
    /// feature switches to every method here.
    /// </summary>
    public class Closingbalance : Form
    {
        /// <summary>
        /// button1 is Done and button2 is Close. Closingbalance_Load replaces both captions, and
        /// those of btnclear and the end buttons, when Home.arabicsts is 1.
        /// </summary>
        private Button button1;
        private Button button2;
        /// <summary>
        /// Digit keys btn0 to btn9 and btndot all share the btnclick handler, which appends the
        /// pressed button's own Text to txtamount, so a key's caption is also its input value.
        /// </summary>
        private Button btn0;
        private Button btn1;
        private Button btn2;
        private Button btn3;
        private Button btn4;
        private Button btn5;
        private Button btn6;
        private Button btn7;
        private Button btn8;
        private Button btn9;
        private Button btnclear;
        /// <summary>
        /// Day-end and shift-end buttons sit on panelDAYEND and can only be pressed after submit
        /// has made that panel visible.
        /// </summary>
        private Button btndayend;
        private Button btndot;
        private Button btnshiftend;
        /// <summary>
        /// Voucher totals for the report. Receipts and payments are split into those posted to
        /// account 6, which print as the Cash rows, and all others, which print as the Bank rows.
        /// Each report build overwrites them.
        /// </summary>
        private float bankpayment;
        private float bankreceipt;
        public float bottomMargin;
        /// <summary>
        /// Sum of CASH IN rows from cashinout for the day or shift. When it is zero or negative,
        /// the Cash In detail section is left out of the report, but the value still enters the
        /// cash-in-hand sum.
        /// </summary>
        private float cashin;
        private float cashout;
        private float cashpayment;
        private float cashreceipt;
        /// <summary>
        /// Sales returns credited to account 6 (Cash SalesReturn) and to customer accounts (Credit
        /// SalesReturn). Both are netted off Total Sale, and only cashreturn is also subtracted
        /// from cash in hand.
        /// </summary>
        private float cashreturn;
        private Module cls = new Module();
        private IContainer components = null;
        private float creditreturn;
        /// <summary>
        /// Header table for the printed report, holding a single row. Columns 0 to 8 hold company,
        /// address, report title, phone, start date, start time, end date, end time and user.
        /// pd_PrintPages reads it through Dayend.dt_data at columns 0, 1, 2 and 4 to 8.
        /// </summary>
        private DataTable dayend = new DataTable();
        /// <summary>
        /// Body of the report as Particular/Amount pairs. An Amount of "X" marks a section heading,
        /// and pd_PrintPages picks its styling from that marker and from exact Particular labels,
        /// so renaming a label can change how its row prints.
        /// </summary>
        private DataTable dayendtrans = new DataTable();
        private Datalayer dl = new Datalayer();
        /// <summary>
        /// Entered closing amount minus the shift's opening balance. shiftends stores it in
        /// DAYSHIFT.DIFFERENCE.
        /// </summary>
        private float diff;
        private string dayid;
        /// <summary>
        /// restoconfig contents loaded in Closingbalance_Load. Only row 0 is read. Its columns 0,
        /// 1, 3 and 9 switch on the Category, Inhouse Account, Employee Wise and Company report
        /// sections when their text is "True", so the table needs at least one row before any
        /// report is built.
        /// </summary>
        private DataTable dtconfig = new DataTable();
        /// <summary>
        /// Margin report rows holding item name, sale amount, cost and margin, ending with a Total
        /// row. printdayend fills it only when Home.margindaysts is "True". printshiftend empties
        /// it, so shift reports never print a margin section.
        /// </summary>
        private DataTable dtmargin = new DataTable();
        /// <summary>
        /// Scratch table that is reloaded by each section before its loop: extra payment modes,
        /// inhouse modes, employees, then the bill list.
        /// </summary>
        private DataTable dtpaymode = new DataTable();
        public float HmarginX;
        public float HmarginY;
        /// <summary>
        /// Tbl_user.isdayend text for the current user. Only the exact string "True" enables the
        /// day-end button in submit.
        /// </summary>
        private string isdayend;
        private Label label1;
        public float leftMargin;
        private float linesPerPage;
        /// <summary>
        /// Shift opening balance read by shiftends. A null op_balance reads as 0 through ISNULL in
        /// its query.
        /// </summary>
        private float opbal;
        public float pageH;
        public float pageW;
        private Panel panel2;
        /// <summary>
        /// Keypad panel. submit disables it for users without day-end rights, so the amount can no
        /// longer be edited once the end options appear.
        /// </summary>
        private Panel panelbilldiscount;
        /// <summary>
        /// Holds the two end buttons and is hidden at start. While it is visible, the keypad
        /// handlers and Done/Close ignore input, which freezes the entered amount. panel2 hides it
        /// again.
        /// </summary>
        private Panel panelDAYEND;
        /// <summary>
        /// Scratch amount for the current loop item. It holds the payment mode total, inhouse type
        /// total, employee total and finally the net VAT figure, in that order.
        /// </summary>
        private float paymodesale;
        /// <summary>
        /// Created anew by each printreport call, so its PrintPage handler is attached exactly once
        /// per printed report.
        /// </summary>
        public PrintDocument pd;
        /// <summary>
        /// These fonts are assigned only inside printreport, so pd_PrintPages depends on
        /// printreport having run first.
        /// </summary>
        public Font pfont;
        /// <summary>
        /// Its line height is the row pitch for the whole printout, whatever font a given row is
        /// drawn in.
        /// </summary>
        public Font printFont;
        public Font printFontaddress;
        public Font printFontdelivery;
        public Font printFonthead;
        public Font printFontitem;
        public Font printFontmob;
        public Font printFontother;
        public Font printFontotheritem;
        /// <summary>
        /// SQL text of the most recent query. Every method overwrites it before running a query.
        /// </summary>
        private string qry;
        public float rightMargin;
        /// <summary>
        /// Gate for the shift-end print prompt in shiftends: only "Enable" asks. Load and
        /// btnshiftend set it to Enable, while btndayend copies the state from Home.shiftprintsts.
        /// </summary>
        private string shiftrptsts;
        /// <summary>
        /// Reader that printreport opens and closes over its one-line scratch text; pd_PrintPages
        /// never reads from it.
        /// </summary>
        private StreamReader streamToPrint;
        /// <summary>
        /// Vertical origin of the printout: row n is drawn at topMargin plus n times printFont's
        /// line height. No method of this class assigns it, so it keeps the float default unless
        /// set from outside.
        /// </summary>
        public float topMargin;
        /// <summary>
        /// Closing cash as text. KeyPress lets through only digits, control keys and '.', and
        /// shiftends removes commas before parsing the text.
        /// </summary>
        private TextBox txtamount;

        /// <summary>
        /// Only builds the controls; data is loaded later in the Load event.
        /// </summary>
        public Closingbalance()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Ends the business day. After confirmation it looks for a shift still open elsewhere. If
        /// none is found, it stamps DAYEND closed, closes this shift through shiftends, optionally
        /// prints the day-end report and terminates the process. The order matters: shiftends
        /// writes this shift's CL_BALANCE before printdayend sums cl_balance for the day, so
        /// swapping the two would leave this shift out of the printed closing balance.
        /// </summary>
        private void btndayend_Click(object sender, EventArgs e)
        {
            // Whether shiftends will offer the shift report depends on Home.shiftprintsts. Any
            // value other than "Enable" suppresses that prompt during day end.
            if (Home.shiftprintsts == "Enable")
            {
                this.shiftrptsts = "Enable";
            }
            else
            {
                this.shiftrptsts = "Disable";
            }
            // Any answer other than Yes returns without touching the database, and the form stays
            // open.
            if (this.cls.Question_msg("Do you want to Day end?", "") == DialogResult.Yes)
            {
                // The open-shift query matches status 'O' rows where both counter and branch
                // differ from this till's Home values.
                this.qry = "select dayid from dayshift where status ='O' and counter <>'" + Home.counter + "' and branch <>'" + Home.location + "'";
                // A nonzero intscalar result blocks the day end and leaves the form open. The
                // message is placed in the static Warning.txt before the dialog is created.
                if (this.dl.intscalar(this.qry) != 0)
                {
                    Warning.txt = "Shift opened in another Counter";
                    Warning warning = new Warning();
                    warning.ShowDialog();
                    warning.Close();
                }
                else
                {
                    // ENDDATE is stored as MM/dd/yyyy HH:mm:ss text. The printed end date and time
                    // come from DateTime.Now in printdayend, not from this column.
                    this.qry = "update DAYEND set ENDDATE='" + DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss") + "',ENDTIME='" + DateTime.Now.ToString("h:mm:ss") + "' ,status='C' where dayid='" + Home.dayid + "'";
                    this.dl.excQry(this.qry);
                    // Closing the shift here also resets Home.cashierin, and it may print the
                    // shift report before the day-end prompt appears.
                    this.shiftends();
                    string text = "Do you want to Print Dayend?";
                    string muscle = "Print";
                    DialogResult result = this.cls.Question_msg(text, muscle);
                    if (result == DialogResult.Yes)
                    {
                        this.printdayend();
                    }
                    // Environment.Exit ends the whole process straight after the form closes, so a
                    // finished day end always leaves the application.
                    base.Close();
                    Environment.Exit(0);
                }
            }
        }

        /// <summary>
        /// Ends only this shift. It always allows the shift print prompt, then saves the closing
        /// balance through shiftends and terminates the process. The DAYEND row is left open, so a
        /// later day end can still close it.
        /// </summary>
        private void btnshiftend_Click(object sender, EventArgs e)
        {
            this.shiftrptsts = "Enable";
            if (this.cls.Question_msg("Do you want to Shift end?", "") == DialogResult.Yes)
            {
                this.shiftends();
                base.Close();
                Environment.Exit(0);
            }
        }

        /// <summary>
        /// Backspace key that drops the last character. Empty text is skipped because Remove at
        /// index -1 would throw. The key is ignored once panelDAYEND is visible.
        /// </summary>
        private void btnclear_Click(object sender, EventArgs e)
        {
            if ((this.txtamount.Text != "") && !this.panelDAYEND.Visible)
            {
                this.txtamount.Text = this.txtamount.Text.Remove(this.txtamount.Text.Length - 1);
            }
        }

        /// <summary>
        /// Shared handler for every digit key and the dot key. A second '.' is refused, so "12.5"
        /// followed by '.' stays "12.5"; digits are always appended while the keypad is live.
        /// </summary>
        private void btnclick(object sender, EventArgs e)
        {
            Button button = sender as Button;
            if (!this.panelDAYEND.Visible)
            {
                if (button.Text == ".")
                {
                    if (!this.txtamount.Text.Contains("."))
                    {
                        this.txtamount.Text = this.txtamount.Text + button.Text;
                    }
                }
                else
                {
                    this.txtamount.Text = this.txtamount.Text + button.Text;
                }
            }
        }

        /// <summary>
        /// Done: empty input becomes "0", then the text is rewritten through cls.decimals before
        /// submit shows the end options. The reformatted text is what shiftends later parses and
        /// stores.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            if (!this.panelDAYEND.Visible)
            {
                if (this.txtamount.Text == "")
                {
                    this.txtamount.Text = "0";
                }
                this.txtamount.Text = this.cls.decimals(Convert.ToDecimal(this.txtamount.Text));
                this.submit();
            }
        }

        /// <summary>
        /// Close is ignored while panelDAYEND is visible. Escape, handled in
        /// Closingbalance_KeyDown, still closes the form at that point.
        /// </summary>
        private void button2_Click(object sender, EventArgs e)
        {
            if (!this.panelDAYEND.Visible)
            {
                base.Close();
            }
        }

        /// <summary>
        /// KeyPreview is on, so Escape reaches this handler even when txtamount has focus. It
        /// closes the form without saving anything, whether or not the end panel is showing.
        /// </summary>
        private void Closingbalance_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                base.Close();
            }
        }

        /// <summary>
        /// Loads restoconfig into dtconfig, which both report builders read at row 0. It also
        /// empties the amount and sets the shift print gate to Enable.
        /// </summary>
        private void Closingbalance_Load(object sender, EventArgs e)
        {
            this.qry = "select * from restoconfig";
            this.dtconfig = this.dl.dts(this.qry);
            this.txtamount.Text = "";
            this.shiftrptsts = "Enable";
            // When Home.arabicsts is 1, the captions of the title and five buttons are swapped for
            // the texts below. Any other value keeps the English captions set in
            // InitializeComponent.
            if (Home.arabicsts == 1)
            {
                this.label1.Text = "الرصيد الختامي";
                this.btndayend.Text = "نهاية اليوم";
                this.btnshiftend.Text = "نهاية التحول";
                this.button1.Text = "منجز";
                this.button2.Text = "أغلق";
                this.btnclear.Text = "واضح";
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It builds the keypad inside panelbilldiscount, the amount box and
        /// title, and the hidden panelDAYEND with the two end buttons and panel2. It also wires
        /// every digit key and the dot key to btnclick, and turns on KeyPreview so the form sees
        /// Escape first.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(Closingbalance));
            this.panelbilldiscount = new Panel();
            this.button2 = new Button();
            this.button1 = new Button();
            this.btnclear = new Button();
            this.btndot = new Button();
            this.btn0 = new Button();
            this.btn3 = new Button();
            this.btn2 = new Button();
            this.btn1 = new Button();
            this.btn6 = new Button();
            this.btn5 = new Button();
            this.btn4 = new Button();
            this.btn9 = new Button();
            this.btn8 = new Button();
            this.btn7 = new Button();
            this.label1 = new Label();
            this.txtamount = new TextBox();
            this.panelDAYEND = new Panel();
            this.panel2 = new Panel();
            this.btnshiftend = new Button();
            this.btndayend = new Button();
            this.panelbilldiscount.SuspendLayout();
            this.panelDAYEND.SuspendLayout();
            base.SuspendLayout();
            this.panelbilldiscount.BorderStyle = BorderStyle.FixedSingle;
            this.panelbilldiscount.Controls.Add(this.button2);
            this.panelbilldiscount.Controls.Add(this.button1);
            this.panelbilldiscount.Controls.Add(this.btnclear);
            this.panelbilldiscount.Controls.Add(this.btndot);
            this.panelbilldiscount.Controls.Add(this.btn0);
            this.panelbilldiscount.Controls.Add(this.btn3);
            this.panelbilldiscount.Controls.Add(this.btn2);
            this.panelbilldiscount.Controls.Add(this.btn1);
            this.panelbilldiscount.Controls.Add(this.btn6);
            this.panelbilldiscount.Controls.Add(this.btn5);
            this.panelbilldiscount.Controls.Add(this.btn4);
            this.panelbilldiscount.Controls.Add(this.btn9);
            this.panelbilldiscount.Controls.Add(this.btn8);
            this.panelbilldiscount.Controls.Add(this.btn7);
            this.panelbilldiscount.Location = new Point(13, 0x3f);
            this.panelbilldiscount.Name = "panelbilldiscount";
            this.panelbilldiscount.Size = new Size(0x121, 0x145);
            this.panelbilldiscount.TabIndex = 0x125;
            this.button2.BackColor = Color.IndianRed;
            this.button2.BackgroundImage = (Image)manager.GetObject("button2.BackgroundImage");
            this.button2.BackgroundImageLayout = ImageLayout.Stretch;
            this.button2.FlatAppearance.BorderSize = 0;
            this.button2.FlatStyle = FlatStyle.Flat;
            this.button2.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.button2.ForeColor = SystemColors.ButtonHighlight;
            this.button2.Location = new Point(0x94, 260);
            this.button2.Name = "button2";
            this.button2.Size = new Size(0x7b, 0x37);
            this.button2.TabIndex = 0x12d;
            this.button2.Text = "Close";
            this.button2.UseVisualStyleBackColor = false;
            this.button2.Click += new EventHandler(this.button2_Click);
            this.button1.BackColor = Color.LightSeaGreen;
            this.button1.BackgroundImage = (Image) manager.GetObject("button1.BackgroundImage");
            this.button1.BackgroundImageLayout = ImageLayout.Stretch;
            this.button1.FlatAppearance.BorderSize = 0;
            this.button1.FlatStyle = FlatStyle.Flat;
            this.button1.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.button1.ForeColor = SystemColors.ButtonHighlight;
            this.button1.Location = new Point(0x11, 260);
            this.button1.Name = "button1";
            this.button1.Size = new Size(0x7a, 0x37);
            this.button1.TabIndex = 300;
            this.button1.Text = "Done";
            this.button1.UseVisualStyleBackColor = false;
            this.button1.Click += new EventHandler(this.button1_Click);
            this.btnclear.BackColor = SystemColors.ControlDarkDark;
            this.btnclear.BackgroundImage = (Image) manager.GetObject("btnclear.BackgroundImage");
            this.btnclear.BackgroundImageLayout = ImageLayout.Stretch;
            this.btnclear.FlatAppearance.BorderSize = 0;
            this.btnclear.FlatStyle = FlatStyle.Flat;
            this.btnclear.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnclear.ForeColor = SystemColors.ButtonHighlight;
            this.btnclear.Location = new Point(0xbf, 0xc4);
            this.btnclear.Name = "btnclear";
            this.btnclear.Size = new Size(80, 0x37);
            this.btnclear.TabIndex = 0x129;
            this.btnclear.Text = "C";
            this.btnclear.UseVisualStyleBackColor = false;
            this.btnclear.Click += new EventHandler(this.btnclear_Click);
            this.btndot.BackColor = SystemColors.ControlDarkDark;
            this.btndot.BackgroundImage = (Image) manager.GetObject("btndot.BackgroundImage");
            this.btndot.BackgroundImageLayout = ImageLayout.Stretch;
            this.btndot.FlatAppearance.BorderSize = 0;
            this.btndot.FlatStyle = FlatStyle.Flat;
            this.btndot.Font = new Font("Microsoft Sans Serif", 15.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btndot.ForeColor = SystemColors.ButtonHighlight;
            this.btndot.Location = new Point(0x69, 0xc4);
            this.btndot.Name = "btndot";
            this.btndot.Size = new Size(80, 0x37);
            this.btndot.TabIndex = 0x128;
            this.btndot.Text = ".";
            this.btndot.UseVisualStyleBackColor = false;
            this.btndot.Click += new EventHandler(this.btnclick);
            this.btn0.BackColor = SystemColors.ControlDarkDark;
            this.btn0.BackgroundImage = (Image) manager.GetObject("btn0.BackgroundImage");
            this.btn0.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn0.FlatAppearance.BorderSize = 0;
            this.btn0.FlatStyle = FlatStyle.Flat;
            this.btn0.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn0.ForeColor = SystemColors.ButtonHighlight;
            this.btn0.Location = new Point(0x11, 0xc4);
            this.btn0.Name = "btn0";
            this.btn0.Size = new Size(80, 0x37);
            this.btn0.TabIndex = 0x127;
            this.btn0.Text = "0";
            this.btn0.UseVisualStyleBackColor = false;
            this.btn0.Click += new EventHandler(this.btnclick);
            this.btn3.BackColor = SystemColors.ControlDarkDark;
            this.btn3.BackgroundImage = (Image) manager.GetObject("btn3.BackgroundImage");
            this.btn3.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn3.FlatAppearance.BorderSize = 0;
            this.btn3.FlatStyle = FlatStyle.Flat;
            this.btn3.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn3.ForeColor = SystemColors.ButtonHighlight;
            this.btn3.Location = new Point(0xbf, 0x89);
            this.btn3.Name = "btn3";
            this.btn3.Size = new Size(80, 0x37);
            this.btn3.TabIndex = 0x126;
            this.btn3.Text = "3";
            this.btn3.UseVisualStyleBackColor = false;
            this.btn3.Click += new EventHandler(this.btnclick);
            this.btn2.BackColor = SystemColors.ControlDarkDark;
            this.btn2.BackgroundImage = (Image) manager.GetObject("btn2.BackgroundImage");
            this.btn2.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn2.FlatAppearance.BorderSize = 0;
            this.btn2.FlatStyle = FlatStyle.Flat;
            this.btn2.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn2.ForeColor = SystemColors.ButtonHighlight;
            this.btn2.Location = new Point(0x69, 0x89);
            this.btn2.Name = "btn2";
            this.btn2.Size = new Size(80, 0x37);
            this.btn2.TabIndex = 0x125;
            this.btn2.Text = "2";
            this.btn2.UseVisualStyleBackColor = false;
            this.btn2.Click += new EventHandler(this.btnclick);
            this.btn1.BackColor = SystemColors.ControlDarkDark;
            this.btn1.BackgroundImage = (Image) manager.GetObject("btn1.BackgroundImage");
            this.btn1.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn1.FlatAppearance.BorderSize = 0;
            this.btn1.FlatStyle = FlatStyle.Flat;
            this.btn1.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn1.ForeColor = SystemColors.ButtonHighlight;
            this.btn1.Location = new Point(0x11, 0x89);
            this.btn1.Name = "btn1";
            this.btn1.Size = new Size(80, 0x37);
            this.btn1.TabIndex = 0x124;
            this.btn1.Text = "1";
            this.btn1.UseVisualStyleBackColor = false;
            this.btn1.Click += new EventHandler(this.btnclick);
            this.btn6.BackColor = SystemColors.ControlDarkDark;
            this.btn6.BackgroundImage = (Image) manager.GetObject("btn6.BackgroundImage");
            this.btn6.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn6.FlatAppearance.BorderSize = 0;
            this.btn6.FlatStyle = FlatStyle.Flat;
            this.btn6.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn6.ForeColor = SystemColors.ButtonHighlight;
            this.btn6.Location = new Point(0xbf, 0x4e);
            this.btn6.Name = "btn6";
            this.btn6.Size = new Size(80, 0x37);
            this.btn6.TabIndex = 0x123;
            this.btn6.Text = "6";
            this.btn6.UseVisualStyleBackColor = false;
            this.btn6.Click += new EventHandler(this.btnclick);
            this.btn5.BackColor = SystemColors.ControlDarkDark;
            this.btn5.BackgroundImage = (Image) manager.GetObject("btn5.BackgroundImage");
            this.btn5.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn5.FlatAppearance.BorderSize = 0;
            this.btn5.FlatStyle = FlatStyle.Flat;
            this.btn5.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn5.ForeColor = SystemColors.ButtonHighlight;
            this.btn5.Location = new Point(0x69, 0x4e);
            this.btn5.Name = "btn5";
            this.btn5.Size = new Size(80, 0x37);
            this.btn5.TabIndex = 290;
            this.btn5.Text = "5";
            this.btn5.UseVisualStyleBackColor = false;
            this.btn5.Click += new EventHandler(this.btnclick);
            this.btn4.BackColor = SystemColors.ControlDarkDark;
            this.btn4.BackgroundImage = (Image) manager.GetObject("btn4.BackgroundImage");
            this.btn4.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn4.FlatAppearance.BorderSize = 0;
            this.btn4.FlatStyle = FlatStyle.Flat;
            this.btn4.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn4.ForeColor = SystemColors.ButtonHighlight;
            this.btn4.Location = new Point(0x11, 0x4f);
            this.btn4.Name = "btn4";
            this.btn4.Size = new Size(80, 0x37);
            this.btn4.TabIndex = 0x121;
            this.btn4.Text = "4";
            this.btn4.UseVisualStyleBackColor = false;
            this.btn4.Click += new EventHandler(this.btnclick);
            this.btn9.BackColor = SystemColors.ControlDarkDark;
            this.btn9.BackgroundImage = (Image) manager.GetObject("btn9.BackgroundImage");
            this.btn9.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn9.FlatAppearance.BorderSize = 0;
            this.btn9.FlatStyle = FlatStyle.Flat;
            this.btn9.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn9.ForeColor = SystemColors.ButtonHighlight;
            this.btn9.Location = new Point(0xbf, 20);
            this.btn9.Name = "btn9";
            this.btn9.Size = new Size(80, 0x37);
            this.btn9.TabIndex = 0x120;
            this.btn9.Text = "9";
            this.btn9.UseVisualStyleBackColor = false;
            this.btn9.Click += new EventHandler(this.btnclick);
            this.btn8.BackColor = SystemColors.ControlDarkDark;
            this.btn8.BackgroundImage = (Image) manager.GetObject("btn8.BackgroundImage");
            this.btn8.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn8.FlatAppearance.BorderSize = 0;
            this.btn8.FlatStyle = FlatStyle.Flat;
            this.btn8.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn8.ForeColor = SystemColors.ButtonHighlight;
            this.btn8.Location = new Point(0x69, 20);
            this.btn8.Name = "btn8";
            this.btn8.Size = new Size(80, 0x37);
            this.btn8.TabIndex = 0x11f;
            this.btn8.Text = "8";
            this.btn8.UseVisualStyleBackColor = false;
            this.btn8.Click += new EventHandler(this.btnclick);
            this.btn7.BackColor = SystemColors.ControlDarkDark;
            this.btn7.BackgroundImage = (Image) manager.GetObject("btn7.BackgroundImage");
            this.btn7.BackgroundImageLayout = ImageLayout.Stretch;
            this.btn7.FlatAppearance.BorderSize = 0;
            this.btn7.FlatStyle = FlatStyle.Flat;
            this.btn7.Font = new Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btn7.ForeColor = SystemColors.ButtonHighlight;
            this.btn7.Location = new Point(0x11, 20);
            this.btn7.Name = "btn7";
            this.btn7.Size = new Size(80, 0x37);
            this.btn7.TabIndex = 0x11e;
            this.btn7.Text = "7";
            this.btn7.UseVisualStyleBackColor = false;
            this.btn7.Click += new EventHandler(this.btnclick);
            this.label1.AutoSize = true;
            this.label1.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.label1.Location = new Point(0x59, 9);
            this.label1.Name = "label1";
            this.label1.Size = new Size(0x8a, 20);
            this.label1.TabIndex = 0x122;
            this.label1.Text = "Closing Balance";
            this.txtamount.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.txtamount.Location = new Point(13, 0x1f);
            this.txtamount.Name = "txtamount";
            this.txtamount.Size = new Size(0x121, 0x1a);
            this.txtamount.TabIndex = 0x121;
            this.txtamount.Click += new EventHandler(this.txtamount_Click);
            this.txtamount.KeyDown += new KeyEventHandler(this.txtamount_KeyDown);
            this.txtamount.KeyPress += new KeyPressEventHandler(this.txtamount_KeyPress);
            this.panelDAYEND.BackColor = Color.SteelBlue;
            this.panelDAYEND.Controls.Add(this.panel2);
            this.panelDAYEND.Controls.Add(this.btnshiftend);
            this.panelDAYEND.Controls.Add(this.btndayend);
            this.panelDAYEND.Location = new Point(7, 0x97);
            this.panelDAYEND.Name = "panelDAYEND";
            this.panelDAYEND.Size = new Size(0x127, 0x67);
            this.panelDAYEND.TabIndex = 0x126;
            this.panelDAYEND.Visible = false;
            this.panel2.BackColor = Color.Transparent;
            this.panel2.BackgroundImage = (Image) manager.GetObject("panel2.BackgroundImage");
            this.panel2.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel2.Location = new Point(0xf8, 3);
            this.panel2.Name = "panel2";
            this.panel2.Size = new Size(0x2b, 0x1b);
            this.panel2.TabIndex = 4;
            this.panel2.Click += new EventHandler(this.panel2_Click);
            this.btnshiftend.BackColor = Color.FromArgb(0xc0, 0x40, 0);
            this.btnshiftend.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnshiftend.ForeColor = Color.White;
            this.btnshiftend.Location = new Point(0x99, 0x24);
            this.btnshiftend.Name = "btnshiftend";
            this.btnshiftend.Size = new Size(0x7d, 0x2f);
            this.btnshiftend.TabIndex = 3;
            this.btnshiftend.Text = "SHIFT END";
            this.btnshiftend.UseVisualStyleBackColor = false;
            this.btnshiftend.Click += new EventHandler(this.btnshiftend_Click);
            this.btndayend.BackColor = Color.FromArgb(0xc0, 0x40, 0);
            this.btndayend.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btndayend.ForeColor = Color.White;
            this.btndayend.Location = new Point(3, 0x24);
            this.btndayend.Name = "btndayend";
            this.btndayend.Size = new Size(0x7d, 0x2f);
            this.btndayend.TabIndex = 2;
            this.btndayend.Text = "DAY END";
            this.btndayend.UseVisualStyleBackColor = false;
            this.btndayend.Click += new EventHandler(this.btndayend_Click);
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.InactiveCaption;
            base.ClientSize = new Size(320, 0x19b);
            base.Controls.Add(this.panelDAYEND);
            base.Controls.Add(this.panelbilldiscount);
            base.Controls.Add(this.label1);
            base.Controls.Add(this.txtamount);
            base.FormBorderStyle = FormBorderStyle.None;
            base.KeyPreview = true;
            base.Name = "Closingbalance";
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Closingbalance";
            base.Load += new EventHandler(this.Closingbalance_Load);
            base.KeyDown += new KeyEventHandler(this.Closingbalance_KeyDown);
            this.panelbilldiscount.ResumeLayout(false);
            this.panelDAYEND.ResumeLayout(false);
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        /// <summary>
        /// Back arrow on the end panel: hides panelDAYEND, which makes keypad input live again. If
        /// submit disabled panelbilldiscount, it stays disabled, so such a user can go back but
        /// cannot edit the amount.
        /// </summary>
        private void panel2_Click(object sender, EventArgs e)
        {
            this.panelDAYEND.Visible = false;
        }

        /// <summary>
        /// Draws the whole report on one page from Dayend.dt_data, Dayend.dt_reports and dtmargin.
        /// The running counter num sets each row's y as topMargin plus num times printFont's line
        /// height, so each num++ moves down one row and an extra num++ leaves a blank line.
        /// </summary>
        private void pd_PrintPages(object sender, PrintPageEventArgs ev)
        {
            string[] strArray = new string[2];
            int num = 0;
            float y = 0f;
            string s = "";
            this.linesPerPage = 6.768f;
            Size proposedSize = new Size(int.MaxValue, int.MinValue);
            num = 0;
            // Company name, roughly centred: x is (12 - length/2) * 10, clamped at 0. A
            // 10-character name gives 12 - 5 = 7, drawn at x 70. A 30-character name gives -3,
            // clamped to x 0.
            s = Dayend.dt_data.Rows[0][0].ToString();
            int num3 = 12 - (s.Length / 2);
            if (num3 < 0)
            {
                num3 = 0;
            }
            Size size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
            // Heading rows still use printFont's height for spacing, so a larger heading font does
            // not push later rows down.
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, (float)(num3 * 10), y, new StringFormat());
            num++;
            // The address is split into lines on '\n' after dropping '\r', and empty pieces are
            // skipped. Lines of up to 30 characters are centred with (15 - length/2) * 10.
            s = Dayend.dt_data.Rows[0][1].ToString().Replace("\r", "");
            char[] separator = new char[] { '\n' };
            strArray = s.Split(separator);
            foreach (string str2 in strArray)
            {
                if ((str2 != null) && (str2 != ""))
                {
                    if (str2.Length <= 30)
                    {
                        s = str2;
                        num3 = 15 - (str2.Length / 2);
                        if (num3 < 0)
                        {
                            num3 = 0;
                        }
                        size2 = TextRenderer.MeasureText(s, this.printFontaddress, proposedSize);
                        y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(s, this.printFontaddress, Brushes.Black, (float)(num3 * 10), y, new StringFormat());
                        num++;
                    }
                    else
                    {
                        // Longer lines print in two pieces, each centred on its own. For a
                        // 40-character line, 15 - 20 clamps to 0, so the first 30 characters go at
                        // x 0; the remaining 10 give 15 - 5 = 10, at x 100. The second piece is
                        // printed whole, however long it is.
                        num3 = 15 - (str2.Length / 2);
                        if (num3 < 0)
                        {
                            num3 = 0;
                        }
                        s = str2.Substring(0, 30);
                        size2 = TextRenderer.MeasureText(s, this.printFontaddress, proposedSize);
                        y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(s, this.printFontaddress, Brushes.Black, (float)(num3 * 10), y, new StringFormat());
                        num++;
                        num3 = 0;
                        s = str2.Substring(30, str2.Length - 30);
                        num3 = 15 - (s.Length / 2);
                        if (num3 < 0)
                        {
                            num3 = 0;
                        }
                        size2 = TextRenderer.MeasureText(s, this.printFontaddress, proposedSize);
                        y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(s, this.printFontaddress, Brushes.Black, (float)(num3 * 10), y, new StringFormat());
                        num++;
                    }
                }
            }
            // Report title from header column 2, drawn at a fixed x of 70 in the heading font.
            s = Dayend.dt_data.Rows[0][2].ToString().Replace("\r", "");
            size2 = TextRenderer.MeasureText(s, this.printFontaddress, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, (float)70f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("----------------------------------------------------", this.printFonthead, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
            num++;
            // Labels go at leftMargin and values at a fixed x of 90 on the same row, because num
            // only advances after the value is drawn.
            size2 = TextRenderer.MeasureText("Start Date ", this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Start Date ", this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
            // Header columns 4 to 8 supply the start date, start time, end date, end time and user
            // values for these five rows.
            s = Dayend.dt_data.Rows[0][4].ToString();
            size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)90f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("Start Time ", this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Start Time ", this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
            s = Dayend.dt_data.Rows[0][5].ToString();
            size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)90f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("End Date ", this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("End Date ", this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
            s = Dayend.dt_data.Rows[0][6].ToString();
            size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)90f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("End Time ", this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("End Time ", this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
            s = Dayend.dt_data.Rows[0][7].ToString();
            size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)90f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("User ", this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("User ", this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
            s = Dayend.dt_data.Rows[0][8].ToString();
            size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)90f, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("Particulars                              Amount ", this.printFonthead, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            // Column header row for the body. The amounts below are drawn from x 220.
            ev.Graphics.DrawString("Particulars                              Amount", this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
            num++;
            size2 = TextRenderer.MeasureText("----------------------------------------------------", this.printFonthead, proposedSize);
            y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
            num++;
            // Each dt_reports row prints in one of three styles. An Amount of "X" makes a section
            // heading: a blank line, the Particular in the heading font, then a dash line beneath
            // it.
            for (int i = 0; i < Dayend.dt_reports.Rows.Count; i++)
            {
                if (Dayend.dt_reports.Rows[i][1].ToString() == "X")
                {
                    num++;
                    s = Dayend.dt_reports.Rows[i][0].ToString();
                    size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
                    num++;
                    s = "----------------------------------------------------";
                    size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
                    num++;
                }
                else if (((Dayend.dt_reports.Rows[i][0].ToString() == "Total") || (Dayend.dt_reports.Rows[i][0].ToString() == "Total Sale")) || (((((Dayend.dt_reports.Rows[i][0].ToString() == "Grand Total") || (Dayend.dt_reports.Rows[i][0].ToString() == "Cash in Hand")) || ((Dayend.dt_reports.Rows[i][0].ToString() == "Opening Cash") || (Dayend.dt_reports.Rows[i][0].ToString() == "Cash Balance"))) || (Dayend.dt_reports.Rows[i][0].ToString() == "Closing Balance")) || (Dayend.dt_reports.Rows[i][0].ToString() == "Difference")))
                {
                    // Rows whose Particular exactly equals one of the listed total or balance
                    // labels print in the heading font, with the amount at x 220. "Total Sale"
                    // gets a dash line above it first.
                    if (Dayend.dt_reports.Rows[i][0].ToString() == "Total Sale")
                    {
                        s = "----------------------------------------------------";
                        size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                        y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
                        num++;
                    }
                    s = Dayend.dt_reports.Rows[i][0].ToString();
                    size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, this.leftMargin, y, new StringFormat());
                    s = Dayend.dt_reports.Rows[i][1].ToString();
                    size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, (float)220f, y, new StringFormat());
                    num++;
                }
                else
                {
                    // Any other row prints label and amount in printFontother. Continuation rows
                    // from split cash-in/out descriptions have a DBNull amount, whose ToString is
                    // empty, so nothing shows in their amount column.
                    s = Dayend.dt_reports.Rows[i][0].ToString();
                    size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, this.leftMargin, y, new StringFormat());
                    s = Dayend.dt_reports.Rows[i][1].ToString();
                    size2 = TextRenderer.MeasureText(s, this.printFontother, proposedSize);
                    y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(s, this.printFontother, Brushes.Black, (float)220f, y, new StringFormat());
                    num++;
                }
            }
            // The margin section appears only when dtmargin has rows, which happens only after
            // printdayend with Home.margindaysts "True". The two num++ leave a gap before the
            // title.
            if (this.dtmargin.Rows.Count > 0)
            {
                num++;
                num++;
                s = "MARGIN REPORT";
                size2 = TextRenderer.MeasureText(s, this.printFonthead, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(s, this.printFonthead, Brushes.Black, (float)70f, y, new StringFormat());
                num++;
                size2 = TextRenderer.MeasureText("----------------------------------------------------", this.printFonthead, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                // Dash lines here are raised 5 units above their row so they sit closer to the
                // text above.
                ev.Graphics.DrawString("----------------------------------------------------", this.printFonthead, Brushes.Black, this.leftMargin, y - 5f, new StringFormat());
                num++;
                // Column headers at leftMargin, 110, 170 and 230 line up with the x positions used
                // for the item rows below.
                size2 = TextRenderer.MeasureText("Item", this.printFontaddress, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Item", this.printFontaddress, Brushes.Black, this.leftMargin, y, new StringFormat());
                size2 = TextRenderer.MeasureText("S.AMT", this.printFontaddress, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("S.AMT", this.printFontaddress, Brushes.Black, (float)110f, y, new StringFormat());
                size2 = TextRenderer.MeasureText("P.COST", this.printFontaddress, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("P.COST", this.printFontaddress, Brushes.Black, (float)170f, y, new StringFormat());
                size2 = TextRenderer.MeasureText("MRG", this.printFontaddress, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("MRG", this.printFontaddress, Brushes.Black, (float)230f, y, new StringFormat());
                num++;
                size2 = TextRenderer.MeasureText("----------------------------------------------------", this.printFonthead, proposedSize);
                y = this.topMargin + (num * this.printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", this.printFonthead, Brushes.Black, this.leftMargin, y - 5f, new StringFormat());
                num++;
                string str5 = "";
                if (this.dtmargin.Rows.Count > 0)
                {
                    // Every row except the last is an item, because printdayend appends the Total
                    // row last. These rows advance y directly instead of recomputing it from num,
                    // continuing down from the last header row, and draw at x 0 rather than
                    // leftMargin.
                    for (int j = 0; j < (this.dtmargin.Rows.Count - 1); j++)
                    {
                        string str6 = this.dtmargin.Rows[j][0].ToString();
                        string str7 = this.dtmargin.Rows[j][1].ToString();
                        string str8 = this.dtmargin.Rows[j][2].ToString();
                        str5 = this.dtmargin.Rows[j][3].ToString();
                        size2 = TextRenderer.MeasureText(str6, this.pfont, proposedSize);
                        y += this.printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str6, this.pfont, Brushes.Black, 0f, y, new StringFormat());
                        size2 = TextRenderer.MeasureText(str7, this.pfont, proposedSize);
                        ev.Graphics.DrawString(str7, this.pfont, Brushes.Black, (float)110f, y, new StringFormat());
                        size2 = TextRenderer.MeasureText(str8, this.pfont, proposedSize);
                        ev.Graphics.DrawString(str8, this.pfont, Brushes.Black, (float)170f, y, new StringFormat());
                        size2 = TextRenderer.MeasureText(str5, this.pfont, proposedSize);
                        ev.Graphics.DrawString(str5, this.pfont, Brushes.Black, (float)230f, y, new StringFormat());
                        num++;
                    }
                    size2 = TextRenderer.MeasureText("----------------------------------------------------", this.printFonthead, proposedSize);
                    y += this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("----------------------------------------------------", this.printFonthead, Brushes.Black, this.leftMargin, y - 5f, new StringFormat());
                    num++;
                    // Total row: the label is drawn as the literal "Total", and only columns 1 to
                    // 3 of the last dtmargin row are read.
                    string str9 = this.dtmargin.Rows[this.dtmargin.Rows.Count - 1][1].ToString();
                    string str10 = this.dtmargin.Rows[this.dtmargin.Rows.Count - 1][2].ToString();
                    str5 = this.dtmargin.Rows[this.dtmargin.Rows.Count - 1][3].ToString();
                    size2 = TextRenderer.MeasureText("Total", this.printFontother, proposedSize);
                    y += this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("Total", this.printFontother, Brushes.Black, 0f, y, new StringFormat());
                    size2 = TextRenderer.MeasureText(str9, this.printFontother, proposedSize);
                    ev.Graphics.DrawString(str9, this.printFontother, Brushes.Black, (float)110f, y, new StringFormat());
                    size2 = TextRenderer.MeasureText(str10, this.printFontother, proposedSize);
                    ev.Graphics.DrawString(str10, this.printFontother, Brushes.Black, (float)170f, y, new StringFormat());
                    size2 = TextRenderer.MeasureText(str5, this.printFontother, proposedSize);
                    ev.Graphics.DrawString(str5, this.printFontother, Brushes.Black, (float)230f, y, new StringFormat());
                    num++;
                }
            }
            // Always a single page; no further PrintPage call follows this one.
            ev.HasMorePages = false;
        }

        /// <summary>
        /// Builds the day-end report for Home.dayid across all shifts and counters, then prints it.
        /// Sections follow a fixed order: payment modes, returns, optional inhouse accounts,
        /// vouchers, cash in/out, optional product, category, company and employee breakdowns, VAT,
        /// optional bill list, the cash reconciliation, and finally the optional margin table.
        /// </summary>
        private void printdayend()
        {
            // num is the next row index in dayendtrans. Every Rows.Add is followed by filling
            // Rows[num] and then num++. Skipping an increment would write into the previous row
            // and leave the new one blank.
            int num = 0;
            // Columns are rebuilt on each call because dayend and dayendtrans are shared with
            // printshiftend.
            this.dayend.Rows.Clear();
            this.dayend.Columns.Clear();
            this.dayend.Columns.Add("Company", typeof(string));
            this.dayend.Columns.Add("Address", typeof(string));
            this.dayend.Columns.Add("Header", typeof(string));
            this.dayend.Columns.Add("Phone", typeof(string));
            this.dayend.Columns.Add("Start Date", typeof(string));
            this.dayend.Columns.Add("Start Time", typeof(string));
            this.dayend.Columns.Add("End Date", typeof(string));
            this.dayend.Columns.Add("End Time", typeof(string));
            this.dayend.Columns.Add("Cashier", typeof(string));
            this.dayend.Columns.Add("Total Sale", typeof(string));
            this.dayend.Columns.Add("Discount", typeof(string));
            this.dayend.Columns.Add("Grand Total", typeof(string));
            this.dayend.Columns.Add("Closing Balance", typeof(string));
            this.dayend.Columns.Add("Difference", typeof(string));
            this.dayendtrans.Rows.Clear();
            this.dayendtrans.Columns.Clear();
            this.dayendtrans.Columns.Add("Particular", typeof(string));
            this.dayendtrans.Columns.Add("Amount", typeof(string));
            DataTable table = new DataTable();
            // The header takes the first TblCompany row: its name, its address, and Tel and Mob
            // joined by a space.
            this.qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            table = this.dl.dts(this.qry);
            // The header row is added empty and then filled cell by cell, so the column order must
            // match the Add calls above.
            this.dayend.Rows.Add(new object[0]);
            this.dayend.Rows[0][0] = table.Rows[0][0];
            this.dayend.Rows[0][1] = table.Rows[0][1];
            this.dayend.Rows[0][2] = "DAY END REPORT";
            this.dayend.Rows[0][3] = table.Rows[0][3] + " " + table.Rows[0][4];
            // The start date and time come from the DAYEND start, while the end date and time are
            // the moment of printing.
            this.qry = "select STARTDATE from DAYEND where dayid='" + Home.dayid + "'";
            string s = this.dl.excScalar(this.qry);
            DateTime time = Convert.ToDateTime(s);
            this.dayend.Rows[0][4] = time.ToString("dd/MM/yyyy");
            // A Home.sysUIFormat containing "H" selects 24-hour time; otherwise 12-hour time with
            // an AM/PM designator is used.
            if (Home.sysUIFormat.Contains("H"))
            {
                this.dayend.Rows[0][5] = time.ToString("H:mm:ss");
            }
            else
            {
                this.dayend.Rows[0][5] = time.ToString("h:mm:ss tt");
            }
            this.dayend.Rows[0][6] = DateTime.Now.ToString("dd/MM/yyyy");
            if (Home.sysUIFormat.Contains("H"))
            {
                this.dayend.Rows[0][7] = DateTime.Now.ToString("H:mm:ss");
            }
            else
            {
                this.dayend.Rows[0][7] = DateTime.Now.ToString("h:mm:ss tt");
            }
            this.dayend.Rows[0][8] = Home.username;
            // num2 and num3 sum the opening and closing balances over every shift of the day.
            // ISNULL makes a day with no shifts parse as 0.
            this.qry = "select ISNULL(sum(cast( op_balance as float)),0) from DAYSHIFT where dayid='" + Home.dayid + "'";
            float num2 = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast( cl_balance as float)),0) from DAYSHIFT where dayid='" + Home.dayid + "'";
            float num3 = float.Parse(this.dl.excScalar(this.qry));
            // Cash sale is uncancelled Sale debits on account 6 linked to the day's sales. Credit
            // sale below is Sale debits on accounts whose cust_vend is Customer or Vendor.
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and s.dayid ='" + Home.dayid + "'";
            float num4 = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer'  or ac.cust_vend='Vendor') and t.dr_cr='D' and s.dayid ='" + Home.dayid + "'";
            float num5 = float.Parse(this.dl.excScalar(this.qry));
            // Accumulators: num11 is cash in hand, num12 is the sales total across payment modes,
            // num10 is the inhouse total and num15 is the employee total.
            float num9 = 0f;
            float num10 = num9;
            float num11 = num9;
            float num12 = num9;
            float num15 = num9;
            this.dayendtrans.Rows.Add(new object[0]);
            // Section heading rows carry "X" in Amount so that pd_PrintPages draws them as
            // headings.
            this.dayendtrans.Rows[num][0] = "Paymode Wise";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Sale";
            // Amounts are formatted by cls.decimals and then stripped of commas before being
            // stored as text.
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num4)).Replace(",", "");
            num11 += num4;
            num12 += num4;
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Credit Sale";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num5)).Replace(",", "");
            num12 += num5;
            num++;
            // Extra payment modes are the tbl_paymod_master rows with id above '3'; each becomes
            // one row under the cash and credit lines.
            this.qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id >'3'";
            this.dtpaymode = this.dl.dts(this.qry);
            for (int i = 0; i < this.dtpaymode.Rows.Count; i++)
            {
                // If the mode's posting ledger is shared by more than one mode (ledger 0
                // excluded), ledger debits alone cannot tell the modes apart. The figure is then
                // the mode's netamount in Tbl_salesdetails plus ledger debits whose narration
                // equals the mode name. Otherwise it is all Sale debits on that ledger for the
                // day.
                this.qry = "select count(*) from tbl_paymod_master where Post_Ledger_id='" + this.dtpaymode.Rows[i][1] + "' and Post_Ledger_id<>'0'";
                int num18 = this.dl.intscalar(this.qry);
                if (num18 > 1)
                {
                    this.qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where dayid='" + Home.dayid + "' and paymode='" + this.dtpaymode.Rows[i][0] + "' and cancel_flg=''";
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    object[] objArray1 = new object[] { "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='", this.dtpaymode.Rows[i][1], "' and t.narration='", this.dtpaymode.Rows[i][2], "' and dr_cr='D' and s.dayid ='", Home.dayid, "'" };
                    this.qry = string.Concat(objArray1);
                    this.paymodesale += float.Parse(this.dl.excScalar(this.qry));
                }
                else
                {
                    object[] objArray2 = new object[] { "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='", this.dtpaymode.Rows[i][1], "' and dr_cr='D' and s.dayid ='", Home.dayid, "'" };
                    this.qry = string.Concat(objArray2);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = this.dtpaymode.Rows[i][2];
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                // Every mode's amount is added to num12, but none is added to cash in hand.
                num12 += this.paymodesale;
                num++;
            }
            // Total of cash, credit and the extra modes, before returns.
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Total";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num12)).Replace(",", "");
            num++;
            // Returns are credits (dr_cr 'C') on Sales Return vouchers. Cash returns use account
            // 6; credit returns use Customer accounts only.
            this.cashreturn = this.creditreturn = 0f;
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and s.dayid ='" + Home.dayid + "'";
            this.cashreturn = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C' and s.dayid ='" + Home.dayid + "'";
            this.creditreturn = float.Parse(this.dl.excScalar(this.qry));
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Sales Return";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash SalesReturn";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashreturn)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Credit SalesReturn";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.creditreturn)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Total";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(this.cashreturn + this.creditreturn))).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            // Total Sale nets returns off num12. For example, sales of 1000 with returns of 40 and
            // 10 print 950.
            this.dayendtrans.Rows[num][0] = "Total Sale";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num12 - (this.cashreturn + this.creditreturn)))).Replace(",", "");
            num++;
            // The inhouse section is built when restoconfig column 1 is "True". It covers every
            // mode except ids 2 and 3, summed from the inhouse table by typeid equal to the mode's
            // Post_Ledger_id.
            if (Convert.ToString(this.dtconfig.Rows[0][1]) == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Inhouse Account";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id <>'3' and id<>'2'";
                this.dtpaymode = this.dl.dts(this.qry);
                for (int j = 0; j < this.dtpaymode.Rows.Count; j++)
                {
                    object[] objArray3 = new object[] { "select ISNULL(sum(cast(amount as float)),0) from inhouse where dayid ='", Home.dayid, "' and typeid='", this.dtpaymode.Rows[j][1], "'" };
                    this.qry = string.Concat(objArray3);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    this.dayendtrans.Rows.Add(new object[0]);
                    this.dayendtrans.Rows[num][0] = "Inhouse Account " + this.dtpaymode.Rows[j][2].ToString();
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                    // Only modes posted to ledger 6 add to cash in hand; every mode adds to the
                    // inhouse total.
                    if (Convert.ToInt32(this.dtpaymode.Rows[j][1].ToString()) == 6)
                    {
                        num11 += this.paymodesale;
                    }
                    num10 += this.paymodesale;
                    num++;
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num10)).Replace(",", "");
                num++;
            }
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Voucher Entry";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            // Receipts settled against other documents, that is those listed in
            // Tbl_receiptagainstdetails, are excluded. The rest are split by whether the debit
            // account is 6.
            this.qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt=6 and dayid='" + Home.dayid + "'  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            this.cashreceipt = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt<>6 and dayid='" + Home.dayid + "'  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            this.bankreceipt = float.Parse(this.dl.excScalar(this.qry));
            // Payments are split the same way, on the credit account.
            this.qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt=6 and dayid='" + Home.dayid + "'";
            this.cashpayment = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt<>6 and dayid='" + Home.dayid + "'";
            this.bankpayment = float.Parse(this.dl.excScalar(this.qry));
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Receipt";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashreceipt)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Bank Receipt";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.bankreceipt)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Payment";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashpayment)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Bank Payment";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.bankpayment)).Replace(",", "");
            num++;
            // Cash In details appear only when their total is positive. A description longer than
            // 24 characters is split: the first 24 characters go on the amount row and the rest on
            // an extra row with no amount. A 30-character description yields rows of 24 and 6
            // characters.
            this.qry = "select ISNULL(SUM(cast(amount as float)),0) from cashinout where dayid='" + Home.dayid + "' and type='CASH IN'";
            this.cashin = float.Parse(this.dl.excScalar(this.qry));
            DataTable table2 = new DataTable();
            string str2 = "";
            if (this.cashin > 0f)
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Cash In";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "select description,amount from cashinout where dayid='" + Home.dayid + "' and type='CASH IN'";
                table2 = this.dl.dts(this.qry);
                for (int k = 0; k < table2.Rows.Count; k++)
                {
                    this.dayendtrans.Rows.Add(new object[0]);
                    str2 = table2.Rows[k][0].ToString();
                    if (str2.Length > 24)
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[k][0].ToString().Substring(0, 24);
                        str2 = str2.Substring(24, str2.Length - 24);
                    }
                    else
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[k][0];
                        str2 = "";
                    }
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(table2.Rows[k][1])).Replace(",", "");
                    num++;
                    if (str2 != "")
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = str2;
                        num++;
                    }
                }
            }
            // Cash Out mirrors Cash In, using type 'CASH OUT'.
            this.qry = "select ISNULL(SUM(cast(amount as float)),0) from cashinout where dayid='" + Home.dayid + "' and type='CASH OUT'";
            this.cashout = float.Parse(this.dl.excScalar(this.qry));
            if (this.cashout > 0f)
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Cash Out";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "select description,amount from cashinout where dayid='" + Home.dayid + "' and type='CASH OUT'";
                table2 = this.dl.dts(this.qry);
                for (int m = 0; m < table2.Rows.Count; m++)
                {
                    this.dayendtrans.Rows.Add(new object[0]);
                    str2 = table2.Rows[m][0].ToString();
                    if (str2.Length > 24)
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[m][0].ToString().Substring(0, 24);
                        str2 = str2.Substring(24, str2.Length - 24);
                    }
                    else
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[m][0];
                        str2 = "";
                    }
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(table2.Rows[m][1])).Replace(",", "");
                    num++;
                    if (str2 != "")
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = str2;
                        num++;
                    }
                }
            }
            float num20 = 0f;
            // The product breakdown is built when Home.displayitem is "True". For each item with
            // positive sales that day, the amount is its sales minus its uncancelled returns, and
            // num20 totals them.
            if (Home.displayitem == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "PRODUCT WISE";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table3 = new DataTable();
                this.qry = "SELECT distinct b.Name,ISNULL(sum(cast(a.netamount as float)),0),b.id FROM Tbl_salemaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesdetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='" + Home.dayid + "' and sd.cancel_flg='' group by b.Name,b.id";
                table3 = this.dl.dts(this.qry);
                for (int n = 0; n < table3.Rows.Count; n++)
                {
                    // Items whose summed sales are zero or negative get no row, so their returns
                    // are not shown either.
                    if (float.Parse(table3.Rows[n][1].ToString()) > 0f)
                    {
                        object[] objArray4 = new object[] { "select ISNULL(sum(cast(a.netamount as float)),0) FROM Tbl_salesreturnmaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesreturndetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='", Home.dayid, "' and sd.cancel_sts='' and a.item_id='", table3.Rows[n][2], "'" };
                        this.qry = string.Concat(objArray4);
                        float num21 = float.Parse(this.dl.excScalar(this.qry));
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table3.Rows[n][0];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(float.Parse(table3.Rows[n][1].ToString()) - num21))).Replace(",", "");
                        num20 += float.Parse(table3.Rows[n][1].ToString()) - num21;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            // num20 is reset before each optional breakdown so that every section's Total covers
            // only its own rows.
            num20 = 0f;
            // The category breakdown is built when restoconfig column 0 is "True". It covers
            // categories with Id above 1, lists only those with positive uncancelled sales, and
            // totals those listed.
            if (Convert.ToString(this.dtconfig.Rows[0][0]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "CATEGORY";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table4 = new DataTable();
                this.qry = "SELECT Id,Name  FROM item_category WHERE ID >1 ";
                table4 = this.dl.dts(this.qry);
                for (int num23 = 0; num23 < table4.Rows.Count; num23++)
                {
                    float num24 = 0f;
                    object[] objArray5 = new object[] { "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='", Home.dayid, "'  and im.category='", table4.Rows[num23][0], "' and sd.cancel_flg=''" };
                    this.qry = string.Concat(objArray5);
                    num24 = float.Parse(this.dl.excScalar(this.qry));
                    if (num24 > 0f)
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table4.Rows[num23][1];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num24)).Replace(",", "");
                        num20 += num24;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            num20 = 0f;
            // The company breakdown is switched by restoconfig column 9 and follows the same rules
            // as categories: Id above 1, positive sales only.
            if (Convert.ToString(this.dtconfig.Rows[0][9]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "COMPANY";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table5 = new DataTable();
                this.qry = "SELECT Id,Name  FROM item_company  WHERE ID >1 ";
                table5 = this.dl.dts(this.qry);
                for (int num25 = 0; num25 < table5.Rows.Count; num25++)
                {
                    float num26 = 0f;
                    object[] objArray6 = new object[] { "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='", Home.dayid, "'  and im.COMPANY='", table5.Rows[num25][0], "'  and sd.cancel_flg='' " };
                    this.qry = string.Concat(objArray6);
                    num26 = float.Parse(this.dl.excScalar(this.qry));
                    if (num26 > 0f)
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table5.Rows[num25][1];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num26)).Replace(",", "");
                        num20 += num26;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            // The employee breakdown is switched by restoconfig column 3. It lists every employee
            // with id above 1, including those with zero sales, unlike the category and company
            // sections.
            if (Convert.ToString(this.dtconfig.Rows[0][3]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "EMPLOYEE WISE";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "SELECT id,name FROM tbl_employee WHERE ID>1";
                this.dtpaymode = this.dl.dts(this.qry);
                for (int num27 = 0; num27 < this.dtpaymode.Rows.Count; num27++)
                {
                    object[] objArray7 = new object[] { "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where Salesman='", this.dtpaymode.Rows[num27][0], "' and dayid='", Home.dayid, "'  and cancel_flg=''" };
                    this.qry = string.Concat(objArray7);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    this.dayendtrans.Rows.Add(new object[0]);
                    this.dayendtrans.Rows[num][0] = this.dtpaymode.Rows[num27][1].ToString();
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                    num15 += this.paymodesale;
                    num++;
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num15)).Replace(",", "");
                num++;
            }
            // VAT section: tax on the day's uncancelled sales minus tax on uncancelled returns,
            // under a fixed "5% VAT AMOUNT" label.
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "VAT AMOUNT";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            this.qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salemaster as a join Tbl_salesdetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + Home.dayid + "'  and b.cancel_flg=''";
            this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salesreturnmaster as a join Tbl_salesreturndetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + Home.dayid + "'  and b.cancel_sts=''";
            this.paymodesale -= float.Parse(this.dl.excScalar(this.qry));
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "5% VAT AMOUNT";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
            num++;
            // The bill list is switched on just by Billwise.txt existing in the application
            // folder; its content is never read. Each row carries a sale's sno and netamount.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Billwise.txt")))
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Bill Wise";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "select sno,netamount from Tbl_salesdetails where dayid ='" + Home.dayid + "'";
                this.dtpaymode = this.dl.dts(this.qry);
                decimal billtotal = 0m;
                for (int num28 = 0; num28 < this.dtpaymode.Rows.Count; num28++)
                {
                    this.dayendtrans.Rows.Add(new object[0]);
                    this.dayendtrans.Rows[num][0] = this.dtpaymode.Rows[num28][0].ToString();
                    // Commas are removed before Convert.ToDecimal, and billtotal is kept in
                    // decimal rather than float.
                    decimal billamount = Convert.ToDecimal(this.dtpaymode.Rows[num28][1].ToString().Replace(",", ""));
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(billamount);
                    billtotal += billamount;
                    num++;
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(billtotal).Replace(",", "");
                num++;
            }
            // Cash in hand is cash sales and the cash inhouse amounts gathered above, plus cash
            // receipts, minus cash payments and cash returns, plus cash in, minus cash out. With a
            // 500 cash sale, 100 receipt, 50 payment, 20 return, 30 in and 10 out, it gives 550.
            num11 += ((this.cashreceipt - this.cashpayment) - this.cashreturn) + (this.cashin - this.cashout);
            // The dash row has no "X" and no listed label, so it prints in the plain style like a
            // data row.
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "-------------------------------------------";
            this.dayendtrans.Rows[num][1] = "-----------";
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash in Hand";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num11)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Opening Cash";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num2)).Replace(",", "");
            num++;
            // Cash Balance adds the opening cash, and Difference is the closing balance minus that
            // sum. With 550 in hand, 200 opening and 700 closing, the rows read 750 and -50.
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Balance";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num11 + num2))).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Closing Balance";
            // Closing Balance is the day's cl_balance sum, which includes this shift because
            // btndayend runs shiftends first.
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num3)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Difference";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num3 - (num11 + num2)))).Replace(",", "");
            num++;
            // Margin table for the day, built when Home.margindaysts is "True". It has one row per
            // item sold, kept in dtmargin rather than dayendtrans so that pd_PrintPages can print
            // it in its own columns.
            if (Home.margindaysts == "True")
            {
                int num30 = 0;
                DataTable table6 = new DataTable();
                DataTable table7 = new DataTable();
                // Distinct items on the day's uncancelled sales. The extra joins to company,
                // category, sub category and group are left joins and do not remove items.
                this.qry = "select distinct item_id,im.Name    from Tbl_salemaster as s left join tbl_item_master as im on s.item_id=im.Id left join item_company as com on im.company=com.Id  left join item_category as cat on im.category=cat.Id left join tbl_item_sub_cat subcat on im.sub_category=subcat.Id left join tblitem_group as grp on grp.Id=im.grp left join Tbl_salesdetails as sd on sd.Transactionid=s.Transactionid   where sd.cancel_flg='' and (sd.dayid='" + Home.dayid + "')";
                DataTable table8 = new DataTable();
                table8 = this.dl.dts(this.qry);
                this.dtmargin.Columns.Clear();
                this.dtmargin.Rows.Clear();
                this.dtmargin.Columns.Add("Product Name", typeof(string));
                this.dtmargin.Columns.Add("Amount", typeof(string));
                this.dtmargin.Columns.Add("Cost", typeof(string));
                this.dtmargin.Columns.Add("Margin", typeof(string));
                double num31 = 0.0;
                double num33 = 0.0;
                double num34 = 0.0;
                for (int num35 = 0; num35 < table8.Rows.Count; num35++)
                {
                    double num36;
                    // The cost cut-off is the day's start date, read back from the header row and
                    // reformatted as MM/dd/yyyy for the queries.
                    s = Convert.ToDateTime(this.dayend.Rows[0][4]).ToString("dd/MM/yyyy");
                    // Average purchase cost inputs: Opening Stock, Purchase and TradeDeal amounts
                    // and base quantities in the current financial year up to the cut-off, less
                    // purchase returns up to the same date.
                    object[] objArray8 = new object[] { "select   ISNULL( SUM(cast( amount    as float)),0),ISNULL( SUM(cast( baseqty     as float)),0) from Tbl_itemtransactionlog  where item ='", table8.Rows[num35][0], "' and cancelsts ='' and fyid='", Home.fyid, "' and (trans_type='Opening Stock' or trans_type='Purchase' or trans_type='TradeDeal') and date <='", Convert.ToDateTime(s).ToString("MM/dd/yyyy"), "' and cancelsts ='' " };
                    this.qry = string.Concat(objArray8);
                    table6 = this.dl.dts(this.qry);
                    double num38 = double.Parse(table6.Rows[0][0].ToString());
                    double num39 = double.Parse(table6.Rows[0][1].ToString());
                    objArray8 = new object[] { "select   ISNULL( SUM(cast( amount    as float)),0),ISNULL( SUM(cast( mainqty     as float)),0) from Tbl_purchasereturnmaster as a join Tbl_puchasereturndetails as b on a.Transactionid  =b.Transactionid where a.invoice_date <= '", Convert.ToDateTime(s).ToString("MM/dd/yyyy"), "' and item_id ='", table8.Rows[num35][0], "' and b.cancel_sts =''" };
                    this.qry = string.Concat(objArray8);
                    table6 = this.dl.dts(this.qry);
                    double num40 = double.Parse(table6.Rows[0][0].ToString());
                    double num41 = double.Parse(table6.Rows[0][1].ToString());
                    // Unit cost is net purchase amount over net purchase quantity. For example,
                    // 1000 for 100 units less a 100 return of 10 units gives 900 / 90 = 10. When
                    // the net amount is 0, the price comes instead from cls.calcunitprice for the
                    // unit returned by cls.baseunit.
                    if ((num38 - num40) != 0.0)
                    {
                        num36 = (num38 - num40) / (num39 - num41);
                    }
                    else
                    {
                        int unit = this.cls.baseunit(Convert.ToInt32(table8.Rows[num35][0]));
                        num36 = this.cls.calcunitprice(unit, Convert.ToInt32(table8.Rows[num35][0]), "", 0, "P", table8.Rows[num35][1].ToString());
                    }
                    double num42 = 0.0;
                    double num43 = num42;
                    double num44 = num42;
                    double num45 = num42;
                    double num46 = num42;
                    objArray8 = new object[] { "select ISNULL( SUM(cast( netvalue    as float)),0),ISNULL( SUM(cast( mainqty     as float)),0) from Tbl_salemaster as a join Tbl_salesdetails as b on a.Transactionid  =b.Transactionid where dayid='", Home.dayid, "'  and item_id ='", table8.Rows[num35][0], "' and b.cancel_flg =''" };
                    this.qry = string.Concat(objArray8);
                    table7 = this.dl.dts(this.qry);
                    // These aggregates return one row with ISNULL defaults, so the values read
                    // here are 0 when an item had no sales or returns.
                    if (table7.Rows.Count > 0)
                    {
                        num46 = double.Parse(table7.Rows[0][0].ToString());
                        num45 = double.Parse(table7.Rows[0][1].ToString());
                    }
                    objArray8 = new object[] { "select ISNULL( SUM(cast( netvalue    as float)),0),ISNULL( SUM(cast( mainqty     as float)),0) from Tbl_salesreturnmaster as a join Tbl_salesreturndetails as b on a.Transactionid  =b.Transactionid where dayid='", Home.dayid, "'  and item_id ='", table8.Rows[num35][0], "' and b.cancel_sts =''" };
                    this.qry = string.Concat(objArray8);
                    table7 = this.dl.dts(this.qry);
                    if (table7.Rows.Count > 0)
                    {
                        num44 = double.Parse(table7.Rows[0][0].ToString());
                        num43 = double.Parse(table7.Rows[0][1].ToString());
                    }
                    // Sales value and quantity are netted of returns. Cost is net quantity times
                    // unit cost, and margin is value minus cost. With 200 net sales, 15 net units
                    // and a unit cost of 10, cost is 150 and margin is 50.
                    double num47 = num46 - num44;
                    num45 -= num43;
                    double num48 = num45 * num36;
                    num34 += num48;
                    // Margin is rounded through cls.decimals before it is summed, so the Total
                    // margin adds rounded values while the sales and cost totals add unrounded
                    // ones.
                    double num49 = double.Parse(this.cls.decimals(Convert.ToDecimal((double)(num47 - num48))));
                    num33 += num49;
                    num31 += num47;
                    // Rows are addressed by the loop index. This works because dtmargin was
                    // emptied above and gains exactly one row per item.
                    this.dtmargin.Rows.Add(new object[0]);
                    this.dtmargin.Rows[num35][0] = table8.Rows[num35][1];
                    this.dtmargin.Rows[num35][1] = this.cls.decimals(Convert.ToDecimal(num47));
                    this.dtmargin.Rows[num35][2] = this.cls.decimals(Convert.ToDecimal(num48));
                    this.dtmargin.Rows[num35][3] = this.cls.decimals(Convert.ToDecimal(num49));
                    num30++;
                }
                // The Total row goes at index num30, the count of item rows. pd_PrintPages relies
                // on it being the last row.
                if (this.dtmargin.Rows.Count > 0)
                {
                    this.dtmargin.Rows.Add(new object[0]);
                    this.dtmargin.Rows[num30][0] = "Total";
                    this.dtmargin.Rows[num30][1] = this.cls.decimals(Convert.ToDecimal(num31));
                    this.dtmargin.Rows[num30][2] = this.cls.decimals(Convert.ToDecimal(num34));
                    this.dtmargin.Rows[num30][3] = this.cls.decimals(Convert.ToDecimal(num33));
                    num30++;
                }
            }
            // Hands the tables over through the static Dayend tables. Their rows are cleared first
            // so that Merge does not append to an earlier report.
            Dayend.dt_data.Rows.Clear();
            Dayend.dt_reports.Rows.Clear();
            Dayend.dt_data.Merge(this.dayend);
            Dayend.dt_reports.Merge(this.dayendtrans);
            this.printreport();
        }

        /// <summary>
        /// Prints whatever was last copied into Dayend.dt_data and Dayend.dt_reports. It creates a
        /// fresh PrintDocument, sets the fonts pd_PrintPages uses, zero margins and the printer
        /// named on the first line of printerconfig.txt, then calls Print, which raises
        /// pd_PrintPages. Any exception inside the outer try is shown in a message box instead of
        /// propagating, so the caller continues to close and exit.
        /// </summary>
        private void printreport()
        {
            string printerSettings = "";
            // The path is ".txt" in the application folder. It is overwritten with one empty line
            // and reopened as streamToPrint, which the finally block closes.
            printerSettings = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".txt");
            StreamWriter writer = new StreamWriter(printerSettings);
            writer.WriteLine("");
            writer.Close();
            this.pd = new PrintDocument();
            try
            {
                this.streamToPrint = new StreamReader(printerSettings);
                try
                {
                    this.printFontotheritem = new Font("Times New Roman", 9f, FontStyle.Bold);
                    this.printFonthead = new Font("Arial", 12f, FontStyle.Bold);
                    this.printFontaddress = new Font("Lucida Console", 10f, FontStyle.Regular);
                    this.printFont = new Font("Lucida Console", 13f, FontStyle.Regular);
                    this.printFontother = new Font("Calibri", 11f, FontStyle.Regular);
                    this.printFontitem = new Font("Calibri", 10f, FontStyle.Bold);
                    this.pfont = new Font("Times New Roman", 10f, FontStyle.Regular);
                    this.pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                    // Only the first line is used, with newline characters removed. An empty file
                    // gives a null line, whose exception ends in the catch below.
                    StreamReader reader = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                    string printerName = reader.ReadLine();
                    printerName = printerName.Replace("\n", "");
                    reader.Close();
                    string str3 = this.dl.excScalar(this.qry);
                    this.pd.PrinterSettings.PrinterName = printerName;
                    // The handler is attached to the new pd, so each call prints the report once.
                    this.pd.PrintPage += new PrintPageEventHandler(this.pd_PrintPages);
                    this.pd.Print();
                }
                finally
                {
                    this.streamToPrint.Close();
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show(exception.Message);
            }
        }

        /// <summary>
        /// Builds the shift report for Home.shiftid on Home.counter. It mirrors printdayend, but
        /// each query is narrowed by shift and, in most sections, by counter or location. Its start
        /// and end times come from the DAYSHIFT row that shiftends has just closed, so it must run
        /// after that update. It empties dtmargin, so no margin section prints.
        /// </summary>
        private void printshiftend()
        {
            this.dtmargin.Columns.Clear();
            this.dtmargin.Rows.Clear();
            int num = 0;
            this.dayend.Rows.Clear();
            this.dayend.Columns.Clear();
            this.dayend.Columns.Add("Company", typeof(string));
            this.dayend.Columns.Add("Address", typeof(string));
            this.dayend.Columns.Add("Header", typeof(string));
            this.dayend.Columns.Add("Phone", typeof(string));
            this.dayend.Columns.Add("Start Date", typeof(string));
            this.dayend.Columns.Add("Start Time", typeof(string));
            this.dayend.Columns.Add("End Date", typeof(string));
            this.dayend.Columns.Add("End Time", typeof(string));
            this.dayend.Columns.Add("Cashier", typeof(string));
            this.dayend.Columns.Add("Total Sale", typeof(string));
            this.dayend.Columns.Add("Discount", typeof(string));
            this.dayend.Columns.Add("Grand Total", typeof(string));
            this.dayend.Columns.Add("Closing Balance", typeof(string));
            this.dayend.Columns.Add("Difference", typeof(string));
            this.dayendtrans.Rows.Clear();
            this.dayendtrans.Columns.Clear();
            this.dayendtrans.Columns.Add("Particular", typeof(string));
            this.dayendtrans.Columns.Add("Amount", typeof(string));
            DataTable table = new DataTable();
            this.qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            table = this.dl.dts(this.qry);
            this.dayend.Rows.Add(new object[0]);
            this.dayend.Rows[0][0] = table.Rows[0][0];
            this.dayend.Rows[0][1] = table.Rows[0][1];
            this.dayend.Rows[0][2] = "SHIFT END REPORT";
            this.dayend.Rows[0][3] = table.Rows[0][3] + " " + table.Rows[0][4];
            // starttime and endtime are read separately from the DAYSHIFT row; shiftends wrote
            // endtime just before this call.
            this.qry = "select starttime from DAYSHIFT where shiftid='" + Home.shiftid + "' and DAYID='" + Home.dayid + "' and counter='" + Home.counter + "'";
            string s = this.dl.excScalar(this.qry);
            DateTime time = Convert.ToDateTime(s);
            this.dayend.Rows[0][4] = time.ToString("dd/MM/yyyy");
            if (Home.sysUIFormat.Contains("H"))
            {
                this.dayend.Rows[0][5] = time.ToString("H:mm:ss");
            }
            else
            {
                this.dayend.Rows[0][5] = time.ToString("h:mm:ss tt");
            }
            this.qry = "select endtime from DAYSHIFT where shiftid='" + Home.shiftid + "' and DAYID='" + Home.dayid + "' and counter='" + Home.counter + "'";
            s = this.dl.excScalar(this.qry);
            time = Convert.ToDateTime(s);
            this.dayend.Rows[0][6] = time.ToString("dd/MM/yyyy");
            if (Home.sysUIFormat.Contains("H"))
            {
                this.dayend.Rows[0][7] = time.ToString("H:mm:ss");
            }
            else
            {
                this.dayend.Rows[0][7] = time.ToString("h:mm:ss tt");
            }
            this.dayend.Rows[0][8] = Home.username;
            // Opening and closing balances come from this shift's row on this counter only.
            this.qry = "select ISNULL(sum(cast( op_balance as float)),0) from DAYSHIFT where dayid='" + Home.dayid + "' and shiftid='" + Home.shiftid + "' and counter='" + Home.counter + "'";
            float num2 = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast( cl_balance as float)),0) from DAYSHIFT where dayid='" + Home.dayid + "' and shiftid='" + Home.shiftid + "' and counter='" + Home.counter + "'";
            float num3 = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and s.dayid ='" + Home.dayid + "' and s.shiftid='" + Home.shiftid + "' and s.counter='" + Home.counter + "'";
            float num4 = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer'  or ac.cust_vend='Vendor') and t.dr_cr='D' and s.dayid ='" + Home.dayid + "' and s.shiftid='" + Home.shiftid + "'  and s.counter='" + Home.counter + "'";
            float num5 = float.Parse(this.dl.excScalar(this.qry));
            float num9 = 0f;
            float num10 = num9;
            float num11 = num9;
            float num12 = num9;
            float num14 = num9;
            this.dayendtrans.Rows.Add(new object[0]);
            // The heading reads "PAYMODE" here instead of "Paymode Wise"; pd_PrintPages styles it
            // from the "X" marker, not from its text.
            this.dayendtrans.Rows[num][0] = "PAYMODE";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            num12 = 0f;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Sale";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num4)).Replace(",", "");
            num11 += num4;
            num12 += num4;
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Credit Sale";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num5)).Replace(",", "");
            num12 += num5;
            num++;
            this.qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id >'3'";
            this.dtpaymode = this.dl.dts(this.qry);
            for (int i = 0; i < this.dtpaymode.Rows.Count; i++)
            {
                this.qry = "select count(*) from tbl_paymod_master where Post_Ledger_id='" + this.dtpaymode.Rows[i][1] + "' and Post_Ledger_id<>'0'";
                int num18 = this.dl.intscalar(this.qry);
                // Same shared-ledger rule as the day report. The netamount part filters by day and
                // shift, while the ledger part also filters by counter.
                if (num18 > 1)
                {
                    this.qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where dayid='" + Home.dayid + "' and shiftid='" + Home.shiftid + "' and paymode='" + this.dtpaymode.Rows[i][0] + "' and cancel_flg=''";
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    object[] objArray1 = new object[] { "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.vch_type='Sale' and t.cancel_sts='' and ac_id='", this.dtpaymode.Rows[i][1], "' and dr_cr='D' and s.dayid ='", Home.dayid, "' and t.narration='", this.dtpaymode.Rows[i][2], "' and s.shiftid='", Home.shiftid, "'  and s.counter='", Home.counter, "'" };
                    this.qry = string.Concat(objArray1);
                    this.paymodesale += float.Parse(this.dl.excScalar(this.qry));
                }
                else
                {
                    object[] objArray2 = new object[] { "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.vch_type='Sale' and t.cancel_sts='' and ac_id='", this.dtpaymode.Rows[i][1], "' and dr_cr='D' and s.dayid ='", Home.dayid, "' and s.shiftid='", Home.shiftid, "'  and s.counter='", Home.counter, "'" };
                    this.qry = string.Concat(objArray2);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = this.dtpaymode.Rows[i][2];
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                num12 += this.paymodesale;
                num++;
            }
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Total";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num12)).Replace(",", "");
            num++;
            this.cashreturn = this.creditreturn = 0f;
            // Returns are narrowed by day, shift and counter, and otherwise use the same accounts
            // as in the day report.
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C'  and s.dayid ='" + Home.dayid + "' and s.shiftid='" + Home.shiftid + "'  and s.counter='" + Home.counter + "' ";
            this.cashreturn = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C'  and s.dayid ='" + Home.dayid + "' and s.shiftid='" + Home.shiftid + "'  and s.counter='" + Home.counter + "'";
            this.creditreturn = float.Parse(this.dl.excScalar(this.qry));
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Sales Return";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash SalesReturn";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashreturn)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Credit SalesReturn";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.creditreturn)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Total";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(this.cashreturn + this.creditreturn))).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Total Sale";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num12 - (this.cashreturn + this.creditreturn)))).Replace(",", "");
            num++;
            // The inhouse section uses the same restoconfig switch as the day report, with the
            // value trimmed before comparing.
            if (Convert.ToString(this.dtconfig.Rows[0][1]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "INHOUSE ACCOUNT";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id <>'3' and id<>'2'";
                this.dtpaymode = this.dl.dts(this.qry);
                for (int j = 0; j < this.dtpaymode.Rows.Count; j++)
                {
                    // Inhouse amounts are narrowed by shift and by Home.userid rather than by
                    // counter.
                    object[] objArray3 = new object[] { "select ISNULL(sum(cast(amount as float)),0) from inhouse where dayid ='", Home.dayid, "' and shiftid='", Home.shiftid, "' and userid='", Home.userid, "' and typeid='", this.dtpaymode.Rows[j][1], "'" };
                    this.qry = string.Concat(objArray3);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    this.dayendtrans.Rows.Add(new object[0]);
                    this.dayendtrans.Rows[num][0] = "Inhouse Account " + this.dtpaymode.Rows[j][2].ToString();
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                    if (Convert.ToInt32(this.dtpaymode.Rows[j][1].ToString()) == 6)
                    {
                        num11 += this.paymodesale;
                    }
                    num10 += this.paymodesale;
                    num++;
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num10)).Replace(",", "");
                num++;
            }
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Voucher Entry";
            this.dayendtrans.Rows[num][1] = "X";
            num++;
            // Voucher queries match the Location column against Home.counter.
            object[] objArray4 = new object[] { "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt=6 and dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "' and Location='", Home.counter, "' and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])" };
            this.qry = string.Concat(objArray4);
            this.cashreceipt = float.Parse(this.dl.excScalar(this.qry));
            objArray4 = new object[] { "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt<>6 and dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "' and Location='", Home.counter, "' and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])" };
            this.qry = string.Concat(objArray4);
            this.bankreceipt = float.Parse(this.dl.excScalar(this.qry));
            objArray4 = new object[] { "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt=6 and dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "'  and Location='", Home.counter, "'" };
            this.qry = string.Concat(objArray4);
            this.cashpayment = float.Parse(this.dl.excScalar(this.qry));
            objArray4 = new object[] { "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt<>6 and dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "'  and Location='", Home.counter, "'" };
            this.qry = string.Concat(objArray4);
            this.bankpayment = float.Parse(this.dl.excScalar(this.qry));
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Receipt";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashreceipt)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Bank Receipt";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.bankreceipt)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Payment";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.cashpayment)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Bank Payment";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.bankpayment)).Replace(",", "");
            num++;
            // Cash in and cash out are narrowed by day and shift only.
            object[] objArray5 = new object[] { "select ISNULL(SUM(cast(amount as float)),0) from cashinout where dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "' and type='CASH IN'" };
            this.qry = string.Concat(objArray5);
            this.cashin = float.Parse(this.dl.excScalar(this.qry));
            DataTable table2 = new DataTable();
            string str2 = "";
            if (this.cashin > 0f)
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Cash In";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                object[] objArray6 = new object[] { "select description,amount from cashinout where dayid='", Home.dayid, "'  and shiftid='", Home.shiftid, "' and type='CASH IN'" };
                this.qry = string.Concat(objArray6);
                table2 = this.dl.dts(this.qry);
                for (int j = 0; j < table2.Rows.Count; j++)
                {
                    this.dayendtrans.Rows.Add(new object[0]);
                    str2 = table2.Rows[j][0].ToString();
                    if (str2.Length > 24)
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[j][0].ToString().Substring(0, 24);
                        str2 = str2.Substring(24, str2.Length - 24);
                    }
                    else
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[j][0];
                        str2 = "";
                    }
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(table2.Rows[j][1])).Replace(",", "");
                    num++;
                    if (str2 != "")
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = str2;
                        num++;
                    }
                }
            }
            object[] objArray7 = new object[] { "select ISNULL(SUM(cast(amount as float)),0) from cashinout where dayid='", Home.dayid, "'  and shiftid='", Home.shiftid, "' and type='CASH OUT'" };
            this.qry = string.Concat(objArray7);
            this.cashout = float.Parse(this.dl.excScalar(this.qry));
            if (this.cashout > 0f)
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Cash Out";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                object[] objArray8 = new object[] { "select description,amount from cashinout where dayid='", Home.dayid, "'  and shiftid='", Home.shiftid, "' and type='CASH OUT'" };
                this.qry = string.Concat(objArray8);
                table2 = this.dl.dts(this.qry);
                for (int m = 0; m < table2.Rows.Count; m++)
                {
                    this.dayendtrans.Rows.Add(new object[0]);
                    str2 = table2.Rows[m][0].ToString();
                    if (str2.Length > 24)
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[m][0].ToString().Substring(0, 24);
                        str2 = str2.Substring(24, str2.Length - 24);
                    }
                    else
                    {
                        this.dayendtrans.Rows[num][0] = table2.Rows[m][0];
                        str2 = "";
                    }
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(table2.Rows[m][1])).Replace(",", "");
                    num++;
                    if (str2 != "")
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = str2;
                        num++;
                    }
                }
            }
            float num20 = 0f;
            if (Home.displayitem == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "PRODUCT WISE";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table3 = new DataTable();
                // The product breakdown filters sales and returns by day and shift, but not by
                // counter.
                objArray7 = new object[] { "SELECT distinct b.Name,ISNULL(sum(cast(a.netamount as float)),0),b.id FROM Tbl_salemaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesdetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='", Home.dayid, "' and sd.shiftid='", Home.shiftid, "' and sd.cancel_flg='' group by b.Name,b.id" };
                this.qry = string.Concat(objArray7);
                table3 = this.dl.dts(this.qry);
                for (int n = 0; n < table3.Rows.Count; n++)
                {
                    if (float.Parse(table3.Rows[n][1].ToString()) > 0f)
                    {
                        object[] objArray9 = new object[] { "select ISNULL(sum(cast(a.netamount as float)),0) FROM Tbl_salesreturnmaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesreturndetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='", Home.dayid, "' and sd.cancel_sts='' and sd.shiftid='", Home.shiftid, "' and a.item_id='", table3.Rows[n][2], "'" };
                        this.qry = string.Concat(objArray9);
                        float num21 = float.Parse(this.dl.excScalar(this.qry));
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table3.Rows[n][0];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(float.Parse(table3.Rows[n][1].ToString()) - num21))).Replace(",", "");
                        num20 += float.Parse(table3.Rows[n][1].ToString()) - num21;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            num20 = 0f;
            if (Convert.ToString(this.dtconfig.Rows[0][0]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "CATEGORY";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table4 = new DataTable();
                this.qry = "SELECT Id,Name  FROM item_category WHERE ID >1 ";
                table4 = this.dl.dts(this.qry);
                for (int num23 = 0; num23 < table4.Rows.Count; num23++)
                {
                    float num24 = 0f;
                    // Category and company sums below filter by day, shift and counter.
                    object[] objArray10 = new object[] { "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='", Home.dayid, "' and sd.shiftid='", Home.shiftid, "'  and sd.counter='", Home.counter, "'  and im.category='", table4.Rows[num23][0], "'  and sd.cancel_flg=''" };
                    this.qry = string.Concat(objArray10);
                    num24 = float.Parse(this.dl.excScalar(this.qry));
                    if (num24 > 0f)
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table4.Rows[num23][1];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num24)).Replace(",", "");
                        num20 += num24;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            num20 = 0f;
            if (Convert.ToString(this.dtconfig.Rows[0][9]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "COMPANY";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                DataTable table5 = new DataTable();
                this.qry = "SELECT Id,Name  FROM item_company  WHERE ID >1 ";
                table5 = this.dl.dts(this.qry);
                for (int num25 = 0; num25 < table5.Rows.Count; num25++)
                {
                    float num26 = 0f;
                    object[] objArray11 = new object[] { "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='", Home.dayid, "' and sd.shiftid='", Home.shiftid, "'  and sd.counter='", Home.counter, "'  and im.COMPANY='", table5.Rows[num25][0], "'  and sd.cancel_flg=''" };
                    this.qry = string.Concat(objArray11);
                    num26 = float.Parse(this.dl.excScalar(this.qry));
                    if (num26 > 0f)
                    {
                        this.dayendtrans.Rows.Add(new object[0]);
                        this.dayendtrans.Rows[num][0] = table5.Rows[num25][1];
                        this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num26)).Replace(",", "");
                        num20 += num26;
                        num++;
                    }
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num20)).Replace(",", "");
                num++;
            }
            if (Convert.ToString(this.dtconfig.Rows[0][3]).Trim() == "True")
            {
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "EMPLOYEE WISE";
                this.dayendtrans.Rows[num][1] = "X";
                num++;
                this.qry = "SELECT id,name FROM tbl_employee WHERE ID>1";
                this.dtpaymode = this.dl.dts(this.qry);
                for (int num27 = 0; num27 < this.dtpaymode.Rows.Count; num27++)
                {
                    // Employee sums filter by day, shift and counter, and every employee with id
                    // above 1 is listed.
                    object[] objArray12 = new object[] { "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where Salesman='", this.dtpaymode.Rows[num27][0], "' and dayid='", Home.dayid, "' and shiftid='", Home.shiftid, "'  and counter='", Home.counter, "'  and cancel_flg=''" };
                    this.qry = string.Concat(objArray12);
                    this.paymodesale = float.Parse(this.dl.excScalar(this.qry));
                    this.dayendtrans.Rows.Add(new object[0]);
                    this.dayendtrans.Rows[num][0] = this.dtpaymode.Rows[num27][1].ToString();
                    this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(this.paymodesale)).Replace(",", "");
                    num14 += this.paymodesale;
                    num++;
                }
                this.dayendtrans.Rows.Add(new object[0]);
                this.dayendtrans.Rows[num][0] = "Total";
                this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num14)).Replace(",", "");
                num++;
            }
            // Cash in hand uses the same formula as the day report, over this shift's figures.
            num11 += ((this.cashreceipt - this.cashpayment) - this.cashreturn) + (this.cashin - this.cashout);
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "-------------------------------------------";
            this.dayendtrans.Rows[num][1] = "-----------";
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash in Hand";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num11)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Opening Cash";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num2)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Cash Balance";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num11 + num2))).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Closing Balance";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal(num3)).Replace(",", "");
            num++;
            this.dayendtrans.Rows.Add(new object[0]);
            this.dayendtrans.Rows[num][0] = "Difference";
            this.dayendtrans.Rows[num][1] = this.cls.decimals(Convert.ToDecimal((float)(num3 - (num11 + num2)))).Replace(",", "");
            num++;
            // Dayend.dt_reports.Clear removes its rows, the same effect as the Rows.Clear used in
            // printdayend.
            Dayend.dt_data.Rows.Clear();
            Dayend.dt_reports.Clear();
            Dayend.dt_data.Merge(this.dayend);
            Dayend.dt_reports.Merge(this.dayendtrans);
            this.printreport();
        }

        /// <summary>
        /// Closes the current shift. It reads the opening balance, then stores the entered amount
        /// as CL_BALANCE and entered minus opening as DIFFERENCE, marks the row 'C' with an end
        /// time, offers the shift print when shiftrptsts is "Enable", and resets Home.cashierin to
        /// 0. Entering 1200 against an opening 200 stores 1200 and 1000.
        /// </summary>
        private void shiftends()
        {
            // The opening balance is looked up by shift, user and day, while the update below
            // targets shift, counter and day.
            this.qry = "select ISNULL(op_balance,0) from DAYSHIFT where shiftid='" + Home.shiftid + "' and USERID='" + Home.userid + "' AND DAYID='" + Home.dayid + "'";
            this.opbal = float.Parse(this.dl.excScalar(this.qry));
            // Commas are removed before parsing so that text containing group separators still
            // parses.
            this.diff = float.Parse(this.txtamount.Text.Replace(",", "")) - this.opbal;
            this.qry = "update DAYSHIFT set CL_BALANCE='" + float.Parse(this.txtamount.Text.Replace(",", "")) + "',DIFFERENCE='" + this.diff + "',Status='C',endtime='" + DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss") + "' where shiftid='" + Home.shiftid + "' and counter='" + Home.counter + "' and DAYID='" + Home.dayid + "'";
            this.dl.excQry(this.qry);
            if (this.shiftrptsts == "Enable")
            {
                string text = "Do you want to Print Shiftend?";
                string muscle = "Print";
                DialogResult result = this.cls.Question_msg(text, muscle);
                if (result == DialogResult.Yes)
                {
                    this.printshiftend();
                }
            }
            // The reset happens whether or not the report was printed.
            Home.cashierin = 0;
        }

        /// <summary>
        /// Reveals panelDAYEND, which freezes the amount because the keypad handlers check its
        /// visibility. Shift end is always enabled. Day end is enabled only when Tbl_user.isdayend
        /// is "True"; otherwise the keypad panel is disabled too.
        /// </summary>
        private void submit()
        {
            this.qry = "select isdayend from Tbl_user where id='" + Home.userid + "'";
            this.isdayend = this.dl.excScalar(this.qry);
            if (this.isdayend == "True")
            {
                this.panelDAYEND.Visible = true;
                this.btndayend.Enabled = true;
                this.btnshiftend.Enabled = true;
            }
            else
            {
                this.panelDAYEND.Visible = true;
                this.btndayend.Enabled = false;
                this.btnshiftend.Enabled = true;
                this.panelbilldiscount.Enabled = false;
            }
        }

        /// <summary>
        /// Clicking clears an amount that parses to zero, so typing starts fresh; for example,
        /// "0.00" becomes empty.
        /// </summary>
        private void txtamount_Click(object sender, EventArgs e)
        {
            if ((this.txtamount.Text != "") && (float.Parse(this.txtamount.Text) == 0f))
            {
                this.txtamount.Text = "";
            }
        }

        /// <summary>
        /// Enter acts like Done but skips the cls.decimals reformatting, so the typed text reaches
        /// shiftends as entered. It does not check whether panelDAYEND is already visible.
        /// </summary>
        private void txtamount_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                if (this.txtamount.Text == "")
                {
                    this.txtamount.Text = "0";
                }
                this.submit();
            }
        }

        /// <summary>
        /// Swallows any printable key other than digits and '.'. Backspace and other control keys
        /// pass through to the text box.
        /// </summary>
        private void txtamount_KeyPress(object sender, KeyPressEventArgs e)
        {
            if ((!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)) && (e.KeyChar != '.'))
            {
                e.Handled = true;
            }
        }
    }
}
