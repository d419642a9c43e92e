namespace PointofSale.PLL
{
    partial class Home
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.panelPRINT = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.btnpyes = new System.Windows.Forms.Button();
            this.btnpno = new System.Windows.Forms.Button();
            this.panelload = new System.Windows.Forms.Panel();
            this.panelvoucherentry = new System.Windows.Forms.Panel();
            this.label14 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.buttonreceipt = new System.Windows.Forms.Button();
            this.btnpayment = new System.Windows.Forms.Button();
            this.btncashin = new System.Windows.Forms.Button();
            this.btncashout = new System.Windows.Forms.Button();
            this.paneldelivery = new System.Windows.Forms.Panel();
            this.label23 = new System.Windows.Forms.Label();
            this.cmbdirectexp = new System.Windows.Forms.ComboBox();
            this.label24 = new System.Windows.Forms.Label();
            this.txtdelamnt = new System.Windows.Forms.TextBox();
            this.btndeladd = new System.Windows.Forms.Button();
            this.Griddelivery = new System.Windows.Forms.DataGridView();
            this.colid = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colname = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colamount = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label26 = new System.Windows.Forms.Label();
            this.txttotdeliveryamnt = new System.Windows.Forms.TextBox();
            this.btndelok = new System.Windows.Forms.Button();
            this.btndelclose = new System.Windows.Forms.Button();
            this.panel6 = new System.Windows.Forms.Panel();
            this.label16 = new System.Windows.Forms.Label();
            this.panel8 = new System.Windows.Forms.Panel();
            this.label17 = new System.Windows.Forms.Label();
            this.txtsearch = new System.Windows.Forms.TextBox();
            this.Chkdefalt = new System.Windows.Forms.CheckBox();
            this.fromdatepicker = new System.Windows.Forms.DateTimePicker();
            this.todatepicker = new System.Windows.Forms.DateTimePicker();
            this.btbsrch = new System.Windows.Forms.Button();
            this.gridview = new System.Windows.Forms.DataGridView();
            this.panelpaymode = new System.Windows.Forms.Panel();
            this.label22 = new System.Windows.Forms.Label();
            this.txtpaygrandtot = new System.Windows.Forms.TextBox();
            this.label21 = new System.Windows.Forms.Label();
            this.txtpaypaid = new System.Windows.Forms.TextBox();
            this.label20 = new System.Windows.Forms.Label();
            this.txtpaybal = new System.Windows.Forms.TextBox();
            this.txtpayamnt = new System.Windows.Forms.TextBox();
            this.panelpaymode1 = new System.Windows.Forms.Panel();
            this.btnpay7 = new System.Windows.Forms.Button();
            this.btnpay8 = new System.Windows.Forms.Button();
            this.btnpay9 = new System.Windows.Forms.Button();
            this.btnpay4 = new System.Windows.Forms.Button();
            this.btnpay5 = new System.Windows.Forms.Button();
            this.btnpay6 = new System.Windows.Forms.Button();
            this.btnpay1 = new System.Windows.Forms.Button();
            this.btnpay2 = new System.Windows.Forms.Button();
            this.btnpay3 = new System.Windows.Forms.Button();
            this.btnpay0 = new System.Windows.Forms.Button();
            this.btnpaydot = new System.Windows.Forms.Button();
            this.btnpayclear = new System.Windows.Forms.Button();
            this.btnpayadd = new System.Windows.Forms.Button();
            this.btnpayremove = new System.Windows.Forms.Button();
            this.btnpaysave = new System.Windows.Forms.Button();
            this.btnpayclose = new System.Windows.Forms.Button();
            this.listitem = new System.Windows.Forms.ListBox();
            this.LISTCODE = new System.Windows.Forms.ListBox();
            this.listname = new System.Windows.Forms.ListBox();
            this.label29 = new System.Windows.Forms.Label();
            this.txtvchno = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.todaydatepicker = new System.Windows.Forms.DateTimePicker();
            this.label7 = new System.Windows.Forms.Label();
            this.txtseries = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.cmbemployee = new System.Windows.Forms.ComboBox();
            this.checkvatincl = new System.Windows.Forms.CheckBox();
            this.lblrtnno = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.rdbname = new System.Windows.Forms.RadioButton();
            this.rdbcode = new System.Windows.Forms.RadioButton();
            this.txtcustsearch = new System.Windows.Forms.TextBox();
            this.txtcustomer = new System.Windows.Forms.TextBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.lblcrdr = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtitemsearch = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.txtitemname = new System.Windows.Forms.TextBox();
            this.btnenter = new System.Windows.Forms.Button();
            this.btnclear = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.btnlist = new System.Windows.Forms.Button();
            this.Gridtrans = new System.Windows.Forms.DataGridView();
            this.lblcnt = new System.Windows.Forms.Label();
            this.lblstk = new System.Windows.Forms.Label();
            this.lndcost = new System.Windows.Forms.Label();
            this.lbltotlnd = new System.Windows.Forms.Label();
            this.btn7 = new System.Windows.Forms.Button();
            this.btn8 = new System.Windows.Forms.Button();
            this.btn9 = new System.Windows.Forms.Button();
            this.btn4 = new System.Windows.Forms.Button();
            this.btn5 = new System.Windows.Forms.Button();
            this.btn6 = new System.Windows.Forms.Button();
            this.btn1 = new System.Windows.Forms.Button();
            this.btn2 = new System.Windows.Forms.Button();
            this.btn3 = new System.Windows.Forms.Button();
            this.btn0 = new System.Windows.Forms.Button();
            this.btndot = new System.Windows.Forms.Button();
            this.btnrecall = new System.Windows.Forms.Button();
            this.btnhold = new System.Windows.Forms.Button();
            this.btnaganist = new System.Windows.Forms.Button();
            this.btnsearch = new System.Windows.Forms.Button();
            this.btnprint = new System.Windows.Forms.Button();
            this.btncancel = new System.Windows.Forms.Button();
            this.btnclears = new System.Windows.Forms.Button();
            this.btnqtyadd = new System.Windows.Forms.Button();
            this.btnqtyreduce = new System.Windows.Forms.Button();
            this.btnqty = new System.Windows.Forms.Button();
            this.btnprice = new System.Windows.Forms.Button();
            this.btnunit = new System.Windows.Forms.Button();
            this.button5 = new System.Windows.Forms.Button();
            this.btnitemdisc = new System.Windows.Forms.Button();
            this.btnbilldisc = new System.Windows.Forms.Button();
            this.btnnewcust = new System.Windows.Forms.Button();
            this.btnreturn = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.txtamount = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.txtbilldiscper = new System.Windows.Forms.TextBox();
            this.txtbilldiscamnt = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.txtnetvalue = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtvatamnt = new System.Windows.Forms.TextBox();
            this.label25 = new System.Windows.Forms.Label();
            this.txtdeliveryamnt = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtnetamnt = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.txtroundoff = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.txtafterroundoff = new System.Windows.Forms.TextBox();
            this.btnsettle = new System.Windows.Forms.Button();
            this.btnreceipt = new System.Windows.Forms.Button();
            this.btnreport = new System.Windows.Forms.Button();
            this.brnreport = new System.Windows.Forms.Button();
            this.btnsetting = new System.Windows.Forms.Button();
            this.btncashdrawer = new System.Windows.Forms.Button();
            this.button8 = new System.Windows.Forms.Button();
            this.btnexit = new System.Windows.Forms.Button();
            this.btnlogout = new System.Windows.Forms.Button();
            this.panelbalance = new System.Windows.Forms.Panel();
            this.textBoxamount = new System.Windows.Forms.TextBox();
            this.textBoxbalanceamount = new System.Windows.Forms.TextBox();
            this.panelPRINT.SuspendLayout();
            this.panelload.SuspendLayout();
            this.panelvoucherentry.SuspendLayout();
            this.panel4.SuspendLayout();
            this.paneldelivery.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel8.SuspendLayout();
            this.panelpaymode.SuspendLayout();
            this.panelpaymode1.SuspendLayout();
            this.panelbalance.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Griddelivery)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridview)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Gridtrans)).BeginInit();
            this.SuspendLayout();
            // 
            // panelPRINT
            // 
            this.panelPRINT.Controls.Add(this.label3);
            this.panelPRINT.Controls.Add(this.btnpyes);
            this.panelPRINT.Controls.Add(this.btnpno);
            this.panelPRINT.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panelPRINT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelPRINT.Location = new System.Drawing.Point(408, 251);
            this.panelPRINT.Name = "panelPRINT";
            this.panelPRINT.Size = new System.Drawing.Size(344, 145);
            this.panelPRINT.TabIndex = 0;
            this.panelPRINT.Visible = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(17, 19);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(107, 15);
            this.label3.TabIndex = 0;
            this.label3.Text = "Print the bill?";
            // 
            // btnpyes
            // 
            this.btnpyes.BackColor = System.Drawing.Color.Green;
            this.btnpyes.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpyes.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpyes.ForeColor = System.Drawing.Color.White;
            this.btnpyes.Location = new System.Drawing.Point(34, 68);
            this.btnpyes.Name = "btnpyes";
            this.btnpyes.Size = new System.Drawing.Size(120, 48);
            this.btnpyes.TabIndex = 1;
            this.btnpyes.Text = "YES";
            this.btnpyes.UseVisualStyleBackColor = false;
            this.btnpyes.Click += new System.EventHandler(this.btnpyes_Click);
            this.btnpyes.Enter += new System.EventHandler(this.btnpyes_Enter);
            // 
            // btnpno
            // 
            this.btnpno.BackColor = System.Drawing.Color.Firebrick;
            this.btnpno.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpno.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpno.ForeColor = System.Drawing.Color.White;
            this.btnpno.Location = new System.Drawing.Point(181, 68);
            this.btnpno.Name = "btnpno";
            this.btnpno.Size = new System.Drawing.Size(120, 48);
            this.btnpno.TabIndex = 2;
            this.btnpno.Text = "NO";
            this.btnpno.UseVisualStyleBackColor = false;
            this.btnpno.Click += new System.EventHandler(this.btnpno_Click);
            this.btnpno.Enter += new System.EventHandler(this.btnpno_Enter);
            // 
            // panelload
            // 
            this.panelload.BackColor = System.Drawing.Color.White;
            this.panelload.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelload.Location = new System.Drawing.Point(258, 19);
            this.panelload.Name = "panelload";
            this.panelload.Size = new System.Drawing.Size(602, 482);
            this.panelload.TabIndex = 1;
            this.panelload.Visible = false;
            // 
            // panelvoucherentry
            // 
            this.panelvoucherentry.Controls.Add(this.label14);
            this.panelvoucherentry.Controls.Add(this.panel4);
            this.panelvoucherentry.Controls.Add(this.buttonreceipt);
            this.panelvoucherentry.Controls.Add(this.btnpayment);
            this.panelvoucherentry.Controls.Add(this.btncashin);
            this.panelvoucherentry.Controls.Add(this.btncashout);
            this.panelvoucherentry.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panelvoucherentry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelvoucherentry.Location = new System.Drawing.Point(400, 174);
            this.panelvoucherentry.Name = "panelvoucherentry";
            this.panelvoucherentry.Size = new System.Drawing.Size(361, 212);
            this.panelvoucherentry.TabIndex = 2;
            this.panelvoucherentry.Visible = false;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label14.Location = new System.Drawing.Point(9, 10);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(93, 15);
            this.label14.TabIndex = 0;
            this.label14.Text = "Voucher Entry";
            // 
            // panel4
            // 
            this.panel4.BackColor = System.Drawing.Color.Firebrick;
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel4.Location = new System.Drawing.Point(329, 5);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(26, 29);
            this.panel4.TabIndex = 1;
            this.panel4.Click += new System.EventHandler(this.panel4_Click);
            // 
            // buttonreceipt
            // 
            this.buttonreceipt.BackColor = System.Drawing.Color.SteelBlue;
            this.buttonreceipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonreceipt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonreceipt.ForeColor = System.Drawing.Color.White;
            this.buttonreceipt.Location = new System.Drawing.Point(17, 48);
            this.buttonreceipt.Name = "buttonreceipt";
            this.buttonreceipt.Size = new System.Drawing.Size(155, 58);
            this.buttonreceipt.TabIndex = 2;
            this.buttonreceipt.Text = "Receipt";
            this.buttonreceipt.UseVisualStyleBackColor = false;
            this.buttonreceipt.Click += new System.EventHandler(this.buttonreceipt_Click);
            // 
            // btnpayment
            // 
            this.btnpayment.BackColor = System.Drawing.Color.SteelBlue;
            this.btnpayment.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpayment.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpayment.ForeColor = System.Drawing.Color.White;
            this.btnpayment.Location = new System.Drawing.Point(189, 48);
            this.btnpayment.Name = "btnpayment";
            this.btnpayment.Size = new System.Drawing.Size(155, 58);
            this.btnpayment.TabIndex = 3;
            this.btnpayment.Text = "Payment";
            this.btnpayment.UseVisualStyleBackColor = false;
            this.btnpayment.Click += new System.EventHandler(this.btnpayment_Click_1);
            // 
            // btncashin
            // 
            this.btncashin.BackColor = System.Drawing.Color.SteelBlue;
            this.btncashin.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncashin.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btncashin.ForeColor = System.Drawing.Color.White;
            this.btncashin.Location = new System.Drawing.Point(17, 125);
            this.btncashin.Name = "btncashin";
            this.btncashin.Size = new System.Drawing.Size(155, 58);
            this.btncashin.TabIndex = 4;
            this.btncashin.Text = "Cash In";
            this.btncashin.UseVisualStyleBackColor = false;
            this.btncashin.Click += new System.EventHandler(this.btncashin_Click);
            // 
            // btncashout
            // 
            this.btncashout.BackColor = System.Drawing.Color.SteelBlue;
            this.btncashout.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncashout.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btncashout.ForeColor = System.Drawing.Color.White;
            this.btncashout.Location = new System.Drawing.Point(189, 125);
            this.btncashout.Name = "btncashout";
            this.btncashout.Size = new System.Drawing.Size(155, 58);
            this.btncashout.TabIndex = 5;
            this.btncashout.Text = "Cashout";
            this.btncashout.UseVisualStyleBackColor = false;
            this.btncashout.Click += new System.EventHandler(this.btncashout_Click);
            // 
            // paneldelivery
            // 
            this.paneldelivery.Controls.Add(this.label23);
            this.paneldelivery.Controls.Add(this.cmbdirectexp);
            this.paneldelivery.Controls.Add(this.label24);
            this.paneldelivery.Controls.Add(this.txtdelamnt);
            this.paneldelivery.Controls.Add(this.btndeladd);
            this.paneldelivery.Controls.Add(this.Griddelivery);
            this.paneldelivery.Controls.Add(this.label26);
            this.paneldelivery.Controls.Add(this.txttotdeliveryamnt);
            this.paneldelivery.Controls.Add(this.btndelok);
            this.paneldelivery.Controls.Add(this.btndelclose);
            this.paneldelivery.BackColor = System.Drawing.Color.LightSteelBlue;
            this.paneldelivery.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.paneldelivery.Location = new System.Drawing.Point(387, 135);
            this.paneldelivery.Name = "paneldelivery";
            this.paneldelivery.Size = new System.Drawing.Size(450, 400);
            this.paneldelivery.TabIndex = 3;
            this.paneldelivery.Visible = false;
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label23.Location = new System.Drawing.Point(15, 15);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(52, 16);
            this.label23.TabIndex = 0;
            this.label23.Text = "Charge";
            // 
            // cmbdirectexp
            // 
            this.cmbdirectexp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbdirectexp.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbdirectexp.FormattingEnabled = true;
            this.cmbdirectexp.Location = new System.Drawing.Point(80, 12);
            this.cmbdirectexp.Name = "cmbdirectexp";
            this.cmbdirectexp.Size = new System.Drawing.Size(220, 24);
            this.cmbdirectexp.TabIndex = 1;
            this.cmbdirectexp.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbdirectexp_KeyDown);
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label24.Location = new System.Drawing.Point(15, 47);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(52, 16);
            this.label24.TabIndex = 2;
            this.label24.Text = "Amount";
            // 
            // txtdelamnt
            // 
            this.txtdelamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtdelamnt.Location = new System.Drawing.Point(80, 44);
            this.txtdelamnt.Name = "txtdelamnt";
            this.txtdelamnt.Size = new System.Drawing.Size(120, 22);
            this.txtdelamnt.TabIndex = 3;
            this.txtdelamnt.Text = "0";
            this.txtdelamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtdelamnt.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtdelamnt_KeyDown);
            this.txtdelamnt.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtdelamnt_KeyPress);
            this.txtdelamnt.Validated += new System.EventHandler(this.txtdelamnt_Validated);
            // 
            // btndeladd
            // 
            this.btndeladd.BackColor = System.Drawing.Color.SteelBlue;
            this.btndeladd.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btndeladd.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btndeladd.ForeColor = System.Drawing.Color.White;
            this.btndeladd.Location = new System.Drawing.Point(310, 10);
            this.btndeladd.Name = "btndeladd";
            this.btndeladd.Size = new System.Drawing.Size(120, 58);
            this.btndeladd.TabIndex = 4;
            this.btndeladd.Text = "Add";
            this.btndeladd.UseVisualStyleBackColor = false;
            this.btndeladd.Click += new System.EventHandler(this.btndeladd_Click);
            // 
            // Griddelivery
            // 
            this.Griddelivery.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colid,
            this.colname,
            this.colamount});
            this.Griddelivery.AllowUserToAddRows = false;
            this.Griddelivery.AllowUserToDeleteRows = false;
            this.Griddelivery.AllowUserToResizeRows = false;
            this.Griddelivery.AutoGenerateColumns = false;
            this.Griddelivery.BackgroundColor = System.Drawing.Color.White;
            this.Griddelivery.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Griddelivery.Location = new System.Drawing.Point(15, 80);
            this.Griddelivery.MultiSelect = false;
            this.Griddelivery.Name = "Griddelivery";
            this.Griddelivery.ReadOnly = true;
            this.Griddelivery.RowHeadersVisible = false;
            this.Griddelivery.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Griddelivery.Size = new System.Drawing.Size(410, 220);
            this.Griddelivery.TabIndex = 5;
            this.Griddelivery.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.Griddelivery_CellClick);
            this.Griddelivery.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Griddelivery_KeyDown);
            // 
            // colid
            // 
            this.colid.DataPropertyName = "Id";
            this.colid.HeaderText = "Id";
            this.colid.Name = "colid";
            this.colid.Visible = false;
            // 
            // colname
            // 
            this.colname.DataPropertyName = "Name";
            this.colname.HeaderText = "Name";
            this.colname.Name = "colname";
            this.colname.Width = 220;
            // 
            // colamount
            // 
            this.colamount.DataPropertyName = "Amount";
            this.colamount.HeaderText = "Amount";
            this.colamount.Name = "colamount";
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label26.Location = new System.Drawing.Point(15, 313);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(44, 16);
            this.label26.TabIndex = 6;
            this.label26.Text = "Total";
            // 
            // txttotdeliveryamnt
            // 
            this.txttotdeliveryamnt.BackColor = System.Drawing.Color.White;
            this.txttotdeliveryamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txttotdeliveryamnt.Location = new System.Drawing.Point(80, 310);
            this.txttotdeliveryamnt.Name = "txttotdeliveryamnt";
            this.txttotdeliveryamnt.ReadOnly = true;
            this.txttotdeliveryamnt.Size = new System.Drawing.Size(120, 22);
            this.txttotdeliveryamnt.TabIndex = 7;
            this.txttotdeliveryamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // btndelok
            // 
            this.btndelok.BackColor = System.Drawing.Color.Green;
            this.btndelok.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btndelok.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btndelok.ForeColor = System.Drawing.Color.White;
            this.btndelok.Location = new System.Drawing.Point(210, 345);
            this.btndelok.Name = "btndelok";
            this.btndelok.Size = new System.Drawing.Size(100, 40);
            this.btndelok.TabIndex = 8;
            this.btndelok.Text = "OK";
            this.btndelok.UseVisualStyleBackColor = false;
            this.btndelok.Click += new System.EventHandler(this.btndelok_Click);
            // 
            // btndelclose
            // 
            this.btndelclose.BackColor = System.Drawing.Color.Firebrick;
            this.btndelclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btndelclose.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btndelclose.ForeColor = System.Drawing.Color.White;
            this.btndelclose.Location = new System.Drawing.Point(320, 345);
            this.btndelclose.Name = "btndelclose";
            this.btndelclose.Size = new System.Drawing.Size(100, 40);
            this.btndelclose.TabIndex = 9;
            this.btndelclose.Text = "Close";
            this.btndelclose.UseVisualStyleBackColor = false;
            this.btndelclose.Click += new System.EventHandler(this.btndelclose_Click);
            // 
            // panel6
            // 
            this.panel6.Controls.Add(this.label16);
            this.panel6.Controls.Add(this.panel8);
            this.panel6.Controls.Add(this.label17);
            this.panel6.Controls.Add(this.txtsearch);
            this.panel6.Controls.Add(this.Chkdefalt);
            this.panel6.Controls.Add(this.fromdatepicker);
            this.panel6.Controls.Add(this.todatepicker);
            this.panel6.Controls.Add(this.btbsrch);
            this.panel6.Controls.Add(this.gridview);
            this.panel6.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel6.Location = new System.Drawing.Point(172, 96);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(654, 434);
            this.panel6.TabIndex = 4;
            this.panel6.Visible = false;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label16.Location = new System.Drawing.Point(9, 10);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(100, 15);
            this.label16.TabIndex = 0;
            this.label16.Text = "Return Aganist";
            // 
            // panel8
            // 
            this.panel8.BackColor = System.Drawing.Color.Firebrick;
            this.panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel8.Location = new System.Drawing.Point(621, 5);
            this.panel8.Name = "panel8";
            this.panel8.Size = new System.Drawing.Size(26, 29);
            this.panel8.TabIndex = 1;
            this.panel8.Click += new System.EventHandler(this.panel8_Click);
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label17.Location = new System.Drawing.Point(9, 43);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(52, 15);
            this.label17.TabIndex = 2;
            this.label17.Text = "Bill No";
            // 
            // txtsearch
            // 
            this.txtsearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtsearch.Location = new System.Drawing.Point(60, 41);
            this.txtsearch.Name = "txtsearch";
            this.txtsearch.Size = new System.Drawing.Size(129, 21);
            this.txtsearch.TabIndex = 3;
            this.txtsearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtsearch_KeyDown);
            // 
            // Chkdefalt
            // 
            this.Chkdefalt.AutoSize = true;
            this.Chkdefalt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Chkdefalt.Location = new System.Drawing.Point(198, 42);
            this.Chkdefalt.Name = "Chkdefalt";
            this.Chkdefalt.Size = new System.Drawing.Size(43, 19);
            this.Chkdefalt.TabIndex = 4;
            this.Chkdefalt.Text = "All";
            // 
            // fromdatepicker
            // 
            this.fromdatepicker.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fromdatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.fromdatepicker.Location = new System.Drawing.Point(249, 41);
            this.fromdatepicker.Name = "fromdatepicker";
            this.fromdatepicker.Size = new System.Drawing.Size(103, 21);
            this.fromdatepicker.TabIndex = 5;
            // 
            // todatepicker
            // 
            this.todatepicker.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.todatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.todatepicker.Location = new System.Drawing.Point(361, 41);
            this.todatepicker.Name = "todatepicker";
            this.todatepicker.Size = new System.Drawing.Size(103, 21);
            this.todatepicker.TabIndex = 6;
            // 
            // btbsrch
            // 
            this.btbsrch.BackColor = System.Drawing.Color.SteelBlue;
            this.btbsrch.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btbsrch.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btbsrch.ForeColor = System.Drawing.Color.White;
            this.btbsrch.Location = new System.Drawing.Point(473, 38);
            this.btbsrch.Name = "btbsrch";
            this.btbsrch.Size = new System.Drawing.Size(86, 27);
            this.btbsrch.TabIndex = 7;
            this.btbsrch.Text = "Search";
            this.btbsrch.UseVisualStyleBackColor = false;
            this.btbsrch.Click += new System.EventHandler(this.btbsrch_Click);
            // 
            // gridview
            // 
            this.gridview.AllowUserToAddRows = false;
            this.gridview.AllowUserToDeleteRows = false;
            this.gridview.AllowUserToResizeRows = false;
            this.gridview.BackgroundColor = System.Drawing.Color.White;
            this.gridview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.gridview.Location = new System.Drawing.Point(9, 77);
            this.gridview.MultiSelect = false;
            this.gridview.Name = "gridview";
            this.gridview.ReadOnly = true;
            this.gridview.RowHeadersVisible = false;
            this.gridview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.gridview.Size = new System.Drawing.Size(636, 347);
            this.gridview.TabIndex = 8;
            this.gridview.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gridview_CellClick);
            this.gridview.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.gridview_CellMouseDoubleClick);
            // 
            // panelpaymode
            // 
            this.panelpaymode.Controls.Add(this.label22);
            this.panelpaymode.Controls.Add(this.txtpaygrandtot);
            this.panelpaymode.Controls.Add(this.label21);
            this.panelpaymode.Controls.Add(this.txtpaypaid);
            this.panelpaymode.Controls.Add(this.label20);
            this.panelpaymode.Controls.Add(this.txtpaybal);
            this.panelpaymode.Controls.Add(this.txtpayamnt);
            this.panelpaymode.Controls.Add(this.panelpaymode1);
            this.panelpaymode.Controls.Add(this.btnpay7);
            this.panelpaymode.Controls.Add(this.btnpay8);
            this.panelpaymode.Controls.Add(this.btnpay9);
            this.panelpaymode.Controls.Add(this.btnpay4);
            this.panelpaymode.Controls.Add(this.btnpay5);
            this.panelpaymode.Controls.Add(this.btnpay6);
            this.panelpaymode.Controls.Add(this.btnpay1);
            this.panelpaymode.Controls.Add(this.btnpay2);
            this.panelpaymode.Controls.Add(this.btnpay3);
            this.panelpaymode.Controls.Add(this.btnpay0);
            this.panelpaymode.Controls.Add(this.btnpaydot);
            this.panelpaymode.Controls.Add(this.btnpayclear);
            this.panelpaymode.Controls.Add(this.btnpayadd);
            this.panelpaymode.Controls.Add(this.btnpayremove);
            this.panelpaymode.Controls.Add(this.btnpaysave);
            this.panelpaymode.Controls.Add(this.btnpayclose);
            this.panelpaymode.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panelpaymode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelpaymode.Location = new System.Drawing.Point(211, 58);
            this.panelpaymode.Name = "panelpaymode";
            this.panelpaymode.Size = new System.Drawing.Size(740, 511);
            this.panelpaymode.TabIndex = 5;
            this.panelpaymode.Visible = false;
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label22.Location = new System.Drawing.Point(17, 19);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(169, 15);
            this.label22.TabIndex = 0;
            this.label22.Text = "Grand Total            :";
            // 
            // txtpaygrandtot
            // 
            this.txtpaygrandtot.BackColor = System.Drawing.Color.White;
            this.txtpaygrandtot.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtpaygrandtot.Location = new System.Drawing.Point(181, 14);
            this.txtpaygrandtot.Name = "txtpaygrandtot";
            this.txtpaygrandtot.ReadOnly = true;
            this.txtpaygrandtot.Size = new System.Drawing.Size(172, 28);
            this.txtpaygrandtot.TabIndex = 1;
            this.txtpaygrandtot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label21.Location = new System.Drawing.Point(17, 58);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(155, 15);
            this.label21.TabIndex = 2;
            this.label21.Text = "Paid Amount          :";
            // 
            // txtpaypaid
            // 
            this.txtpaypaid.BackColor = System.Drawing.Color.White;
            this.txtpaypaid.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtpaypaid.Location = new System.Drawing.Point(181, 53);
            this.txtpaypaid.Name = "txtpaypaid";
            this.txtpaypaid.ReadOnly = true;
            this.txtpaypaid.Size = new System.Drawing.Size(172, 28);
            this.txtpaypaid.TabIndex = 3;
            this.txtpaypaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label20.Location = new System.Drawing.Point(17, 96);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(127, 15);
            this.label20.TabIndex = 4;
            this.label20.Text = "Balance Amount   :";
            // 
            // txtpaybal
            // 
            this.txtpaybal.BackColor = System.Drawing.Color.White;
            this.txtpaybal.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtpaybal.Location = new System.Drawing.Point(181, 92);
            this.txtpaybal.Name = "txtpaybal";
            this.txtpaybal.ReadOnly = true;
            this.txtpaybal.Size = new System.Drawing.Size(172, 28);
            this.txtpaybal.TabIndex = 5;
            this.txtpaybal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtpayamnt
            // 
            this.txtpayamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtpayamnt.Location = new System.Drawing.Point(17, 133);
            this.txtpayamnt.Name = "txtpayamnt";
            this.txtpayamnt.Size = new System.Drawing.Size(335, 34);
            this.txtpayamnt.TabIndex = 6;
            this.txtpayamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtpayamnt.Click += new System.EventHandler(this.txtpayamnt_Click);
            this.txtpayamnt.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtpayamnt_KeyDown);
            this.txtpayamnt.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtpayamnt_KeyPress);
            this.txtpayamnt.Validated += new System.EventHandler(this.txtpayamnt_Validated);
            // 
            // panelpaymode1
            // 
            this.panelpaymode1.AutoScroll = true;
            this.panelpaymode1.BackColor = System.Drawing.Color.White;
            this.panelpaymode1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelpaymode1.Location = new System.Drawing.Point(17, 179);
            this.panelpaymode1.Name = "panelpaymode1";
            this.panelpaymode1.Size = new System.Drawing.Size(430, 318);
            this.panelpaymode1.TabIndex = 7;
            // 
            // btnpay7
            // 
            this.btnpay7.BackColor = System.Drawing.Color.Blue;
            this.btnpay7.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay7.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay7.ForeColor = System.Drawing.Color.White;
            this.btnpay7.Location = new System.Drawing.Point(464, 14);
            this.btnpay7.Name = "btnpay7";
            this.btnpay7.Size = new System.Drawing.Size(82, 55);
            this.btnpay7.TabIndex = 8;
            this.btnpay7.Text = "7";
            this.btnpay7.UseVisualStyleBackColor = false;
            this.btnpay7.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay7.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay8
            // 
            this.btnpay8.BackColor = System.Drawing.Color.Blue;
            this.btnpay8.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay8.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay8.ForeColor = System.Drawing.Color.White;
            this.btnpay8.Location = new System.Drawing.Point(550, 14);
            this.btnpay8.Name = "btnpay8";
            this.btnpay8.Size = new System.Drawing.Size(82, 55);
            this.btnpay8.TabIndex = 9;
            this.btnpay8.Text = "8";
            this.btnpay8.UseVisualStyleBackColor = false;
            this.btnpay8.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay8.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay9
            // 
            this.btnpay9.BackColor = System.Drawing.Color.Blue;
            this.btnpay9.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay9.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay9.ForeColor = System.Drawing.Color.White;
            this.btnpay9.Location = new System.Drawing.Point(636, 14);
            this.btnpay9.Name = "btnpay9";
            this.btnpay9.Size = new System.Drawing.Size(82, 55);
            this.btnpay9.TabIndex = 10;
            this.btnpay9.Text = "9";
            this.btnpay9.UseVisualStyleBackColor = false;
            this.btnpay9.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay9.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay4
            // 
            this.btnpay4.BackColor = System.Drawing.Color.Blue;
            this.btnpay4.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay4.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay4.ForeColor = System.Drawing.Color.White;
            this.btnpay4.Location = new System.Drawing.Point(464, 74);
            this.btnpay4.Name = "btnpay4";
            this.btnpay4.Size = new System.Drawing.Size(82, 55);
            this.btnpay4.TabIndex = 11;
            this.btnpay4.Text = "4";
            this.btnpay4.UseVisualStyleBackColor = false;
            this.btnpay4.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay4.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay5
            // 
            this.btnpay5.BackColor = System.Drawing.Color.Blue;
            this.btnpay5.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay5.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay5.ForeColor = System.Drawing.Color.White;
            this.btnpay5.Location = new System.Drawing.Point(550, 74);
            this.btnpay5.Name = "btnpay5";
            this.btnpay5.Size = new System.Drawing.Size(82, 55);
            this.btnpay5.TabIndex = 12;
            this.btnpay5.Text = "5";
            this.btnpay5.UseVisualStyleBackColor = false;
            this.btnpay5.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay5.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay6
            // 
            this.btnpay6.BackColor = System.Drawing.Color.Blue;
            this.btnpay6.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay6.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay6.ForeColor = System.Drawing.Color.White;
            this.btnpay6.Location = new System.Drawing.Point(636, 74);
            this.btnpay6.Name = "btnpay6";
            this.btnpay6.Size = new System.Drawing.Size(82, 55);
            this.btnpay6.TabIndex = 13;
            this.btnpay6.Text = "6";
            this.btnpay6.UseVisualStyleBackColor = false;
            this.btnpay6.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay6.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay1
            // 
            this.btnpay1.BackColor = System.Drawing.Color.Blue;
            this.btnpay1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay1.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay1.ForeColor = System.Drawing.Color.White;
            this.btnpay1.Location = new System.Drawing.Point(464, 134);
            this.btnpay1.Name = "btnpay1";
            this.btnpay1.Size = new System.Drawing.Size(82, 55);
            this.btnpay1.TabIndex = 14;
            this.btnpay1.Text = "1";
            this.btnpay1.UseVisualStyleBackColor = false;
            this.btnpay1.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay1.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay2
            // 
            this.btnpay2.BackColor = System.Drawing.Color.Blue;
            this.btnpay2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay2.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay2.ForeColor = System.Drawing.Color.White;
            this.btnpay2.Location = new System.Drawing.Point(550, 134);
            this.btnpay2.Name = "btnpay2";
            this.btnpay2.Size = new System.Drawing.Size(82, 55);
            this.btnpay2.TabIndex = 15;
            this.btnpay2.Text = "2";
            this.btnpay2.UseVisualStyleBackColor = false;
            this.btnpay2.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay2.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay3
            // 
            this.btnpay3.BackColor = System.Drawing.Color.Blue;
            this.btnpay3.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay3.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay3.ForeColor = System.Drawing.Color.White;
            this.btnpay3.Location = new System.Drawing.Point(636, 134);
            this.btnpay3.Name = "btnpay3";
            this.btnpay3.Size = new System.Drawing.Size(82, 55);
            this.btnpay3.TabIndex = 16;
            this.btnpay3.Text = "3";
            this.btnpay3.UseVisualStyleBackColor = false;
            this.btnpay3.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay3.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpay0
            // 
            this.btnpay0.BackColor = System.Drawing.Color.Blue;
            this.btnpay0.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpay0.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpay0.ForeColor = System.Drawing.Color.White;
            this.btnpay0.Location = new System.Drawing.Point(464, 194);
            this.btnpay0.Name = "btnpay0";
            this.btnpay0.Size = new System.Drawing.Size(82, 55);
            this.btnpay0.TabIndex = 17;
            this.btnpay0.Text = "0";
            this.btnpay0.UseVisualStyleBackColor = false;
            this.btnpay0.Click += new System.EventHandler(this.btnnumclick);
            this.btnpay0.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpaydot
            // 
            this.btnpaydot.BackColor = System.Drawing.Color.Blue;
            this.btnpaydot.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpaydot.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpaydot.ForeColor = System.Drawing.Color.White;
            this.btnpaydot.Location = new System.Drawing.Point(550, 194);
            this.btnpaydot.Name = "btnpaydot";
            this.btnpaydot.Size = new System.Drawing.Size(82, 55);
            this.btnpaydot.TabIndex = 18;
            this.btnpaydot.Text = ".";
            this.btnpaydot.UseVisualStyleBackColor = false;
            this.btnpaydot.Click += new System.EventHandler(this.btnnumclick);
            this.btnpaydot.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpayclear
            // 
            this.btnpayclear.BackColor = System.Drawing.Color.DarkOrange;
            this.btnpayclear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpayclear.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpayclear.ForeColor = System.Drawing.Color.White;
            this.btnpayclear.Location = new System.Drawing.Point(636, 194);
            this.btnpayclear.Name = "btnpayclear";
            this.btnpayclear.Size = new System.Drawing.Size(82, 55);
            this.btnpayclear.TabIndex = 19;
            this.btnpayclear.Text = "Clear";
            this.btnpayclear.UseVisualStyleBackColor = false;
            this.btnpayclear.Click += new System.EventHandler(this.paybtnclear_Click);
            this.btnpayclear.Paint += new System.Windows.Forms.PaintEventHandler(this.paybtn_Paint);
            // 
            // btnpayadd
            // 
            this.btnpayadd.BackColor = System.Drawing.Color.SteelBlue;
            this.btnpayadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpayadd.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpayadd.ForeColor = System.Drawing.Color.White;
            this.btnpayadd.Location = new System.Drawing.Point(464, 261);
            this.btnpayadd.Name = "btnpayadd";
            this.btnpayadd.Size = new System.Drawing.Size(125, 48);
            this.btnpayadd.TabIndex = 20;
            this.btnpayadd.Text = "Add";
            this.btnpayadd.UseVisualStyleBackColor = false;
            this.btnpayadd.Click += new System.EventHandler(this.btnpayadd_Click);
            // 
            // btnpayremove
            // 
            this.btnpayremove.BackColor = System.Drawing.Color.SteelBlue;
            this.btnpayremove.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpayremove.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpayremove.ForeColor = System.Drawing.Color.White;
            this.btnpayremove.Location = new System.Drawing.Point(593, 261);
            this.btnpayremove.Name = "btnpayremove";
            this.btnpayremove.Size = new System.Drawing.Size(125, 48);
            this.btnpayremove.TabIndex = 21;
            this.btnpayremove.Text = "Remove";
            this.btnpayremove.UseVisualStyleBackColor = false;
            this.btnpayremove.Click += new System.EventHandler(this.btnpayremove_Click);
            this.btnpayremove.KeyDown += new System.Windows.Forms.KeyEventHandler(this.btnpayremove_KeyDown);
            // 
            // btnpaysave
            // 
            this.btnpaysave.BackColor = System.Drawing.Color.Green;
            this.btnpaysave.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpaysave.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpaysave.ForeColor = System.Drawing.Color.White;
            this.btnpaysave.Location = new System.Drawing.Point(464, 318);
            this.btnpaysave.Name = "btnpaysave";
            this.btnpaysave.Size = new System.Drawing.Size(254, 77);
            this.btnpaysave.TabIndex = 22;
            this.btnpaysave.Text = "PAY";
            this.btnpaysave.UseVisualStyleBackColor = false;
            this.btnpaysave.Click += new System.EventHandler(this.btnpaysave_Click);
            // 
            // btnpayclose
            // 
            this.btnpayclose.BackColor = System.Drawing.Color.Firebrick;
            this.btnpayclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpayclose.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpayclose.ForeColor = System.Drawing.Color.White;
            this.btnpayclose.Location = new System.Drawing.Point(464, 405);
            this.btnpayclose.Name = "btnpayclose";
            this.btnpayclose.Size = new System.Drawing.Size(254, 48);
            this.btnpayclose.TabIndex = 23;
            this.btnpayclose.Text = "Close";
            this.btnpayclose.UseVisualStyleBackColor = false;
            this.btnpayclose.Click += new System.EventHandler(this.btnpayclose_Click);
            // 
            // listitem
            // 
            this.listitem.BackColor = System.Drawing.Color.White;
            this.listitem.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.listitem.FormattingEnabled = true;
            this.listitem.Location = new System.Drawing.Point(200, 62);
            this.listitem.Name = "listitem";
            this.listitem.Size = new System.Drawing.Size(275, 212);
            this.listitem.TabIndex = 6;
            this.listitem.Visible = false;
            this.listitem.KeyDown += new System.Windows.Forms.KeyEventHandler(this.listitem_KeyDown);
            this.listitem.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.listitem_MouseDoubleClick);
            // 
            // LISTCODE
            // 
            this.LISTCODE.BackColor = System.Drawing.Color.White;
            this.LISTCODE.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LISTCODE.FormattingEnabled = true;
            this.LISTCODE.Location = new System.Drawing.Point(52, 96);
            this.LISTCODE.Name = "LISTCODE";
            this.LISTCODE.Size = new System.Drawing.Size(172, 212);
            this.LISTCODE.TabIndex = 7;
            this.LISTCODE.Visible = false;
            this.LISTCODE.KeyDown += new System.Windows.Forms.KeyEventHandler(this.LISTCODE_KeyDown);
            this.LISTCODE.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.LISTCODE_MouseDoubleClick);
            // 
            // listname
            // 
            this.listname.BackColor = System.Drawing.Color.White;
            this.listname.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.listname.FormattingEnabled = true;
            this.listname.Location = new System.Drawing.Point(284, 96);
            this.listname.Name = "listname";
            this.listname.Size = new System.Drawing.Size(301, 212);
            this.listname.TabIndex = 8;
            this.listname.Visible = false;
            this.listname.KeyDown += new System.Windows.Forms.KeyEventHandler(this.listname_KeyDown);
            this.listname.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.listname_MouseDoubleClick);
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label29.Location = new System.Drawing.Point(9, 11);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(58, 15);
            this.label29.TabIndex = 9;
            this.label29.Text = "Bill No.";
            // 
            // txtvchno
            // 
            this.txtvchno.BackColor = System.Drawing.Color.White;
            this.txtvchno.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtvchno.Location = new System.Drawing.Point(69, 8);
            this.txtvchno.Name = "txtvchno";
            this.txtvchno.ReadOnly = true;
            this.txtvchno.Size = new System.Drawing.Size(95, 21);
            this.txtvchno.TabIndex = 10;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label6.Location = new System.Drawing.Point(172, 11);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(65, 15);
            this.label6.TabIndex = 11;
            this.label6.Text = "Bill Date";
            // 
            // todaydatepicker
            // 
            this.todaydatepicker.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.todaydatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.todaydatepicker.Location = new System.Drawing.Point(232, 8);
            this.todaydatepicker.Name = "todaydatepicker";
            this.todaydatepicker.Size = new System.Drawing.Size(129, 21);
            this.todaydatepicker.TabIndex = 12;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.Location = new System.Drawing.Point(370, 11);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(79, 15);
            this.label7.TabIndex = 13;
            this.label7.Text = "Bill Series";
            // 
            // txtseries
            // 
            this.txtseries.BackColor = System.Drawing.Color.White;
            this.txtseries.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtseries.Location = new System.Drawing.Point(443, 8);
            this.txtseries.Name = "txtseries";
            this.txtseries.ReadOnly = true;
            this.txtseries.Size = new System.Drawing.Size(86, 21);
            this.txtseries.TabIndex = 14;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label13.Location = new System.Drawing.Point(538, 11);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(58, 15);
            this.label13.TabIndex = 15;
            this.label13.Text = "Employee";
            // 
            // cmbemployee
            // 
            this.cmbemployee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbemployee.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbemployee.FormattingEnabled = true;
            this.cmbemployee.Location = new System.Drawing.Point(606, 8);
            this.cmbemployee.Name = "cmbemployee";
            this.cmbemployee.Size = new System.Drawing.Size(146, 23);
            this.cmbemployee.TabIndex = 16;
            this.cmbemployee.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbemployee_KeyDown);
            this.cmbemployee.Validated += new System.EventHandler(this.cmbemployee_Validated);
            // 
            // checkvatincl
            // 
            this.checkvatincl.AutoSize = true;
            this.checkvatincl.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkvatincl.Location = new System.Drawing.Point(765, 10);
            this.checkvatincl.Name = "checkvatincl";
            this.checkvatincl.Size = new System.Drawing.Size(77, 19);
            this.checkvatincl.TabIndex = 17;
            this.checkvatincl.Text = "Inclusive";
            // 
            // lblrtnno
            // 
            this.lblrtnno.AutoSize = true;
            this.lblrtnno.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblrtnno.ForeColor = System.Drawing.Color.Red;
            this.lblrtnno.Location = new System.Drawing.Point(851, 11);
            this.lblrtnno.Name = "lblrtnno";
            this.lblrtnno.Size = new System.Drawing.Size(86, 15);
            this.lblrtnno.TabIndex = 18;
            this.lblrtnno.Text = "Against No :";
            this.lblrtnno.Visible = false;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(9, 41);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(58, 15);
            this.label5.TabIndex = 19;
            this.label5.Text = "Customer";
            // 
            // rdbname
            // 
            this.rdbname.AutoSize = true;
            this.rdbname.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbname.Location = new System.Drawing.Point(82, 40);
            this.rdbname.Name = "rdbname";
            this.rdbname.Size = new System.Drawing.Size(52, 19);
            this.rdbname.TabIndex = 20;
            this.rdbname.TabStop = true;
            this.rdbname.Text = "Name";
            this.rdbname.CheckedChanged += new System.EventHandler(this.rdbname_CheckedChanged);
            // 
            // rdbcode
            // 
            this.rdbcode.AutoSize = true;
            this.rdbcode.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbcode.Location = new System.Drawing.Point(140, 40);
            this.rdbcode.Name = "rdbcode";
            this.rdbcode.Size = new System.Drawing.Size(52, 19);
            this.rdbcode.TabIndex = 21;
            this.rdbcode.TabStop = true;
            this.rdbcode.Text = "Code";
            // 
            // txtcustsearch
            // 
            this.txtcustsearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtcustsearch.Location = new System.Drawing.Point(200, 39);
            this.txtcustsearch.Name = "txtcustsearch";
            this.txtcustsearch.Size = new System.Drawing.Size(155, 21);
            this.txtcustsearch.TabIndex = 22;
            this.txtcustsearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtcustsearch_KeyDown);
            this.txtcustsearch.TextChanged += new System.EventHandler(this.txtcustsearch_TextChanged);
            // 
            // txtcustomer
            // 
            this.txtcustomer.BackColor = System.Drawing.Color.White;
            this.txtcustomer.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtcustomer.Location = new System.Drawing.Point(361, 39);
            this.txtcustomer.Name = "txtcustomer";
            this.txtcustomer.ReadOnly = true;
            this.txtcustomer.Size = new System.Drawing.Size(189, 21);
            this.txtcustomer.TabIndex = 23;
            // 
            // textBox1
            // 
            this.textBox1.BackColor = System.Drawing.Color.White;
            this.textBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox1.Location = new System.Drawing.Point(559, 39);
            this.textBox1.Name = "textBox1";
            this.textBox1.ReadOnly = true;
            this.textBox1.Size = new System.Drawing.Size(194, 21);
            this.textBox1.TabIndex = 24;
            // 
            // lblcrdr
            // 
            this.lblcrdr.AutoSize = true;
            this.lblcrdr.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblcrdr.ForeColor = System.Drawing.Color.DarkRed;
            this.lblcrdr.Location = new System.Drawing.Point(765, 41);
            this.lblcrdr.Name = "lblcrdr";
            this.lblcrdr.Size = new System.Drawing.Size(175, 15);
            this.lblcrdr.TabIndex = 25;
            this.lblcrdr.Text = "Balance Amount : Dr 0.000";
            this.lblcrdr.Visible = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(9, 76);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(31, 15);
            this.label1.TabIndex = 26;
            this.label1.Text = "Code";
            // 
            // txtitemsearch
            // 
            this.txtitemsearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtitemsearch.Location = new System.Drawing.Point(52, 71);
            this.txtitemsearch.Name = "txtitemsearch";
            this.txtitemsearch.Size = new System.Drawing.Size(172, 25);
            this.txtitemsearch.TabIndex = 27;
            this.txtitemsearch.Enter += new System.EventHandler(this.txtitemsearch_Enter);
            this.txtitemsearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtitemsearch_KeyDown);
            this.txtitemsearch.TextChanged += new System.EventHandler(this.txtitemsearch_TextChanged);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label15.Location = new System.Drawing.Point(236, 76);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(31, 15);
            this.label15.TabIndex = 28;
            this.label15.Text = "Name";
            // 
            // txtitemname
            // 
            this.txtitemname.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtitemname.Location = new System.Drawing.Point(284, 71);
            this.txtitemname.Name = "txtitemname";
            this.txtitemname.Size = new System.Drawing.Size(215, 25);
            this.txtitemname.TabIndex = 29;
            this.txtitemname.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtitemname_KeyDown);
            this.txtitemname.TextChanged += new System.EventHandler(this.txtitemname_TextChanged);
            // 
            // btnenter
            // 
            this.btnenter.BackColor = System.Drawing.Color.SteelBlue;
            this.btnenter.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnenter.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnenter.ForeColor = System.Drawing.Color.White;
            this.btnenter.Location = new System.Drawing.Point(507, 69);
            this.btnenter.Name = "btnenter";
            this.btnenter.Size = new System.Drawing.Size(60, 29);
            this.btnenter.TabIndex = 30;
            this.btnenter.Text = "Enter";
            this.btnenter.UseVisualStyleBackColor = false;
            this.btnenter.Click += new System.EventHandler(this.btnenter_Click);
            // 
            // btnclear
            // 
            this.btnclear.BackColor = System.Drawing.Color.SteelBlue;
            this.btnclear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclear.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclear.ForeColor = System.Drawing.Color.White;
            this.btnclear.Location = new System.Drawing.Point(572, 69);
            this.btnclear.Name = "btnclear";
            this.btnclear.Size = new System.Drawing.Size(60, 29);
            this.btnclear.TabIndex = 31;
            this.btnclear.Text = "Clear";
            this.btnclear.UseVisualStyleBackColor = false;
            this.btnclear.Click += new System.EventHandler(this.btnclear_Click);
            // 
            // button2
            // 
            this.button2.BackColor = System.Drawing.Color.SteelBlue;
            this.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button2.ForeColor = System.Drawing.Color.White;
            this.button2.Location = new System.Drawing.Point(636, 69);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(103, 29);
            this.button2.TabIndex = 32;
            this.button2.Text = "Product Search";
            this.button2.UseVisualStyleBackColor = false;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // btnlist
            // 
            this.btnlist.BackColor = System.Drawing.Color.SteelBlue;
            this.btnlist.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnlist.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnlist.ForeColor = System.Drawing.Color.White;
            this.btnlist.Location = new System.Drawing.Point(744, 69);
            this.btnlist.Name = "btnlist";
            this.btnlist.Size = new System.Drawing.Size(39, 29);
            this.btnlist.TabIndex = 33;
            this.btnlist.Text = "List";
            this.btnlist.UseVisualStyleBackColor = false;
            this.btnlist.Click += new System.EventHandler(this.btnlist_Click);
            // 
            // Gridtrans
            // 
            this.Gridtrans.AllowUserToAddRows = false;
            this.Gridtrans.AllowUserToDeleteRows = false;
            this.Gridtrans.AllowUserToResizeRows = false;
            this.Gridtrans.BackgroundColor = System.Drawing.Color.White;
            this.Gridtrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Gridtrans.Location = new System.Drawing.Point(9, 104);
            this.Gridtrans.MultiSelect = false;
            this.Gridtrans.Name = "Gridtrans";
            this.Gridtrans.ReadOnly = true;
            this.Gridtrans.RowHeadersVisible = false;
            this.Gridtrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Gridtrans.Size = new System.Drawing.Size(774, 386);
            this.Gridtrans.TabIndex = 34;
            this.Gridtrans.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.Gridtrans_CellClick);
            // 
            // lblcnt
            // 
            this.lblcnt.AutoSize = true;
            this.lblcnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblcnt.Location = new System.Drawing.Point(9, 496);
            this.lblcnt.Name = "lblcnt";
            this.lblcnt.Size = new System.Drawing.Size(52, 15);
            this.lblcnt.TabIndex = 35;
            this.lblcnt.Text = "0 Items";
            // 
            // lblstk
            // 
            this.lblstk.AutoSize = true;
            this.lblstk.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblstk.Location = new System.Drawing.Point(103, 496);
            this.lblstk.Name = "lblstk";
            this.lblstk.Size = new System.Drawing.Size(38, 15);
            this.lblstk.TabIndex = 36;
            this.lblstk.Text = "0 Nos";
            // 
            // lndcost
            // 
            this.lndcost.AutoSize = true;
            this.lndcost.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lndcost.Location = new System.Drawing.Point(224, 496);
            this.lndcost.Name = "lndcost";
            this.lndcost.Size = new System.Drawing.Size(86, 15);
            this.lndcost.TabIndex = 37;
            this.lndcost.Text = "LND COST : 0";
            this.lndcost.Visible = false;
            // 
            // lbltotlnd
            // 
            this.lbltotlnd.AutoSize = true;
            this.lbltotlnd.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbltotlnd.Location = new System.Drawing.Point(387, 496);
            this.lbltotlnd.Name = "lbltotlnd";
            this.lbltotlnd.Size = new System.Drawing.Size(127, 15);
            this.lbltotlnd.TabIndex = 38;
            this.lbltotlnd.Text = "TOTAL LND COST : 0";
            this.lbltotlnd.Visible = false;
            // 
            // btn7
            // 
            this.btn7.BackColor = System.Drawing.Color.Blue;
            this.btn7.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn7.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn7.ForeColor = System.Drawing.Color.White;
            this.btn7.Location = new System.Drawing.Point(791, 104);
            this.btn7.Name = "btn7";
            this.btn7.Size = new System.Drawing.Size(60, 48);
            this.btn7.TabIndex = 39;
            this.btn7.Text = "7";
            this.btn7.UseVisualStyleBackColor = false;
            this.btn7.Click += new System.EventHandler(this.btnclick);
            // 
            // btn8
            // 
            this.btn8.BackColor = System.Drawing.Color.Blue;
            this.btn8.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn8.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn8.ForeColor = System.Drawing.Color.White;
            this.btn8.Location = new System.Drawing.Point(856, 104);
            this.btn8.Name = "btn8";
            this.btn8.Size = new System.Drawing.Size(60, 48);
            this.btn8.TabIndex = 40;
            this.btn8.Text = "8";
            this.btn8.UseVisualStyleBackColor = false;
            this.btn8.Click += new System.EventHandler(this.btnclick);
            // 
            // btn9
            // 
            this.btn9.BackColor = System.Drawing.Color.Blue;
            this.btn9.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn9.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn9.ForeColor = System.Drawing.Color.White;
            this.btn9.Location = new System.Drawing.Point(920, 104);
            this.btn9.Name = "btn9";
            this.btn9.Size = new System.Drawing.Size(60, 48);
            this.btn9.TabIndex = 41;
            this.btn9.Text = "9";
            this.btn9.UseVisualStyleBackColor = false;
            this.btn9.Click += new System.EventHandler(this.btnclick);
            // 
            // btn4
            // 
            this.btn4.BackColor = System.Drawing.Color.Blue;
            this.btn4.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn4.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn4.ForeColor = System.Drawing.Color.White;
            this.btn4.Location = new System.Drawing.Point(791, 157);
            this.btn4.Name = "btn4";
            this.btn4.Size = new System.Drawing.Size(60, 48);
            this.btn4.TabIndex = 42;
            this.btn4.Text = "4";
            this.btn4.UseVisualStyleBackColor = false;
            this.btn4.Click += new System.EventHandler(this.btnclick);
            // 
            // btn5
            // 
            this.btn5.BackColor = System.Drawing.Color.Blue;
            this.btn5.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn5.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn5.ForeColor = System.Drawing.Color.White;
            this.btn5.Location = new System.Drawing.Point(856, 157);
            this.btn5.Name = "btn5";
            this.btn5.Size = new System.Drawing.Size(60, 48);
            this.btn5.TabIndex = 43;
            this.btn5.Text = "5";
            this.btn5.UseVisualStyleBackColor = false;
            this.btn5.Click += new System.EventHandler(this.btnclick);
            // 
            // btn6
            // 
            this.btn6.BackColor = System.Drawing.Color.Blue;
            this.btn6.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn6.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn6.ForeColor = System.Drawing.Color.White;
            this.btn6.Location = new System.Drawing.Point(920, 157);
            this.btn6.Name = "btn6";
            this.btn6.Size = new System.Drawing.Size(60, 48);
            this.btn6.TabIndex = 44;
            this.btn6.Text = "6";
            this.btn6.UseVisualStyleBackColor = false;
            this.btn6.Click += new System.EventHandler(this.btnclick);
            // 
            // btn1
            // 
            this.btn1.BackColor = System.Drawing.Color.Blue;
            this.btn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn1.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn1.ForeColor = System.Drawing.Color.White;
            this.btn1.Location = new System.Drawing.Point(791, 210);
            this.btn1.Name = "btn1";
            this.btn1.Size = new System.Drawing.Size(60, 48);
            this.btn1.TabIndex = 45;
            this.btn1.Text = "1";
            this.btn1.UseVisualStyleBackColor = false;
            this.btn1.Click += new System.EventHandler(this.btnclick);
            // 
            // btn2
            // 
            this.btn2.BackColor = System.Drawing.Color.Blue;
            this.btn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn2.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn2.ForeColor = System.Drawing.Color.White;
            this.btn2.Location = new System.Drawing.Point(856, 210);
            this.btn2.Name = "btn2";
            this.btn2.Size = new System.Drawing.Size(60, 48);
            this.btn2.TabIndex = 46;
            this.btn2.Text = "2";
            this.btn2.UseVisualStyleBackColor = false;
            this.btn2.Click += new System.EventHandler(this.btnclick);
            // 
            // btn3
            // 
            this.btn3.BackColor = System.Drawing.Color.Blue;
            this.btn3.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn3.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn3.ForeColor = System.Drawing.Color.White;
            this.btn3.Location = new System.Drawing.Point(920, 210);
            this.btn3.Name = "btn3";
            this.btn3.Size = new System.Drawing.Size(60, 48);
            this.btn3.TabIndex = 47;
            this.btn3.Text = "3";
            this.btn3.UseVisualStyleBackColor = false;
            this.btn3.Click += new System.EventHandler(this.btnclick);
            // 
            // btn0
            // 
            this.btn0.BackColor = System.Drawing.Color.Blue;
            this.btn0.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn0.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn0.ForeColor = System.Drawing.Color.White;
            this.btn0.Location = new System.Drawing.Point(791, 263);
            this.btn0.Name = "btn0";
            this.btn0.Size = new System.Drawing.Size(60, 48);
            this.btn0.TabIndex = 48;
            this.btn0.Text = "0";
            this.btn0.UseVisualStyleBackColor = false;
            this.btn0.Click += new System.EventHandler(this.btnclick);
            // 
            // btndot
            // 
            this.btndot.BackColor = System.Drawing.Color.Blue;
            this.btndot.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btndot.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btndot.ForeColor = System.Drawing.Color.White;
            this.btndot.Location = new System.Drawing.Point(856, 263);
            this.btndot.Name = "btndot";
            this.btndot.Size = new System.Drawing.Size(60, 48);
            this.btndot.TabIndex = 49;
            this.btndot.Text = ".";
            this.btndot.UseVisualStyleBackColor = false;
            this.btndot.Click += new System.EventHandler(this.btnclick);
            // 
            // btnrecall
            // 
            this.btnrecall.BackColor = System.Drawing.Color.SteelBlue;
            this.btnrecall.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnrecall.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnrecall.ForeColor = System.Drawing.Color.White;
            this.btnrecall.Location = new System.Drawing.Point(791, 321);
            this.btnrecall.Name = "btnrecall";
            this.btnrecall.Size = new System.Drawing.Size(93, 39);
            this.btnrecall.TabIndex = 50;
            this.btnrecall.Text = "Recall(F3)";
            this.btnrecall.UseVisualStyleBackColor = false;
            this.btnrecall.Click += new System.EventHandler(this.btnrecall_Click);
            // 
            // btnhold
            // 
            this.btnhold.BackColor = System.Drawing.Color.SteelBlue;
            this.btnhold.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnhold.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnhold.ForeColor = System.Drawing.Color.White;
            this.btnhold.Location = new System.Drawing.Point(888, 321);
            this.btnhold.Name = "btnhold";
            this.btnhold.Size = new System.Drawing.Size(93, 39);
            this.btnhold.TabIndex = 51;
            this.btnhold.Text = "Hold(F4)";
            this.btnhold.UseVisualStyleBackColor = false;
            this.btnhold.Click += new System.EventHandler(this.btnhold_Click);
            // 
            // btnaganist
            // 
            this.btnaganist.BackColor = System.Drawing.Color.SteelBlue;
            this.btnaganist.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnaganist.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnaganist.ForeColor = System.Drawing.Color.White;
            this.btnaganist.Location = new System.Drawing.Point(791, 365);
            this.btnaganist.Name = "btnaganist";
            this.btnaganist.Size = new System.Drawing.Size(189, 39);
            this.btnaganist.TabIndex = 52;
            this.btnaganist.Text = "Return Aganist";
            this.btnaganist.UseVisualStyleBackColor = false;
            this.btnaganist.Click += new System.EventHandler(this.btnaganist_Click);
            // 
            // btnsearch
            // 
            this.btnsearch.BackColor = System.Drawing.Color.SteelBlue;
            this.btnsearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnsearch.ForeColor = System.Drawing.Color.White;
            this.btnsearch.Location = new System.Drawing.Point(791, 408);
            this.btnsearch.Name = "btnsearch";
            this.btnsearch.Size = new System.Drawing.Size(93, 39);
            this.btnsearch.TabIndex = 53;
            this.btnsearch.Text = "Search";
            this.btnsearch.UseVisualStyleBackColor = false;
            this.btnsearch.Click += new System.EventHandler(this.btnsearch_Click);
            // 
            // btnprint
            // 
            this.btnprint.BackColor = System.Drawing.Color.SteelBlue;
            this.btnprint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprint.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnprint.ForeColor = System.Drawing.Color.White;
            this.btnprint.Location = new System.Drawing.Point(888, 408);
            this.btnprint.Name = "btnprint";
            this.btnprint.Size = new System.Drawing.Size(93, 39);
            this.btnprint.TabIndex = 54;
            this.btnprint.Text = "Print";
            this.btnprint.UseVisualStyleBackColor = false;
            this.btnprint.Click += new System.EventHandler(this.btnprint_Click);
            // 
            // btncancel
            // 
            this.btncancel.BackColor = System.Drawing.Color.Firebrick;
            this.btncancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btncancel.ForeColor = System.Drawing.Color.White;
            this.btncancel.Location = new System.Drawing.Point(791, 452);
            this.btncancel.Name = "btncancel";
            this.btncancel.Size = new System.Drawing.Size(93, 39);
            this.btncancel.TabIndex = 55;
            this.btncancel.Text = "Cancel";
            this.btncancel.UseVisualStyleBackColor = false;
            this.btncancel.Click += new System.EventHandler(this.btncancel_Click);
            // 
            // btnclears
            // 
            this.btnclears.BackColor = System.Drawing.Color.DarkOrange;
            this.btnclears.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclears.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclears.ForeColor = System.Drawing.Color.White;
            this.btnclears.Location = new System.Drawing.Point(888, 452);
            this.btnclears.Name = "btnclears";
            this.btnclears.Size = new System.Drawing.Size(93, 39);
            this.btnclears.TabIndex = 56;
            this.btnclears.Text = "Clear";
            this.btnclears.UseVisualStyleBackColor = false;
            this.btnclears.Click += new System.EventHandler(this.btnclears_Click);
            // 
            // btnqtyadd
            // 
            this.btnqtyadd.BackColor = System.Drawing.Color.SteelBlue;
            this.btnqtyadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnqtyadd.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnqtyadd.ForeColor = System.Drawing.Color.White;
            this.btnqtyadd.Location = new System.Drawing.Point(989, 104);
            this.btnqtyadd.Name = "btnqtyadd";
            this.btnqtyadd.Size = new System.Drawing.Size(80, 39);
            this.btnqtyadd.TabIndex = 57;
            this.btnqtyadd.Text = "+";
            this.btnqtyadd.UseVisualStyleBackColor = false;
            this.btnqtyadd.Click += new System.EventHandler(this.btnqtyadd_Click);
            // 
            // btnqtyreduce
            // 
            this.btnqtyreduce.BackColor = System.Drawing.Color.SteelBlue;
            this.btnqtyreduce.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnqtyreduce.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnqtyreduce.ForeColor = System.Drawing.Color.White;
            this.btnqtyreduce.Location = new System.Drawing.Point(1072, 104);
            this.btnqtyreduce.Name = "btnqtyreduce";
            this.btnqtyreduce.Size = new System.Drawing.Size(80, 39);
            this.btnqtyreduce.TabIndex = 58;
            this.btnqtyreduce.Text = "-";
            this.btnqtyreduce.UseVisualStyleBackColor = false;
            this.btnqtyreduce.Click += new System.EventHandler(this.btnqtyreduce_Click);
            // 
            // btnqty
            // 
            this.btnqty.BackColor = System.Drawing.Color.SteelBlue;
            this.btnqty.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnqty.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnqty.ForeColor = System.Drawing.Color.White;
            this.btnqty.Location = new System.Drawing.Point(989, 148);
            this.btnqty.Name = "btnqty";
            this.btnqty.Size = new System.Drawing.Size(163, 39);
            this.btnqty.TabIndex = 59;
            this.btnqty.Text = "Qty (F1)";
            this.btnqty.UseVisualStyleBackColor = false;
            this.btnqty.Click += new System.EventHandler(this.btnqty_Click);
            // 
            // btnprice
            // 
            this.btnprice.BackColor = System.Drawing.Color.SteelBlue;
            this.btnprice.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnprice.ForeColor = System.Drawing.Color.White;
            this.btnprice.Location = new System.Drawing.Point(989, 191);
            this.btnprice.Name = "btnprice";
            this.btnprice.Size = new System.Drawing.Size(163, 39);
            this.btnprice.TabIndex = 60;
            this.btnprice.Text = "Price (F2)";
            this.btnprice.UseVisualStyleBackColor = false;
            this.btnprice.Click += new System.EventHandler(this.btnprice_Click);
            // 
            // btnunit
            // 
            this.btnunit.BackColor = System.Drawing.Color.SteelBlue;
            this.btnunit.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnunit.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnunit.ForeColor = System.Drawing.Color.White;
            this.btnunit.Location = new System.Drawing.Point(989, 234);
            this.btnunit.Name = "btnunit";
            this.btnunit.Size = new System.Drawing.Size(163, 39);
            this.btnunit.TabIndex = 61;
            this.btnunit.Text = "Unit";
            this.btnunit.UseVisualStyleBackColor = false;
            this.btnunit.Click += new System.EventHandler(this.btnunit_Click);
            // 
            // button5
            // 
            this.button5.BackColor = System.Drawing.Color.SteelBlue;
            this.button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button5.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button5.ForeColor = System.Drawing.Color.White;
            this.button5.Location = new System.Drawing.Point(989, 278);
            this.button5.Name = "button5";
            this.button5.Size = new System.Drawing.Size(163, 39);
            this.button5.TabIndex = 62;
            this.button5.Text = "Item Void(F8)";
            this.button5.UseVisualStyleBackColor = false;
            this.button5.Click += new System.EventHandler(this.button5_Click);
            // 
            // btnitemdisc
            // 
            this.btnitemdisc.BackColor = System.Drawing.Color.SteelBlue;
            this.btnitemdisc.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnitemdisc.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnitemdisc.ForeColor = System.Drawing.Color.White;
            this.btnitemdisc.Location = new System.Drawing.Point(989, 321);
            this.btnitemdisc.Name = "btnitemdisc";
            this.btnitemdisc.Size = new System.Drawing.Size(163, 39);
            this.btnitemdisc.TabIndex = 63;
            this.btnitemdisc.Text = "Item Discount(F6)";
            this.btnitemdisc.UseVisualStyleBackColor = false;
            this.btnitemdisc.Click += new System.EventHandler(this.btnitemdisc_Click);
            // 
            // btnbilldisc
            // 
            this.btnbilldisc.BackColor = System.Drawing.Color.SteelBlue;
            this.btnbilldisc.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnbilldisc.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnbilldisc.ForeColor = System.Drawing.Color.White;
            this.btnbilldisc.Location = new System.Drawing.Point(989, 365);
            this.btnbilldisc.Name = "btnbilldisc";
            this.btnbilldisc.Size = new System.Drawing.Size(163, 39);
            this.btnbilldisc.TabIndex = 64;
            this.btnbilldisc.Text = "Bill Discount(F7)";
            this.btnbilldisc.UseVisualStyleBackColor = false;
            this.btnbilldisc.Click += new System.EventHandler(this.btnbilldisc_Click);
            // 
            // btnnewcust
            // 
            this.btnnewcust.BackColor = System.Drawing.Color.SteelBlue;
            this.btnnewcust.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnnewcust.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnnewcust.ForeColor = System.Drawing.Color.White;
            this.btnnewcust.Location = new System.Drawing.Point(989, 408);
            this.btnnewcust.Name = "btnnewcust";
            this.btnnewcust.Size = new System.Drawing.Size(163, 39);
            this.btnnewcust.TabIndex = 65;
            this.btnnewcust.Text = "New Customer";
            this.btnnewcust.UseVisualStyleBackColor = false;
            this.btnnewcust.Click += new System.EventHandler(this.btnnewcust_Click);
            // 
            // btnreturn
            // 
            this.btnreturn.BackColor = System.Drawing.Color.SteelBlue;
            this.btnreturn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnreturn.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnreturn.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnreturn.ForeColor = System.Drawing.Color.White;
            this.btnreturn.Location = new System.Drawing.Point(989, 452);
            this.btnreturn.Name = "btnreturn";
            this.btnreturn.Size = new System.Drawing.Size(163, 39);
            this.btnreturn.TabIndex = 66;
            this.btnreturn.Text = "Return(f5)";
            this.btnreturn.UseVisualStyleBackColor = false;
            this.btnreturn.Click += new System.EventHandler(this.btnreturn_Click);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(9, 525);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(45, 15);
            this.label8.TabIndex = 67;
            this.label8.Text = "Amount";
            // 
            // txtamount
            // 
            this.txtamount.BackColor = System.Drawing.Color.White;
            this.txtamount.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtamount.Location = new System.Drawing.Point(82, 521);
            this.txtamount.Name = "txtamount";
            this.txtamount.ReadOnly = true;
            this.txtamount.Size = new System.Drawing.Size(95, 21);
            this.txtamount.TabIndex = 68;
            this.txtamount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.Location = new System.Drawing.Point(185, 525);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(58, 15);
            this.label9.TabIndex = 69;
            this.label9.Text = "Discount";
            // 
            // txtbilldiscper
            // 
            this.txtbilldiscper.BackColor = System.Drawing.Color.White;
            this.txtbilldiscper.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtbilldiscper.Location = new System.Drawing.Point(249, 521);
            this.txtbilldiscper.Name = "txtbilldiscper";
            this.txtbilldiscper.ReadOnly = true;
            this.txtbilldiscper.Size = new System.Drawing.Size(39, 21);
            this.txtbilldiscper.TabIndex = 70;
            this.txtbilldiscper.Text = "0";
            this.txtbilldiscper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtbilldiscamnt
            // 
            this.txtbilldiscamnt.BackColor = System.Drawing.Color.White;
            this.txtbilldiscamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtbilldiscamnt.Location = new System.Drawing.Point(292, 521);
            this.txtbilldiscamnt.Name = "txtbilldiscamnt";
            this.txtbilldiscamnt.ReadOnly = true;
            this.txtbilldiscamnt.Size = new System.Drawing.Size(82, 21);
            this.txtbilldiscamnt.TabIndex = 71;
            this.txtbilldiscamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label10.Location = new System.Drawing.Point(383, 525);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(65, 15);
            this.label10.TabIndex = 72;
            this.label10.Text = "Net Value";
            // 
            // txtnetvalue
            // 
            this.txtnetvalue.BackColor = System.Drawing.Color.White;
            this.txtnetvalue.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtnetvalue.Location = new System.Drawing.Point(456, 521);
            this.txtnetvalue.Name = "txtnetvalue";
            this.txtnetvalue.ReadOnly = true;
            this.txtnetvalue.Size = new System.Drawing.Size(95, 21);
            this.txtnetvalue.TabIndex = 73;
            this.txtnetvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(559, 525);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(72, 15);
            this.label4.TabIndex = 74;
            this.label4.Text = "VAT Amount";
            // 
            // txtvatamnt
            // 
            this.txtvatamnt.BackColor = System.Drawing.Color.White;
            this.txtvatamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtvatamnt.Location = new System.Drawing.Point(658, 521);
            this.txtvatamnt.Name = "txtvatamnt";
            this.txtvatamnt.ReadOnly = true;
            this.txtvatamnt.Size = new System.Drawing.Size(125, 21);
            this.txtvatamnt.TabIndex = 75;
            this.txtvatamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label25.Location = new System.Drawing.Point(9, 559);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(52, 15);
            this.label25.TabIndex = 76;
            this.label25.Text = "Charges";
            // 
            // txtdeliveryamnt
            // 
            this.txtdeliveryamnt.BackColor = System.Drawing.Color.White;
            this.txtdeliveryamnt.Cursor = System.Windows.Forms.Cursors.Hand;
            this.txtdeliveryamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtdeliveryamnt.Location = new System.Drawing.Point(82, 555);
            this.txtdeliveryamnt.Name = "txtdeliveryamnt";
            this.txtdeliveryamnt.ReadOnly = true;
            this.txtdeliveryamnt.Size = new System.Drawing.Size(95, 21);
            this.txtdeliveryamnt.TabIndex = 77;
            this.txtdeliveryamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtdeliveryamnt.Click += new System.EventHandler(this.txtdeliveryamnt_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(185, 559);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(38, 15);
            this.label2.TabIndex = 78;
            this.label2.Text = "Total";
            // 
            // txtnetamnt
            // 
            this.txtnetamnt.BackColor = System.Drawing.Color.White;
            this.txtnetamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtnetamnt.Location = new System.Drawing.Point(249, 555);
            this.txtnetamnt.Name = "txtnetamnt";
            this.txtnetamnt.ReadOnly = true;
            this.txtnetamnt.Size = new System.Drawing.Size(125, 21);
            this.txtnetamnt.TabIndex = 79;
            this.txtnetamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label11.Location = new System.Drawing.Point(383, 559);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(65, 15);
            this.label11.TabIndex = 80;
            this.label11.Text = "Round Off";
            // 
            // txtroundoff
            // 
            this.txtroundoff.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtroundoff.Location = new System.Drawing.Point(456, 555);
            this.txtroundoff.Name = "txtroundoff";
            this.txtroundoff.Size = new System.Drawing.Size(95, 21);
            this.txtroundoff.TabIndex = 81;
            this.txtroundoff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtroundoff.Enter += new System.EventHandler(this.txtroundoff_Enter);
            this.txtroundoff.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtroundoff_KeyDown);
            this.txtroundoff.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtroundoff_KeyPress);
            this.txtroundoff.Validated += new System.EventHandler(this.txtroundoff_Validated);
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label12.Location = new System.Drawing.Point(559, 559);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(72, 15);
            this.label12.TabIndex = 82;
            this.label12.Text = "Net Amount";
            // 
            // txtafterroundoff
            // 
            this.txtafterroundoff.BackColor = System.Drawing.Color.White;
            this.txtafterroundoff.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtafterroundoff.Location = new System.Drawing.Point(658, 550);
            this.txtafterroundoff.Name = "txtafterroundoff";
            this.txtafterroundoff.ReadOnly = true;
            this.txtafterroundoff.Size = new System.Drawing.Size(125, 34);
            this.txtafterroundoff.TabIndex = 83;
            this.txtafterroundoff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // btnsettle
            // 
            this.btnsettle.BackColor = System.Drawing.Color.Green;
            this.btnsettle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsettle.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnsettle.ForeColor = System.Drawing.Color.White;
            this.btnsettle.Location = new System.Drawing.Point(791, 502);
            this.btnsettle.Name = "btnsettle";
            this.btnsettle.Size = new System.Drawing.Size(361, 82);
            this.btnsettle.TabIndex = 84;
            this.btnsettle.Text = "Settle";
            this.btnsettle.UseVisualStyleBackColor = false;
            this.btnsettle.Click += new System.EventHandler(this.btnsettle_Click);
            // 
            // btnreceipt
            // 
            this.btnreceipt.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btnreceipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnreceipt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnreceipt.ForeColor = System.Drawing.Color.White;
            this.btnreceipt.Location = new System.Drawing.Point(9, 593);
            this.btnreceipt.Name = "btnreceipt";
            this.btnreceipt.Size = new System.Drawing.Size(139, 43);
            this.btnreceipt.TabIndex = 85;
            this.btnreceipt.Text = "Inhouse Account";
            this.btnreceipt.UseVisualStyleBackColor = false;
            this.btnreceipt.Click += new System.EventHandler(this.btnreceipt_Click);
            // 
            // btnreport
            // 
            this.btnreport.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btnreport.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnreport.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnreport.ForeColor = System.Drawing.Color.White;
            this.btnreport.Location = new System.Drawing.Point(151, 593);
            this.btnreport.Name = "btnreport";
            this.btnreport.Size = new System.Drawing.Size(139, 43);
            this.btnreport.TabIndex = 86;
            this.btnreport.Text = "Voucher Entry";
            this.btnreport.UseVisualStyleBackColor = false;
            this.btnreport.Click += new System.EventHandler(this.btnpayment_Click);
            // 
            // brnreport
            // 
            this.brnreport.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.brnreport.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.brnreport.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.brnreport.ForeColor = System.Drawing.Color.White;
            this.brnreport.Location = new System.Drawing.Point(294, 593);
            this.brnreport.Name = "brnreport";
            this.brnreport.Size = new System.Drawing.Size(139, 43);
            this.brnreport.TabIndex = 87;
            this.brnreport.Text = "Report";
            this.brnreport.UseVisualStyleBackColor = false;
            this.brnreport.Click += new System.EventHandler(this.brnreport_Click);
            // 
            // btnsetting
            // 
            this.btnsetting.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btnsetting.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsetting.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnsetting.ForeColor = System.Drawing.Color.White;
            this.btnsetting.Location = new System.Drawing.Point(437, 593);
            this.btnsetting.Name = "btnsetting";
            this.btnsetting.Size = new System.Drawing.Size(139, 43);
            this.btnsetting.TabIndex = 88;
            this.btnsetting.Text = "Settings";
            this.btnsetting.UseVisualStyleBackColor = false;
            this.btnsetting.Click += new System.EventHandler(this.btnsetting_Click);
            // 
            // btncashdrawer
            // 
            this.btncashdrawer.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btncashdrawer.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncashdrawer.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btncashdrawer.ForeColor = System.Drawing.Color.White;
            this.btncashdrawer.Location = new System.Drawing.Point(580, 593);
            this.btncashdrawer.Name = "btncashdrawer";
            this.btncashdrawer.Size = new System.Drawing.Size(139, 43);
            this.btncashdrawer.TabIndex = 89;
            this.btncashdrawer.Text = "Cash Drawer";
            this.btncashdrawer.UseVisualStyleBackColor = false;
            this.btncashdrawer.Click += new System.EventHandler(this.btncashdrawer_Click);
            // 
            // button8
            // 
            this.button8.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button8.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button8.ForeColor = System.Drawing.Color.White;
            this.button8.Location = new System.Drawing.Point(722, 593);
            this.button8.Name = "button8";
            this.button8.Size = new System.Drawing.Size(139, 43);
            this.button8.TabIndex = 90;
            this.button8.Text = "Keyboard";
            this.button8.UseVisualStyleBackColor = false;
            this.button8.Click += new System.EventHandler(this.button8_Click);
            // 
            // btnexit
            // 
            this.btnexit.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btnexit.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnexit.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnexit.ForeColor = System.Drawing.Color.White;
            this.btnexit.Location = new System.Drawing.Point(865, 593);
            this.btnexit.Name = "btnexit";
            this.btnexit.Size = new System.Drawing.Size(139, 43);
            this.btnexit.TabIndex = 91;
            this.btnexit.Text = "Cashout";
            this.btnexit.UseVisualStyleBackColor = false;
            this.btnexit.Click += new System.EventHandler(this.btnexit_Click);
            // 
            // btnlogout
            // 
            this.btnlogout.BackColor = System.Drawing.Color.DarkSlateBlue;
            this.btnlogout.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnlogout.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnlogout.ForeColor = System.Drawing.Color.White;
            this.btnlogout.Location = new System.Drawing.Point(1008, 593);
            this.btnlogout.Name = "btnlogout";
            this.btnlogout.Size = new System.Drawing.Size(139, 43);
            this.btnlogout.TabIndex = 92;
            this.btnlogout.Text = "Logout";
            this.btnlogout.UseVisualStyleBackColor = false;
            this.btnlogout.Click += new System.EventHandler(this.btnlogout_Click);
            // 
            // panelbalance
            // 
            this.panelbalance.Controls.Add(this.textBoxamount);
            this.panelbalance.Controls.Add(this.textBoxbalanceamount);
            this.panelbalance.BackColor = System.Drawing.Color.LightYellow;
            this.panelbalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelbalance.Location = new System.Drawing.Point(9, 644);
            this.panelbalance.Name = "panelbalance";
            this.panelbalance.Size = new System.Drawing.Size(774, 39);
            this.panelbalance.TabIndex = 93;
            this.panelbalance.Visible = false;
            // 
            // textBoxamount
            // 
            this.textBoxamount.BackColor = System.Drawing.Color.White;
            this.textBoxamount.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxamount.Location = new System.Drawing.Point(4, 7);
            this.textBoxamount.Name = "textBoxamount";
            this.textBoxamount.ReadOnly = true;
            this.textBoxamount.Size = new System.Drawing.Size(378, 25);
            this.textBoxamount.TabIndex = 0;
            // 
            // textBoxbalanceamount
            // 
            this.textBoxbalanceamount.BackColor = System.Drawing.Color.White;
            this.textBoxbalanceamount.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBoxbalanceamount.Location = new System.Drawing.Point(390, 7);
            this.textBoxbalanceamount.Name = "textBoxbalanceamount";
            this.textBoxbalanceamount.ReadOnly = true;
            this.textBoxbalanceamount.Size = new System.Drawing.Size(378, 25);
            this.textBoxbalanceamount.TabIndex = 1;
            // 
            // Home
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.AliceBlue;
            this.ClientSize = new System.Drawing.Size(1161, 687);
            this.Controls.Add(this.panelPRINT);
            this.Controls.Add(this.panelload);
            this.Controls.Add(this.panelvoucherentry);
            this.Controls.Add(this.paneldelivery);
            this.Controls.Add(this.panel6);
            this.Controls.Add(this.panelpaymode);
            this.Controls.Add(this.listitem);
            this.Controls.Add(this.LISTCODE);
            this.Controls.Add(this.listname);
            this.Controls.Add(this.label29);
            this.Controls.Add(this.txtvchno);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.todaydatepicker);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.txtseries);
            this.Controls.Add(this.label13);
            this.Controls.Add(this.cmbemployee);
            this.Controls.Add(this.checkvatincl);
            this.Controls.Add(this.lblrtnno);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.rdbname);
            this.Controls.Add(this.rdbcode);
            this.Controls.Add(this.txtcustsearch);
            this.Controls.Add(this.txtcustomer);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.lblcrdr);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtitemsearch);
            this.Controls.Add(this.label15);
            this.Controls.Add(this.txtitemname);
            this.Controls.Add(this.btnenter);
            this.Controls.Add(this.btnclear);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.btnlist);
            this.Controls.Add(this.Gridtrans);
            this.Controls.Add(this.lblcnt);
            this.Controls.Add(this.lblstk);
            this.Controls.Add(this.lndcost);
            this.Controls.Add(this.lbltotlnd);
            this.Controls.Add(this.btn7);
            this.Controls.Add(this.btn8);
            this.Controls.Add(this.btn9);
            this.Controls.Add(this.btn4);
            this.Controls.Add(this.btn5);
            this.Controls.Add(this.btn6);
            this.Controls.Add(this.btn1);
            this.Controls.Add(this.btn2);
            this.Controls.Add(this.btn3);
            this.Controls.Add(this.btn0);
            this.Controls.Add(this.btndot);
            this.Controls.Add(this.btnrecall);
            this.Controls.Add(this.btnhold);
            this.Controls.Add(this.btnaganist);
            this.Controls.Add(this.btnsearch);
            this.Controls.Add(this.btnprint);
            this.Controls.Add(this.btncancel);
            this.Controls.Add(this.btnclears);
            this.Controls.Add(this.btnqtyadd);
            this.Controls.Add(this.btnqtyreduce);
            this.Controls.Add(this.btnqty);
            this.Controls.Add(this.btnprice);
            this.Controls.Add(this.btnunit);
            this.Controls.Add(this.button5);
            this.Controls.Add(this.btnitemdisc);
            this.Controls.Add(this.btnbilldisc);
            this.Controls.Add(this.btnnewcust);
            this.Controls.Add(this.btnreturn);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txtamount);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.txtbilldiscper);
            this.Controls.Add(this.txtbilldiscamnt);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.txtnetvalue);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtvatamnt);
            this.Controls.Add(this.label25);
            this.Controls.Add(this.txtdeliveryamnt);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtnetamnt);
            this.Controls.Add(this.label11);
            this.Controls.Add(this.txtroundoff);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.txtafterroundoff);
            this.Controls.Add(this.btnsettle);
            this.Controls.Add(this.btnreceipt);
            this.Controls.Add(this.btnreport);
            this.Controls.Add(this.brnreport);
            this.Controls.Add(this.btnsetting);
            this.Controls.Add(this.btncashdrawer);
            this.Controls.Add(this.button8);
            this.Controls.Add(this.btnexit);
            this.Controls.Add(this.btnlogout);
            this.Controls.Add(this.panelbalance);
            this.KeyPreview = true;
            this.Name = "Home";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Point of Sale";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Home_FormClosing);
            this.Load += new System.EventHandler(this.Home_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Home_KeyDown);
            this.panelPRINT.ResumeLayout(false);
            this.panelPRINT.PerformLayout();
            this.panelload.ResumeLayout(false);
            this.panelload.PerformLayout();
            this.panelvoucherentry.ResumeLayout(false);
            this.panelvoucherentry.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.panel4.PerformLayout();
            this.paneldelivery.ResumeLayout(false);
            this.paneldelivery.PerformLayout();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel8.ResumeLayout(false);
            this.panel8.PerformLayout();
            this.panelpaymode.ResumeLayout(false);
            this.panelpaymode.PerformLayout();
            this.panelpaymode1.ResumeLayout(false);
            this.panelpaymode1.PerformLayout();
            this.panelbalance.ResumeLayout(false);
            this.panelbalance.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Griddelivery)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridview)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Gridtrans)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Panel panelPRINT;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btnpyes;
        private System.Windows.Forms.Button btnpno;
        private System.Windows.Forms.Panel panelload;
        private System.Windows.Forms.Panel panelvoucherentry;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Button buttonreceipt;
        private System.Windows.Forms.Button btnpayment;
        private System.Windows.Forms.Button btncashin;
        private System.Windows.Forms.Button btncashout;
        private System.Windows.Forms.Panel paneldelivery;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.ComboBox cmbdirectexp;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.TextBox txtdelamnt;
        private System.Windows.Forms.Button btndeladd;
        private System.Windows.Forms.DataGridView Griddelivery;
        private System.Windows.Forms.DataGridViewTextBoxColumn colid;
        private System.Windows.Forms.DataGridViewTextBoxColumn colname;
        private System.Windows.Forms.DataGridViewTextBoxColumn colamount;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.TextBox txttotdeliveryamnt;
        private System.Windows.Forms.Button btndelok;
        private System.Windows.Forms.Button btndelclose;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Panel panel8;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.TextBox txtsearch;
        private System.Windows.Forms.CheckBox Chkdefalt;
        private System.Windows.Forms.DateTimePicker fromdatepicker;
        private System.Windows.Forms.DateTimePicker todatepicker;
        private System.Windows.Forms.Button btbsrch;
        private System.Windows.Forms.DataGridView gridview;
        private System.Windows.Forms.Panel panelpaymode;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.TextBox txtpaygrandtot;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.TextBox txtpaypaid;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.TextBox txtpaybal;
        private System.Windows.Forms.TextBox txtpayamnt;
        private System.Windows.Forms.Panel panelpaymode1;
        private System.Windows.Forms.Button btnpay7;
        private System.Windows.Forms.Button btnpay8;
        private System.Windows.Forms.Button btnpay9;
        private System.Windows.Forms.Button btnpay4;
        private System.Windows.Forms.Button btnpay5;
        private System.Windows.Forms.Button btnpay6;
        private System.Windows.Forms.Button btnpay1;
        private System.Windows.Forms.Button btnpay2;
        private System.Windows.Forms.Button btnpay3;
        private System.Windows.Forms.Button btnpay0;
        private System.Windows.Forms.Button btnpaydot;
        private System.Windows.Forms.Button btnpayclear;
        private System.Windows.Forms.Button btnpayadd;
        private System.Windows.Forms.Button btnpayremove;
        private System.Windows.Forms.Button btnpaysave;
        private System.Windows.Forms.Button btnpayclose;
        private System.Windows.Forms.ListBox listitem;
        private System.Windows.Forms.ListBox LISTCODE;
        private System.Windows.Forms.ListBox listname;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.TextBox txtvchno;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DateTimePicker todaydatepicker;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox txtseries;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.ComboBox cmbemployee;
        private System.Windows.Forms.CheckBox checkvatincl;
        private System.Windows.Forms.Label lblrtnno;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.RadioButton rdbname;
        private System.Windows.Forms.RadioButton rdbcode;
        private System.Windows.Forms.TextBox txtcustsearch;
        private System.Windows.Forms.TextBox txtcustomer;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label lblcrdr;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtitemsearch;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.TextBox txtitemname;
        private System.Windows.Forms.Button btnenter;
        private System.Windows.Forms.Button btnclear;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button btnlist;
        private System.Windows.Forms.DataGridView Gridtrans;
        private System.Windows.Forms.Label lblcnt;
        private System.Windows.Forms.Label lblstk;
        private System.Windows.Forms.Label lndcost;
        private System.Windows.Forms.Label lbltotlnd;
        private System.Windows.Forms.Button btn7;
        private System.Windows.Forms.Button btn8;
        private System.Windows.Forms.Button btn9;
        private System.Windows.Forms.Button btn4;
        private System.Windows.Forms.Button btn5;
        private System.Windows.Forms.Button btn6;
        private System.Windows.Forms.Button btn1;
        private System.Windows.Forms.Button btn2;
        private System.Windows.Forms.Button btn3;
        private System.Windows.Forms.Button btn0;
        private System.Windows.Forms.Button btndot;
        private System.Windows.Forms.Button btnrecall;
        private System.Windows.Forms.Button btnhold;
        private System.Windows.Forms.Button btnaganist;
        private System.Windows.Forms.Button btnsearch;
        private System.Windows.Forms.Button btnprint;
        private System.Windows.Forms.Button btncancel;
        private System.Windows.Forms.Button btnclears;
        private System.Windows.Forms.Button btnqtyadd;
        private System.Windows.Forms.Button btnqtyreduce;
        private System.Windows.Forms.Button btnqty;
        private System.Windows.Forms.Button btnprice;
        private System.Windows.Forms.Button btnunit;
        private System.Windows.Forms.Button button5;
        private System.Windows.Forms.Button btnitemdisc;
        private System.Windows.Forms.Button btnbilldisc;
        private System.Windows.Forms.Button btnnewcust;
        private System.Windows.Forms.Button btnreturn;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtamount;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox txtbilldiscper;
        private System.Windows.Forms.TextBox txtbilldiscamnt;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox txtnetvalue;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtvatamnt;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.TextBox txtdeliveryamnt;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtnetamnt;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.TextBox txtroundoff;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox txtafterroundoff;
        private System.Windows.Forms.Button btnsettle;
        private System.Windows.Forms.Button btnreceipt;
        private System.Windows.Forms.Button btnreport;
        private System.Windows.Forms.Button brnreport;
        private System.Windows.Forms.Button btnsetting;
        private System.Windows.Forms.Button btncashdrawer;
        private System.Windows.Forms.Button button8;
        private System.Windows.Forms.Button btnexit;
        private System.Windows.Forms.Button btnlogout;
        private System.Windows.Forms.Panel panelbalance;
        private System.Windows.Forms.TextBox textBoxamount;
        private System.Windows.Forms.TextBox textBoxbalanceamount;
    }
}
