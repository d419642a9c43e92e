namespace PointofSale.PLL
{
    partial class Payment
    {
        private System.ComponentModel.IContainer components = null;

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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.cmbclctnexec = new System.Windows.Forms.ComboBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.rdbcheck = new System.Windows.Forms.RadioButton();
            this.rdbcash = new System.Windows.Forms.RadioButton();
            this.label9 = new System.Windows.Forms.Label();
            this.btnpdc = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.txtnarration = new System.Windows.Forms.TextBox();
            this.cmbdrcr = new System.Windows.Forms.ComboBox();
            this.lbldebit = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.lblcredit = new System.Windows.Forms.Label();
            this.btnnew = new System.Windows.Forms.Button();
            this.datepickercheck = new System.Windows.Forms.DateTimePicker();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblcrdr = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.txtbank = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.txtcheckno = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.gridtrans = new System.Windows.Forms.DataGridView();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnadd = new System.Windows.Forms.Button();
            this.txtamnt = new System.Windows.Forms.TextBox();
            this.cmbaccount = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.datePickervch = new System.Windows.Forms.DateTimePicker();
            this.label21 = new System.Windows.Forms.Label();
            this.txtref = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtvchno = new System.Windows.Forms.TextBox();
            this.label29 = new System.Windows.Forms.Label();
            this.panel_reorderhead = new System.Windows.Forms.Panel();
            this.label11 = new System.Windows.Forms.Label();
            this.Btnprint = new System.Windows.Forms.Button();
            this.Btndelete = new System.Windows.Forms.Button();
            this.lbltransid = new System.Windows.Forms.Label();
            this.Btnsearch = new System.Windows.Forms.Button();
            this.btnsave = new System.Windows.Forms.Button();
            this.btnclose = new System.Windows.Forms.Button();
            this.groupBox4.SuspendLayout();
            this.panel2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridtrans)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.panel_reorderhead.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmbclctnexec
            // 
            this.cmbclctnexec.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.cmbclctnexec.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cmbclctnexec.DropDownWidth = 250;
            this.cmbclctnexec.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.cmbclctnexec.FormattingEnabled = true;
            this.cmbclctnexec.Items.AddRange(new object[] {
            "Cr",
            "Dr"});
            this.cmbclctnexec.Location = new System.Drawing.Point(371, 442);
            this.cmbclctnexec.Name = "cmbclctnexec";
            this.cmbclctnexec.Size = new System.Drawing.Size(267, 21);
            this.cmbclctnexec.TabIndex = 402;
            this.cmbclctnexec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbclctnexec_KeyDown);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.rdbcheck);
            this.groupBox4.Controls.Add(this.rdbcash);
            this.groupBox4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox4.Location = new System.Drawing.Point(6, 13);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(126, 33);
            this.groupBox4.TabIndex = 402;
            this.groupBox4.TabStop = false;
            // 
            // rdbcheck
            // 
            this.rdbcheck.AutoSize = true;
            this.rdbcheck.Location = new System.Drawing.Point(60, 10);
            this.rdbcheck.Name = "rdbcheck";
            this.rdbcheck.Size = new System.Drawing.Size(61, 17);
            this.rdbcheck.TabIndex = 1;
            this.rdbcheck.TabStop = true;
            this.rdbcheck.Text = "Check";
            this.rdbcheck.UseVisualStyleBackColor = true;
            this.rdbcheck.CheckedChanged += new System.EventHandler(this.rdbcheck_CheckedChanged);
            // 
            // rdbcash
            // 
            this.rdbcash.AutoSize = true;
            this.rdbcash.Location = new System.Drawing.Point(9, 10);
            this.rdbcash.Name = "rdbcash";
            this.rdbcash.Size = new System.Drawing.Size(53, 17);
            this.rdbcash.TabIndex = 0;
            this.rdbcash.TabStop = true;
            this.rdbcash.Text = "Cash";
            this.rdbcash.UseVisualStyleBackColor = true;
            this.rdbcash.CheckedChanged += new System.EventHandler(this.rdbcash_CheckedChanged);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.BackColor = System.Drawing.Color.Transparent;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.Location = new System.Drawing.Point(372, 426);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(123, 13);
            this.label9.TabIndex = 403;
            this.label9.Text = "Collection Executive";
            // 
            // btnpdc
            // 
            this.btnpdc.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnpdc.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnpdc.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnpdc.ForeColor = System.Drawing.Color.White;
            this.btnpdc.Location = new System.Drawing.Point(458, 18);
            this.btnpdc.Name = "btnpdc";
            this.btnpdc.Size = new System.Drawing.Size(170, 22);
            this.btnpdc.TabIndex = 438;
            this.btnpdc.Text = "Enable PDC entry";
            this.btnpdc.UseVisualStyleBackColor = false;
            this.btnpdc.Visible = false;
            this.btnpdc.Click += new System.EventHandler(this.btnpdc_Click);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.BackColor = System.Drawing.Color.Transparent;
            this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(14, 426);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(59, 13);
            this.label8.TabIndex = 403;
            this.label8.Text = "Narration";
            // 
            // txtnarration
            // 
            this.txtnarration.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtnarration.Location = new System.Drawing.Point(17, 442);
            this.txtnarration.Name = "txtnarration";
            this.txtnarration.Size = new System.Drawing.Size(348, 21);
            this.txtnarration.TabIndex = 402;
            this.txtnarration.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtnarration_KeyDown);
            this.txtnarration.Validated += new System.EventHandler(this.txtnarration_Validated);
            // 
            // cmbdrcr
            // 
            this.cmbdrcr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.cmbdrcr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cmbdrcr.DropDownWidth = 250;
            this.cmbdrcr.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.cmbdrcr.FormattingEnabled = true;
            this.cmbdrcr.Items.AddRange(new object[] {
            "Cr",
            "Dr"});
            this.cmbdrcr.Location = new System.Drawing.Point(7, 28);
            this.cmbdrcr.Name = "cmbdrcr";
            this.cmbdrcr.Size = new System.Drawing.Size(83, 21);
            this.cmbdrcr.TabIndex = 2;
            this.cmbdrcr.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbdrcr_KeyDown);
            this.cmbdrcr.Validated += new System.EventHandler(this.cmbdrcr_Validated);
            // 
            // lbldebit
            // 
            this.lbldebit.AutoSize = true;
            this.lbldebit.BackColor = System.Drawing.Color.Transparent;
            this.lbldebit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbldebit.ForeColor = System.Drawing.Color.Black;
            this.lbldebit.Location = new System.Drawing.Point(392, 321);
            this.lbldebit.Name = "lbldebit";
            this.lbldebit.Size = new System.Drawing.Size(32, 13);
            this.lbldebit.TabIndex = 404;
            this.lbldebit.Text = "0.00";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.BackColor = System.Drawing.Color.Transparent;
            this.label10.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label10.Location = new System.Drawing.Point(189, 44);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(72, 13);
            this.label10.TabIndex = 437;
            this.label10.Text = "Bank Name";
            // 
            // lblcredit
            // 
            this.lblcredit.AutoSize = true;
            this.lblcredit.BackColor = System.Drawing.Color.Transparent;
            this.lblcredit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblcredit.ForeColor = System.Drawing.Color.Black;
            this.lblcredit.Location = new System.Drawing.Point(565, 322);
            this.lblcredit.Name = "lblcredit";
            this.lblcredit.Size = new System.Drawing.Size(32, 13);
            this.lblcredit.TabIndex = 403;
            this.lblcredit.Text = "0.00";
            // 
            // btnnew
            // 
            this.btnnew.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnnew.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnnew.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnnew.ForeColor = System.Drawing.Color.White;
            this.btnnew.Location = new System.Drawing.Point(181, 480);
            this.btnnew.Name = "btnnew";
            this.btnnew.Size = new System.Drawing.Size(90, 26);
            this.btnnew.TabIndex = 444;
            this.btnnew.Text = "New";
            this.btnnew.UseVisualStyleBackColor = false;
            this.btnnew.Click += new System.EventHandler(this.btnnew_Click);
            // 
            // datepickercheck
            // 
            this.datepickercheck.CalendarTitleBackColor = System.Drawing.Color.Black;
            this.datepickercheck.CalendarTitleForeColor = System.Drawing.Color.DarkOrange;
            this.datepickercheck.CustomFormat = "dd/MM/yyyy";
            this.datepickercheck.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.datepickercheck.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.datepickercheck.Location = new System.Drawing.Point(458, 59);
            this.datepickercheck.Name = "datepickercheck";
            this.datepickercheck.Size = new System.Drawing.Size(170, 21);
            this.datepickercheck.TabIndex = 400;
            this.datepickercheck.Value = new System.DateTime(2016, 7, 29, 0, 0, 0, 0);
            this.datepickercheck.KeyDown += new System.Windows.Forms.KeyEventHandler(this.datepickercheck_KeyDown);
            // 
            // panel1
            // 
            this.panel1.Location = new System.Drawing.Point(7, 49);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(619, 100);
            this.panel1.TabIndex = 306;
            // 
            // lblcrdr
            // 
            this.lblcrdr.AutoSize = true;
            this.lblcrdr.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblcrdr.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.lblcrdr.Location = new System.Drawing.Point(221, 11);
            this.lblcrdr.Name = "lblcrdr";
            this.lblcrdr.Size = new System.Drawing.Size(56, 13);
            this.lblcrdr.TabIndex = 402;
            this.lblcrdr.Text = "Dr 0.000";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.cmbclctnexec);
            this.panel2.Controls.Add(this.label9);
            this.panel2.Controls.Add(this.label8);
            this.panel2.Controls.Add(this.txtnarration);
            this.panel2.Controls.Add(this.lbldebit);
            this.panel2.Controls.Add(this.lblcredit);
            this.panel2.Controls.Add(this.groupBox3);
            this.panel2.Controls.Add(this.gridtrans);
            this.panel2.Controls.Add(this.groupBox2);
            this.panel2.Controls.Add(this.groupBox1);
            this.panel2.Controls.Add(this.panel_reorderhead);
            this.panel2.Location = new System.Drawing.Point(2, 2);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(663, 472);
            this.panel2.TabIndex = 438;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.txtbank);
            this.groupBox3.Controls.Add(this.groupBox4);
            this.groupBox3.Controls.Add(this.btnpdc);
            this.groupBox3.Controls.Add(this.label10);
            this.groupBox3.Controls.Add(this.datepickercheck);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Controls.Add(this.txtcheckno);
            this.groupBox3.Controls.Add(this.label7);
            this.groupBox3.Location = new System.Drawing.Point(10, 338);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(642, 86);
            this.groupBox3.TabIndex = 402;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Details";
            // 
            // txtbank
            // 
            this.txtbank.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtbank.Location = new System.Drawing.Point(183, 59);
            this.txtbank.Name = "txtbank";
            this.txtbank.Size = new System.Drawing.Size(269, 21);
            this.txtbank.TabIndex = 404;
            this.txtbank.TabStop = false;
            this.txtbank.Validated += new System.EventHandler(this.txtbank_Validated);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(455, 44);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(34, 13);
            this.label5.TabIndex = 401;
            this.label5.Text = "Date";
            // 
            // txtcheckno
            // 
            this.txtcheckno.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtcheckno.Location = new System.Drawing.Point(7, 59);
            this.txtcheckno.Name = "txtcheckno";
            this.txtcheckno.Size = new System.Drawing.Size(172, 21);
            this.txtcheckno.TabIndex = 396;
            this.txtcheckno.TabStop = false;
            this.txtcheckno.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtcheckno_KeyDown);
            this.txtcheckno.Validated += new System.EventHandler(this.txtcheckno_Validated);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.BackColor = System.Drawing.Color.Transparent;
            this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.Location = new System.Drawing.Point(11, 44);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(67, 13);
            this.label7.TabIndex = 397;
            this.label7.Text = "Check No.";
            // 
            // gridtrans
            // 
            this.gridtrans.AllowUserToAddRows = false;
            this.gridtrans.AllowUserToResizeRows = false;
            this.gridtrans.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.gridtrans.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientActiveCaption;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Arial", 9.75F);
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.Desktop;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.gridtrans.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.gridtrans.ColumnHeadersHeight = 30;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightYellow;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.gridtrans.DefaultCellStyle = dataGridViewCellStyle2;
            this.gridtrans.GridColor = System.Drawing.Color.Black;
            this.gridtrans.Location = new System.Drawing.Point(10, 137);
            this.gridtrans.Name = "gridtrans";
            this.gridtrans.ReadOnly = true;
            this.gridtrans.RowHeadersVisible = false;
            this.gridtrans.RowTemplate.Height = 18;
            this.gridtrans.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.gridtrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.gridtrans.Size = new System.Drawing.Size(642, 182);
            this.gridtrans.TabIndex = 310;
            this.gridtrans.TabStop = false;
            this.gridtrans.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gridtrans_CellClick);
            this.gridtrans.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.gridtrans_CellMouseDoubleClick);
            this.gridtrans.UserDeletedRow += new System.Windows.Forms.DataGridViewRowEventHandler(this.gridtrans_UserDeletedRow);
            this.gridtrans.KeyDown += new System.Windows.Forms.KeyEventHandler(this.gridtrans_KeyDown);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.lblcrdr);
            this.groupBox2.Controls.Add(this.btnadd);
            this.groupBox2.Controls.Add(this.txtamnt);
            this.groupBox2.Controls.Add(this.cmbaccount);
            this.groupBox2.Controls.Add(this.cmbdrcr);
            this.groupBox2.Controls.Add(this.label2);
            this.groupBox2.Controls.Add(this.label3);
            this.groupBox2.Controls.Add(this.label4);
            this.groupBox2.Location = new System.Drawing.Point(3, 76);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(657, 55);
            this.groupBox2.TabIndex = 2;
            this.groupBox2.TabStop = false;
            // 
            // btnadd
            // 
            this.btnadd.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnadd.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnadd.ForeColor = System.Drawing.Color.White;
            this.btnadd.Location = new System.Drawing.Point(600, 28);
            this.btnadd.Name = "btnadd";
            this.btnadd.Size = new System.Drawing.Size(49, 22);
            this.btnadd.TabIndex = 5;
            this.btnadd.Text = "Add";
            this.btnadd.UseVisualStyleBackColor = false;
            this.btnadd.Click += new System.EventHandler(this.btnadd_Click);
            // 
            // txtamnt
            // 
            this.txtamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtamnt.Location = new System.Drawing.Point(441, 28);
            this.txtamnt.Name = "txtamnt";
            this.txtamnt.Size = new System.Drawing.Size(153, 21);
            this.txtamnt.TabIndex = 4;
            this.txtamnt.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtamnt_KeyDown);
            this.txtamnt.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtamnt_KeyPress);
            // 
            // cmbaccount
            // 
            this.cmbaccount.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cmbaccount.DropDownHeight = 100;
            this.cmbaccount.DropDownWidth = 250;
            this.cmbaccount.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.cmbaccount.FormattingEnabled = true;
            this.cmbaccount.IntegralHeight = false;
            this.cmbaccount.Items.AddRange(new object[] {
            "Cr",
            "Dr"});
            this.cmbaccount.Location = new System.Drawing.Point(96, 28);
            this.cmbaccount.Name = "cmbaccount";
            this.cmbaccount.Size = new System.Drawing.Size(339, 21);
            this.cmbaccount.TabIndex = 3;
            this.cmbaccount.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbaccount_KeyDown);
            this.cmbaccount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cmbaccount_KeyPress);
            this.cmbaccount.Validated += new System.EventHandler(this.cmbaccount_Validated);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(438, 11);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(49, 13);
            this.label2.TabIndex = 401;
            this.label2.Text = "Amount";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(100, 11);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(58, 13);
            this.label3.TabIndex = 399;
            this.label3.Text = "Account.";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(11, 11);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(38, 13);
            this.label4.TabIndex = 397;
            this.label4.Text = "Dr/Cr";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.datePickervch);
            this.groupBox1.Controls.Add(this.label21);
            this.groupBox1.Controls.Add(this.txtref);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.txtvchno);
            this.groupBox1.Controls.Add(this.label29);
            this.groupBox1.Location = new System.Drawing.Point(3, 31);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(657, 55);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            // 
            // datePickervch
            // 
            this.datePickervch.CalendarTitleBackColor = System.Drawing.Color.Black;
            this.datePickervch.CalendarTitleForeColor = System.Drawing.Color.DarkOrange;
            this.datePickervch.CustomFormat = "dd/MM/yyyy";
            this.datePickervch.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.datePickervch.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.datePickervch.Location = new System.Drawing.Point(344, 23);
            this.datePickervch.Name = "datePickervch";
            this.datePickervch.Size = new System.Drawing.Size(170, 21);
            this.datePickervch.TabIndex = 1;
            this.datePickervch.Value = new System.DateTime(2016, 7, 29, 0, 0, 0, 0);
            this.datePickervch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.datePickervch_KeyDown);
            this.datePickervch.Validated += new System.EventHandler(this.datePickervch_Validated);
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.BackColor = System.Drawing.Color.Transparent;
            this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label21.Location = new System.Drawing.Point(341, 8);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(34, 13);
            this.label21.TabIndex = 401;
            this.label21.Text = "Date";
            // 
            // txtref
            // 
            this.txtref.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtref.Location = new System.Drawing.Point(185, 23);
            this.txtref.Name = "txtref";
            this.txtref.Size = new System.Drawing.Size(153, 21);
            this.txtref.TabIndex = 0;
            this.txtref.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtref_KeyDown);
            this.txtref.Validated += new System.EventHandler(this.txtref_Validated);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(189, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(51, 13);
            this.label1.TabIndex = 399;
            this.label1.Text = "Ref No.";
            // 
            // txtvchno
            // 
            this.txtvchno.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtvchno.Location = new System.Drawing.Point(7, 23);
            this.txtvchno.Name = "txtvchno";
            this.txtvchno.ReadOnly = true;
            this.txtvchno.Size = new System.Drawing.Size(172, 21);
            this.txtvchno.TabIndex = 396;
            this.txtvchno.TabStop = false;
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.BackColor = System.Drawing.Color.Transparent;
            this.label29.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label29.Location = new System.Drawing.Point(11, 8);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(78, 13);
            this.label29.TabIndex = 397;
            this.label29.Text = "Voucher No.";
            // 
            // panel_reorderhead
            // 
            this.panel_reorderhead.BackColor = System.Drawing.Color.CornflowerBlue;
            this.panel_reorderhead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel_reorderhead.Controls.Add(this.panel1);
            this.panel_reorderhead.Controls.Add(this.label11);
            this.panel_reorderhead.Location = new System.Drawing.Point(0, 1);
            this.panel_reorderhead.Name = "panel_reorderhead";
            this.panel_reorderhead.Size = new System.Drawing.Size(663, 28);
            this.panel_reorderhead.TabIndex = 307;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("Calibri", 14F, System.Drawing.FontStyle.Bold);
            this.label11.ForeColor = System.Drawing.Color.White;
            this.label11.Location = new System.Drawing.Point(3, 3);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(80, 23);
            this.label11.TabIndex = 0;
            this.label11.Text = "Payment";
            // 
            // Btnprint
            // 
            this.Btnprint.BackColor = System.Drawing.Color.DodgerBlue;
            this.Btnprint.Enabled = false;
            this.Btnprint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.Btnprint.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btnprint.ForeColor = System.Drawing.Color.White;
            this.Btnprint.Location = new System.Drawing.Point(18, 480);
            this.Btnprint.Name = "Btnprint";
            this.Btnprint.Size = new System.Drawing.Size(90, 26);
            this.Btnprint.TabIndex = 445;
            this.Btnprint.Text = "Print";
            this.Btnprint.UseVisualStyleBackColor = false;
            this.Btnprint.Visible = false;
            this.Btnprint.Click += new System.EventHandler(this.Btnprint_Click);
            // 
            // Btndelete
            // 
            this.Btndelete.BackColor = System.Drawing.Color.DodgerBlue;
            this.Btndelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.Btndelete.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btndelete.ForeColor = System.Drawing.Color.White;
            this.Btndelete.Location = new System.Drawing.Point(372, 480);
            this.Btndelete.Name = "Btndelete";
            this.Btndelete.Size = new System.Drawing.Size(90, 26);
            this.Btndelete.TabIndex = 443;
            this.Btndelete.Text = "Delete";
            this.Btndelete.UseVisualStyleBackColor = false;
            this.Btndelete.Click += new System.EventHandler(this.Btndelete_Click);
            // 
            // lbltransid
            // 
            this.lbltransid.AutoSize = true;
            this.lbltransid.BackColor = System.Drawing.Color.Transparent;
            this.lbltransid.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbltransid.Location = new System.Drawing.Point(725, 236);
            this.lbltransid.Name = "lbltransid";
            this.lbltransid.Size = new System.Drawing.Size(45, 13);
            this.lbltransid.TabIndex = 442;
            this.lbltransid.Text = "transid";
            this.lbltransid.Visible = false;
            // 
            // Btnsearch
            // 
            this.Btnsearch.BackColor = System.Drawing.Color.DodgerBlue;
            this.Btnsearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.Btnsearch.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Btnsearch.ForeColor = System.Drawing.Color.White;
            this.Btnsearch.Location = new System.Drawing.Point(468, 480);
            this.Btnsearch.Name = "Btnsearch";
            this.Btnsearch.Size = new System.Drawing.Size(90, 26);
            this.Btnsearch.TabIndex = 441;
            this.Btnsearch.Text = "Search";
            this.Btnsearch.UseVisualStyleBackColor = false;
            this.Btnsearch.Click += new System.EventHandler(this.Btnsearch_Click);
            // 
            // btnsave
            // 
            this.btnsave.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnsave.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsave.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnsave.ForeColor = System.Drawing.Color.White;
            this.btnsave.Location = new System.Drawing.Point(277, 480);
            this.btnsave.Name = "btnsave";
            this.btnsave.Size = new System.Drawing.Size(90, 26);
            this.btnsave.TabIndex = 439;
            this.btnsave.Text = "Save";
            this.btnsave.UseVisualStyleBackColor = false;
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            // 
            // btnclose
            // 
            this.btnclose.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclose.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclose.ForeColor = System.Drawing.Color.White;
            this.btnclose.Location = new System.Drawing.Point(564, 480);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(90, 26);
            this.btnclose.TabIndex = 440;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = false;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            // 
            // Payment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this.ClientSize = new System.Drawing.Size(667, 510);
            this.Controls.Add(this.btnnew);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.Btnprint);
            this.Controls.Add(this.Btndelete);
            this.Controls.Add(this.lbltransid);
            this.Controls.Add(this.Btnsearch);
            this.Controls.Add(this.btnsave);
            this.Controls.Add(this.btnclose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.Name = "Payment";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Payment";
            this.Load += new System.EventHandler(this.Payment_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Payment_KeyDown);
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridtrans)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.panel_reorderhead.ResumeLayout(false);
            this.panel_reorderhead.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.ComboBox cmbclctnexec;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.RadioButton rdbcheck;
        private System.Windows.Forms.RadioButton rdbcash;
        internal System.Windows.Forms.Label label9;
        internal System.Windows.Forms.Button btnpdc;
        internal System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtnarration;
        private System.Windows.Forms.ComboBox cmbdrcr;
        internal System.Windows.Forms.Label lbldebit;
        internal System.Windows.Forms.Label label10;
        internal System.Windows.Forms.Label lblcredit;
        internal System.Windows.Forms.Button btnnew;
        internal System.Windows.Forms.DateTimePicker datepickercheck;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label lblcrdr;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.TextBox txtbank;
        internal System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtcheckno;
        internal System.Windows.Forms.Label label7;
        internal System.Windows.Forms.DataGridView gridtrans;
        private System.Windows.Forms.GroupBox groupBox2;
        internal System.Windows.Forms.Button btnadd;
        private System.Windows.Forms.TextBox txtamnt;
        private System.Windows.Forms.ComboBox cmbaccount;
        internal System.Windows.Forms.Label label2;
        internal System.Windows.Forms.Label label3;
        internal System.Windows.Forms.Label label4;
        private System.Windows.Forms.GroupBox groupBox1;
        internal System.Windows.Forms.DateTimePicker datePickervch;
        internal System.Windows.Forms.Label label21;
        private System.Windows.Forms.TextBox txtref;
        internal System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtvchno;
        internal System.Windows.Forms.Label label29;
        private System.Windows.Forms.Panel panel_reorderhead;
        private System.Windows.Forms.Label label11;
        internal System.Windows.Forms.Button Btnprint;
        internal System.Windows.Forms.Button Btndelete;
        internal System.Windows.Forms.Label lbltransid;
        internal System.Windows.Forms.Button Btnsearch;
        internal System.Windows.Forms.Button btnsave;
        internal System.Windows.Forms.Button btnclose;
    }
}
