namespace PointofSale.PLL
{
    partial class AlltransactionReport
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.panel1 = new System.Windows.Forms.Panel();
            this.txtheader = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.fromdatepicker = new System.Windows.Forms.DateTimePicker();
            this.label4 = new System.Windows.Forms.Label();
            this.todatepicker = new System.Windows.Forms.DateTimePicker();
            this.chbdayend = new System.Windows.Forms.CheckBox();
            this.cmbdayid = new System.Windows.Forms.ComboBox();
            this.btnalltrans = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.btnempl = new System.Windows.Forms.Button();
            this.btnuser = new System.Windows.Forms.Button();
            this.btncategory = new System.Windows.Forms.Button();
            this.btnsubcategory = new System.Windows.Forms.Button();
            this.btnitem = new System.Windows.Forms.Button();
            this.btnsales = new System.Windows.Forms.Button();
            this.btncreditors = new System.Windows.Forms.Button();
            this.btnprint = new System.Windows.Forms.Button();
            this.btnprints = new System.Windows.Forms.Button();
            this.btnclose = new System.Windows.Forms.Button();
            this.Gridreport = new System.Windows.Forms.DataGridView();
            this.label12 = new System.Windows.Forms.Label();
            this.txtamnt = new System.Windows.Forms.TextBox();
            this.panelprogressbar = new System.Windows.Forms.Panel();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.panelcreditors = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.txtpartyname = new System.Windows.Forms.TextBox();
            this.btnsearch = new System.Windows.Forms.Button();
            this.listpartyname = new System.Windows.Forms.ListBox();
            this.Gridedit = new System.Windows.Forms.DataGridView();
            this.panel2 = new System.Windows.Forms.Panel();
            this.dayenddatepicker = new System.Windows.Forms.DateTimePicker();
            this.button4 = new System.Windows.Forms.Button();
            this.daygridview = new System.Windows.Forms.DataGridView();
            this.button3 = new System.Windows.Forms.Button();
            this.btnpreview = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridreport)).BeginInit();
            this.panelprogressbar.SuspendLayout();
            this.panelcreditors.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridedit)).BeginInit();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.daygridview)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.SteelBlue;
            this.panel1.Controls.Add(this.txtheader);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(900, 40);
            this.panel1.TabIndex = 0;
            // 
            // txtheader
            // 
            this.txtheader.BackColor = System.Drawing.Color.SteelBlue;
            this.txtheader.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtheader.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold);
            this.txtheader.ForeColor = System.Drawing.Color.White;
            this.txtheader.Location = new System.Drawing.Point(12, 9);
            this.txtheader.Name = "txtheader";
            this.txtheader.ReadOnly = true;
            this.txtheader.Size = new System.Drawing.Size(870, 22);
            this.txtheader.TabIndex = 0;
            this.txtheader.TabStop = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(12, 54);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(36, 15);
            this.label3.TabIndex = 1;
            this.label3.Text = "From";
            // 
            // fromdatepicker
            // 
            this.fromdatepicker.CustomFormat = "dd/MM/yyyy";
            this.fromdatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.fromdatepicker.Location = new System.Drawing.Point(56, 51);
            this.fromdatepicker.Name = "fromdatepicker";
            this.fromdatepicker.Size = new System.Drawing.Size(110, 20);
            this.fromdatepicker.TabIndex = 2;
            this.fromdatepicker.Validated += new System.EventHandler(this.fromdatepicker_Validated);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label4.Location = new System.Drawing.Point(180, 54);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(22, 15);
            this.label4.TabIndex = 3;
            this.label4.Text = "To";
            // 
            // todatepicker
            // 
            this.todatepicker.CustomFormat = "dd/MM/yyyy";
            this.todatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.todatepicker.Location = new System.Drawing.Point(210, 51);
            this.todatepicker.Name = "todatepicker";
            this.todatepicker.Size = new System.Drawing.Size(110, 20);
            this.todatepicker.TabIndex = 4;
            // 
            // chbdayend
            // 
            this.chbdayend.AutoSize = true;
            this.chbdayend.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.chbdayend.Location = new System.Drawing.Point(340, 53);
            this.chbdayend.Name = "chbdayend";
            this.chbdayend.Size = new System.Drawing.Size(72, 19);
            this.chbdayend.TabIndex = 5;
            this.chbdayend.Text = "Day End";
            this.chbdayend.UseVisualStyleBackColor = true;
            this.chbdayend.CheckedChanged += new System.EventHandler(this.chbdayend_CheckedChanged);
            // 
            // cmbdayid
            // 
            this.cmbdayid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbdayid.FormattingEnabled = true;
            this.cmbdayid.Location = new System.Drawing.Point(420, 51);
            this.cmbdayid.Name = "cmbdayid";
            this.cmbdayid.Size = new System.Drawing.Size(90, 21);
            this.cmbdayid.TabIndex = 6;
            this.cmbdayid.Visible = false;
            // 
            // btnalltrans
            // 
            this.btnalltrans.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnalltrans.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnalltrans.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnalltrans.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnalltrans.Location = new System.Drawing.Point(12, 86);
            this.btnalltrans.Name = "btnalltrans";
            this.btnalltrans.Size = new System.Drawing.Size(200, 34);
            this.btnalltrans.TabIndex = 7;
            this.btnalltrans.Text = "All Transaction Summary";
            this.btnalltrans.UseVisualStyleBackColor = false;
            this.btnalltrans.Click += new System.EventHandler(this.btnalltrans_Click);
            // 
            // button1
            // 
            this.button1.BackColor = System.Drawing.Color.DodgerBlue;
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button1.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.button1.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button1.Location = new System.Drawing.Point(12, 126);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(200, 34);
            this.button1.TabIndex = 8;
            this.button1.Text = "Bill Wise";
            this.button1.UseVisualStyleBackColor = false;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // btnempl
            // 
            this.btnempl.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnempl.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnempl.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnempl.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnempl.Location = new System.Drawing.Point(12, 166);
            this.btnempl.Name = "btnempl";
            this.btnempl.Size = new System.Drawing.Size(200, 34);
            this.btnempl.TabIndex = 9;
            this.btnempl.Text = "Employee Wise";
            this.btnempl.UseVisualStyleBackColor = false;
            this.btnempl.Click += new System.EventHandler(this.btnempl_Click);
            // 
            // btnuser
            // 
            this.btnuser.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnuser.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnuser.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnuser.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnuser.Location = new System.Drawing.Point(12, 206);
            this.btnuser.Name = "btnuser";
            this.btnuser.Size = new System.Drawing.Size(200, 34);
            this.btnuser.TabIndex = 10;
            this.btnuser.Text = "User Wise";
            this.btnuser.UseVisualStyleBackColor = false;
            this.btnuser.Click += new System.EventHandler(this.btnuser_Click);
            // 
            // btncategory
            // 
            this.btncategory.BackColor = System.Drawing.Color.DodgerBlue;
            this.btncategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncategory.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btncategory.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btncategory.Location = new System.Drawing.Point(12, 246);
            this.btncategory.Name = "btncategory";
            this.btncategory.Size = new System.Drawing.Size(200, 34);
            this.btncategory.TabIndex = 11;
            this.btncategory.Text = "Category Wise";
            this.btncategory.UseVisualStyleBackColor = false;
            this.btncategory.Click += new System.EventHandler(this.btncategory_Click);
            // 
            // btnsubcategory
            // 
            this.btnsubcategory.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnsubcategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsubcategory.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnsubcategory.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnsubcategory.Location = new System.Drawing.Point(12, 286);
            this.btnsubcategory.Name = "btnsubcategory";
            this.btnsubcategory.Size = new System.Drawing.Size(200, 34);
            this.btnsubcategory.TabIndex = 12;
            this.btnsubcategory.Text = "Sub Category Wise";
            this.btnsubcategory.UseVisualStyleBackColor = false;
            this.btnsubcategory.Click += new System.EventHandler(this.btnsubcategory_Click);
            // 
            // btnitem
            // 
            this.btnitem.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnitem.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnitem.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnitem.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnitem.Location = new System.Drawing.Point(12, 326);
            this.btnitem.Name = "btnitem";
            this.btnitem.Size = new System.Drawing.Size(200, 34);
            this.btnitem.TabIndex = 13;
            this.btnitem.Text = "Item Wise";
            this.btnitem.UseVisualStyleBackColor = false;
            this.btnitem.Click += new System.EventHandler(this.btnitem_Click);
            // 
            // btnsales
            // 
            this.btnsales.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnsales.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsales.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnsales.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnsales.Location = new System.Drawing.Point(12, 366);
            this.btnsales.Name = "btnsales";
            this.btnsales.Size = new System.Drawing.Size(200, 34);
            this.btnsales.TabIndex = 14;
            this.btnsales.Text = "Sales Report All";
            this.btnsales.UseVisualStyleBackColor = false;
            this.btnsales.Click += new System.EventHandler(this.btnsales_Click);
            // 
            // btncreditors
            // 
            this.btncreditors.BackColor = System.Drawing.Color.DodgerBlue;
            this.btncreditors.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncreditors.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btncreditors.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btncreditors.Location = new System.Drawing.Point(12, 406);
            this.btncreditors.Name = "btncreditors";
            this.btncreditors.Size = new System.Drawing.Size(200, 34);
            this.btncreditors.TabIndex = 15;
            this.btncreditors.Text = "Creditors";
            this.btncreditors.UseVisualStyleBackColor = false;
            this.btncreditors.Click += new System.EventHandler(this.btncreditors_Click);
            // 
            // btnprint
            // 
            this.btnprint.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnprint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprint.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnprint.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnprint.Location = new System.Drawing.Point(12, 446);
            this.btnprint.Name = "btnprint";
            this.btnprint.Size = new System.Drawing.Size(200, 34);
            this.btnprint.TabIndex = 16;
            this.btnprint.Text = "Day End";
            this.btnprint.UseVisualStyleBackColor = false;
            this.btnprint.Click += new System.EventHandler(this.btnprint_Click);
            // 
            // btnprints
            // 
            this.btnprints.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnprints.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprints.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnprints.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnprints.Location = new System.Drawing.Point(692, 580);
            this.btnprints.Name = "btnprints";
            this.btnprints.Size = new System.Drawing.Size(95, 34);
            this.btnprints.TabIndex = 21;
            this.btnprints.Text = "Print";
            this.btnprints.UseVisualStyleBackColor = false;
            this.btnprints.Click += new System.EventHandler(this.btnprints_Click);
            // 
            // btnclose
            // 
            this.btnclose.BackColor = System.Drawing.Color.IndianRed;
            this.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclose.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnclose.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnclose.Location = new System.Drawing.Point(793, 580);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(95, 34);
            this.btnclose.TabIndex = 22;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = false;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            // 
            // Gridreport
            // 
            this.Gridreport.AllowUserToAddRows = false;
            this.Gridreport.AllowUserToDeleteRows = false;
            this.Gridreport.AllowUserToResizeRows = false;
            this.Gridreport.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.Gridreport.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientActiveCaption;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            this.Gridreport.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.Gridreport.ColumnHeadersHeight = 30;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.DarkGray;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White;
            this.Gridreport.DefaultCellStyle = dataGridViewCellStyle2;
            this.Gridreport.GridColor = System.Drawing.Color.White;
            this.Gridreport.Location = new System.Drawing.Point(225, 86);
            this.Gridreport.Name = "Gridreport";
            this.Gridreport.ReadOnly = true;
            this.Gridreport.RowHeadersVisible = false;
            this.Gridreport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Gridreport.Size = new System.Drawing.Size(663, 480);
            this.Gridreport.TabIndex = 17;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold);
            this.label12.Location = new System.Drawing.Point(425, 588);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(45, 19);
            this.label12.TabIndex = 19;
            this.label12.Text = "Total";
            this.label12.Visible = false;
            // 
            // txtamnt
            // 
            this.txtamnt.Font = new System.Drawing.Font("Times New Roman", 12F, System.Drawing.FontStyle.Bold);
            this.txtamnt.Location = new System.Drawing.Point(476, 585);
            this.txtamnt.Name = "txtamnt";
            this.txtamnt.ReadOnly = true;
            this.txtamnt.Size = new System.Drawing.Size(150, 26);
            this.txtamnt.TabIndex = 20;
            this.txtamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtamnt.Visible = false;
            // 
            // panelprogressbar
            // 
            this.panelprogressbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelprogressbar.Controls.Add(this.progressBar1);
            this.panelprogressbar.Location = new System.Drawing.Point(400, 300);
            this.panelprogressbar.Name = "panelprogressbar";
            this.panelprogressbar.Size = new System.Drawing.Size(320, 44);
            this.panelprogressbar.TabIndex = 23;
            this.panelprogressbar.Visible = false;
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(10, 10);
            this.progressBar1.Maximum = 10;
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(298, 22);
            this.progressBar1.TabIndex = 0;
            // 
            // panelcreditors
            // 
            this.panelcreditors.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.panelcreditors.Controls.Add(this.listpartyname);
            this.panelcreditors.Controls.Add(this.label2);
            this.panelcreditors.Controls.Add(this.txtpartyname);
            this.panelcreditors.Controls.Add(this.btnsearch);
            this.panelcreditors.Controls.Add(this.Gridedit);
            this.panelcreditors.Location = new System.Drawing.Point(225, 86);
            this.panelcreditors.Name = "panelcreditors";
            this.panelcreditors.Size = new System.Drawing.Size(663, 480);
            this.panelcreditors.TabIndex = 24;
            this.panelcreditors.Visible = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(10, 15);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(100, 15);
            this.label2.TabIndex = 0;
            this.label2.Text = "Customer Name";
            // 
            // txtpartyname
            // 
            this.txtpartyname.Location = new System.Drawing.Point(120, 12);
            this.txtpartyname.Name = "txtpartyname";
            this.txtpartyname.Size = new System.Drawing.Size(300, 20);
            this.txtpartyname.TabIndex = 1;
            this.txtpartyname.TextChanged += new System.EventHandler(this.txtpartyname_TextChanged);
            this.txtpartyname.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtpartyname_KeyDown);
            this.txtpartyname.Validated += new System.EventHandler(this.txtpartyname_Validated);
            // 
            // btnsearch
            // 
            this.btnsearch.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnsearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsearch.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnsearch.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnsearch.Location = new System.Drawing.Point(430, 6);
            this.btnsearch.Name = "btnsearch";
            this.btnsearch.Size = new System.Drawing.Size(95, 30);
            this.btnsearch.TabIndex = 2;
            this.btnsearch.Text = "Search";
            this.btnsearch.UseVisualStyleBackColor = false;
            this.btnsearch.Click += new System.EventHandler(this.btnsearch_Click_1);
            // 
            // listpartyname
            // 
            this.listpartyname.FormattingEnabled = true;
            this.listpartyname.Location = new System.Drawing.Point(120, 32);
            this.listpartyname.Name = "listpartyname";
            this.listpartyname.Size = new System.Drawing.Size(300, 134);
            this.listpartyname.TabIndex = 3;
            this.listpartyname.Visible = false;
            this.listpartyname.KeyDown += new System.Windows.Forms.KeyEventHandler(this.listpartyname_KeyDown);
            this.listpartyname.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.listpartyname_MouseDoubleClick);
            // 
            // Gridedit
            // 
            this.Gridedit.AllowUserToAddRows = false;
            this.Gridedit.AllowUserToDeleteRows = false;
            this.Gridedit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.Gridedit.BackgroundColor = System.Drawing.Color.White;
            this.Gridedit.Location = new System.Drawing.Point(10, 44);
            this.Gridedit.Name = "Gridedit";
            this.Gridedit.ReadOnly = true;
            this.Gridedit.RowHeadersVisible = false;
            this.Gridedit.Size = new System.Drawing.Size(643, 426);
            this.Gridedit.TabIndex = 4;
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Controls.Add(this.dayenddatepicker);
            this.panel2.Controls.Add(this.button4);
            this.panel2.Controls.Add(this.daygridview);
            this.panel2.Controls.Add(this.button3);
            this.panel2.Controls.Add(this.btnpreview);
            this.panel2.Controls.Add(this.button2);
            this.panel2.Location = new System.Drawing.Point(300, 120);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(460, 360);
            this.panel2.TabIndex = 25;
            this.panel2.Visible = false;
            // 
            // dayenddatepicker
            // 
            this.dayenddatepicker.CustomFormat = "dd/MM/yyyy";
            this.dayenddatepicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dayenddatepicker.Location = new System.Drawing.Point(10, 14);
            this.dayenddatepicker.Name = "dayenddatepicker";
            this.dayenddatepicker.Size = new System.Drawing.Size(120, 20);
            this.dayenddatepicker.TabIndex = 0;
            // 
            // button4
            // 
            this.button4.BackColor = System.Drawing.Color.DodgerBlue;
            this.button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button4.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.button4.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button4.Location = new System.Drawing.Point(140, 8);
            this.button4.Name = "button4";
            this.button4.Size = new System.Drawing.Size(86, 30);
            this.button4.TabIndex = 1;
            this.button4.Text = "Show";
            this.button4.UseVisualStyleBackColor = false;
            this.button4.Click += new System.EventHandler(this.button4_Click);
            // 
            // daygridview
            // 
            this.daygridview.AllowUserToAddRows = false;
            this.daygridview.AllowUserToDeleteRows = false;
            this.daygridview.BackgroundColor = System.Drawing.Color.White;
            this.daygridview.Location = new System.Drawing.Point(10, 46);
            this.daygridview.Name = "daygridview";
            this.daygridview.ReadOnly = true;
            this.daygridview.RowHeadersVisible = false;
            this.daygridview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.daygridview.Size = new System.Drawing.Size(438, 260);
            this.daygridview.TabIndex = 2;
            this.daygridview.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.daygridview_CellClick);
            // 
            // button3
            // 
            this.button3.BackColor = System.Drawing.Color.DodgerBlue;
            this.button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button3.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.button3.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button3.Location = new System.Drawing.Point(170, 314);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(86, 32);
            this.button3.TabIndex = 3;
            this.button3.Text = "Print";
            this.button3.UseVisualStyleBackColor = false;
            this.button3.Click += new System.EventHandler(this.button3_Click);
            // 
            // btnpreview
            // 
            this.btnpreview.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnpreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnpreview.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnpreview.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnpreview.Location = new System.Drawing.Point(266, 314);
            this.btnpreview.Name = "btnpreview";
            this.btnpreview.Size = new System.Drawing.Size(86, 32);
            this.btnpreview.TabIndex = 4;
            this.btnpreview.Text = "Preview";
            this.btnpreview.UseVisualStyleBackColor = false;
            this.btnpreview.Click += new System.EventHandler(this.btnpreview_Click);
            // 
            // button2
            // 
            this.button2.BackColor = System.Drawing.Color.IndianRed;
            this.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button2.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.button2.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button2.Location = new System.Drawing.Point(362, 314);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(86, 32);
            this.button2.TabIndex = 5;
            this.button2.Text = "Close";
            this.button2.UseVisualStyleBackColor = false;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // AlltransactionReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.ClientSize = new System.Drawing.Size(900, 626);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panelprogressbar);
            this.Controls.Add(this.panelcreditors);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.fromdatepicker);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.todatepicker);
            this.Controls.Add(this.chbdayend);
            this.Controls.Add(this.cmbdayid);
            this.Controls.Add(this.btnalltrans);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btnempl);
            this.Controls.Add(this.btnuser);
            this.Controls.Add(this.btncategory);
            this.Controls.Add(this.btnsubcategory);
            this.Controls.Add(this.btnitem);
            this.Controls.Add(this.btnsales);
            this.Controls.Add(this.btncreditors);
            this.Controls.Add(this.btnprint);
            this.Controls.Add(this.Gridreport);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.txtamnt);
            this.Controls.Add(this.btnprints);
            this.Controls.Add(this.btnclose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "AlltransactionReport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Reports";
            this.Load += new System.EventHandler(this.AlltransactionReport_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridreport)).EndInit();
            this.panelprogressbar.ResumeLayout(false);
            this.panelcreditors.ResumeLayout(false);
            this.panelcreditors.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Gridedit)).EndInit();
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.daygridview)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox txtheader;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.DateTimePicker fromdatepicker;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.DateTimePicker todatepicker;
        private System.Windows.Forms.CheckBox chbdayend;
        private System.Windows.Forms.ComboBox cmbdayid;
        private System.Windows.Forms.Button btnalltrans;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button btnempl;
        private System.Windows.Forms.Button btnuser;
        private System.Windows.Forms.Button btncategory;
        private System.Windows.Forms.Button btnsubcategory;
        private System.Windows.Forms.Button btnitem;
        private System.Windows.Forms.Button btnsales;
        private System.Windows.Forms.Button btncreditors;
        private System.Windows.Forms.Button btnprint;
        private System.Windows.Forms.Button btnprints;
        private System.Windows.Forms.Button btnclose;
        internal System.Windows.Forms.DataGridView Gridreport;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox txtamnt;
        private System.Windows.Forms.Panel panelprogressbar;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.Panel panelcreditors;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtpartyname;
        private System.Windows.Forms.Button btnsearch;
        private System.Windows.Forms.ListBox listpartyname;
        internal System.Windows.Forms.DataGridView Gridedit;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.DateTimePicker dayenddatepicker;
        private System.Windows.Forms.Button button4;
        internal System.Windows.Forms.DataGridView daygridview;
        private System.Windows.Forms.Button button3;
        private System.Windows.Forms.Button btnpreview;
        private System.Windows.Forms.Button button2;

        private string qry, amts, fromdate, todate;
        private int dayid, custid, printsts, cnt, cnt2, itemrowcnt, newwcnt;
        private decimal total, cashsale, creditsale, paymodesale, totalsale, opening, closing, cashreceipt, chequereceipt,
            cashpayment, chequepayment, cashpurchase, creditpurchase, totalpurchase, purchasereturncash, salesreturn, salesreturncash, salesreturncredit;
        private float leftMargin, topMargin, linesPerPage;
        private System.Drawing.Printing.PrintDocument pd;
        private System.IO.StreamReader streamToPrint;
        private System.Drawing.Font printFont, printFontaddress, printFonthead, printFontitem, printFontother, printFontotheritem,
            printFont1, printFontaddress1, printFonthead1, printFontitem1, printFontother1, printFontotheritem1;
    }
}
