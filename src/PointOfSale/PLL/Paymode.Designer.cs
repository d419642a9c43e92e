namespace PointofSale.PLL
{
    partial class Paymode
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Paymode));
            this.label1 = new System.Windows.Forms.Label();
            this.txtgrandtot = new System.Windows.Forms.TextBox();
            this.txtamnt = new System.Windows.Forms.TextBox();
            this.txtpaid = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtbal = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnadd = new System.Windows.Forms.Button();
            this.btnremove = new System.Windows.Forms.Button();
            this.btnclose = new System.Windows.Forms.Button();
            this.btnclear = new System.Windows.Forms.Button();
            this.btndot = new System.Windows.Forms.Button();
            this.btn00 = new System.Windows.Forms.Button();
            this.btn33 = new System.Windows.Forms.Button();
            this.btn22 = new System.Windows.Forms.Button();
            this.btn111 = new System.Windows.Forms.Button();
            this.btn66 = new System.Windows.Forms.Button();
            this.btn55 = new System.Windows.Forms.Button();
            this.btn44 = new System.Windows.Forms.Button();
            this.btn99 = new System.Windows.Forms.Button();
            this.btn88 = new System.Windows.Forms.Button();
            this.btn77 = new System.Windows.Forms.Button();
            this.btnsave = new System.Windows.Forms.Button();
            this.panelpaymode1 = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Arial Narrow", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(19, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(152, 23);
            this.label1.TabIndex = 4;
            this.label1.Text = "Grand Total            :";
            // 
            // txtgrandtot
            // 
            this.txtgrandtot.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtgrandtot.Location = new System.Drawing.Point(177, 3);
            this.txtgrandtot.Name = "txtgrandtot";
            this.txtgrandtot.ReadOnly = true;
            this.txtgrandtot.Size = new System.Drawing.Size(245, 22);
            this.txtgrandtot.TabIndex = 5;
            this.txtgrandtot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtamnt
            // 
            this.txtamnt.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtamnt.Location = new System.Drawing.Point(7, 228);
            this.txtamnt.Name = "txtamnt";
            this.txtamnt.Size = new System.Drawing.Size(253, 26);
            this.txtamnt.TabIndex = 0;
            this.txtamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtamnt.Click += new System.EventHandler(this.txtamnt_Click);
            this.txtamnt.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtamnt_KeyDown);
            this.txtamnt.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtamnt_KeyPress);
            this.txtamnt.Validated += new System.EventHandler(this.txtamnt_Validated);
            // 
            // txtpaid
            // 
            this.txtpaid.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtpaid.Location = new System.Drawing.Point(177, 31);
            this.txtpaid.Name = "txtpaid";
            this.txtpaid.ReadOnly = true;
            this.txtpaid.Size = new System.Drawing.Size(245, 22);
            this.txtpaid.TabIndex = 20;
            this.txtpaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Arial Narrow", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(19, 28);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(152, 23);
            this.label2.TabIndex = 19;
            this.label2.Text = "Paid Amount          :";
            // 
            // txtbal
            // 
            this.txtbal.BackColor = System.Drawing.Color.Maroon;
            this.txtbal.Font = new System.Drawing.Font("Lucida Sans", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtbal.ForeColor = System.Drawing.Color.White;
            this.txtbal.Location = new System.Drawing.Point(177, 59);
            this.txtbal.Name = "txtbal";
            this.txtbal.Size = new System.Drawing.Size(245, 36);
            this.txtbal.TabIndex = 22;
            this.txtbal.Text = "10.000";
            this.txtbal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Arial Narrow", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(19, 56);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(152, 23);
            this.label3.TabIndex = 21;
            this.label3.Text = "Balance Amount   :";
            // 
            // btnadd
            // 
            this.btnadd.BackColor = System.Drawing.Color.Transparent;
            this.btnadd.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnadd.BackgroundImage")));
            this.btnadd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnadd.FlatAppearance.BorderSize = 0;
            this.btnadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnadd.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnadd.Location = new System.Drawing.Point(276, 227);
            this.btnadd.Name = "btnadd";
            this.btnadd.Size = new System.Drawing.Size(75, 29);
            this.btnadd.TabIndex = 25;
            this.btnadd.Text = "Add";
            this.btnadd.UseVisualStyleBackColor = false;
            this.btnadd.Click += new System.EventHandler(this.btnadd_Click);
            this.btnadd.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnremove
            // 
            this.btnremove.BackColor = System.Drawing.Color.Transparent;
            this.btnremove.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnremove.BackgroundImage")));
            this.btnremove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnremove.FlatAppearance.BorderSize = 0;
            this.btnremove.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnremove.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnremove.Location = new System.Drawing.Point(349, 227);
            this.btnremove.Name = "btnremove";
            this.btnremove.Size = new System.Drawing.Size(75, 29);
            this.btnremove.TabIndex = 24;
            this.btnremove.Text = "Remove";
            this.btnremove.UseVisualStyleBackColor = false;
            this.btnremove.Click += new System.EventHandler(this.btnremove_Click);
            this.btnremove.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnclose
            // 
            this.btnclose.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnclose.BackgroundImage")));
            this.btnclose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnclose.FlatAppearance.BorderSize = 0;
            this.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclose.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclose.ForeColor = System.Drawing.Color.White;
            this.btnclose.Location = new System.Drawing.Point(292, 436);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(125, 37);
            this.btnclose.TabIndex = 23;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = true;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            this.btnclose.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnclear
            // 
            this.btnclear.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnclear.BackgroundImage")));
            this.btnclear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnclear.FlatAppearance.BorderSize = 0;
            this.btnclear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclear.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnclear.ForeColor = System.Drawing.Color.White;
            this.btnclear.Location = new System.Drawing.Point(292, 392);
            this.btnclear.Name = "btnclear";
            this.btnclear.Size = new System.Drawing.Size(125, 34);
            this.btnclear.TabIndex = 18;
            this.btnclear.Text = "Clear";
            this.btnclear.UseVisualStyleBackColor = true;
            this.btnclear.Click += new System.EventHandler(this.btnclear_Click);
            this.btnclear.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btndot
            // 
            this.btndot.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btndot.BackgroundImage")));
            this.btndot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btndot.FlatAppearance.BorderSize = 0;
            this.btndot.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btndot.Font = new System.Drawing.Font("Arial", 20F, System.Drawing.FontStyle.Bold);
            this.btndot.ForeColor = System.Drawing.Color.White;
            this.btndot.Location = new System.Drawing.Point(153, 392);
            this.btndot.Name = "btndot";
            this.btndot.Size = new System.Drawing.Size(125, 34);
            this.btndot.TabIndex = 17;
            this.btndot.Text = ".";
            this.btndot.UseVisualStyleBackColor = true;
            this.btndot.Click += new System.EventHandler(this.btnnumclick);
            this.btndot.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn00
            // 
            this.btn00.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn00.BackgroundImage")));
            this.btn00.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn00.FlatAppearance.BorderSize = 0;
            this.btn00.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn00.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn00.ForeColor = System.Drawing.Color.White;
            this.btn00.Location = new System.Drawing.Point(14, 392);
            this.btn00.Name = "btn00";
            this.btn00.Size = new System.Drawing.Size(125, 34);
            this.btn00.TabIndex = 16;
            this.btn00.Text = "0";
            this.btn00.UseVisualStyleBackColor = true;
            this.btn00.Click += new System.EventHandler(this.btnnumclick);
            this.btn00.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn33
            // 
            this.btn33.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn33.BackgroundImage")));
            this.btn33.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn33.FlatAppearance.BorderSize = 0;
            this.btn33.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn33.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn33.ForeColor = System.Drawing.Color.White;
            this.btn33.Location = new System.Drawing.Point(292, 348);
            this.btn33.Name = "btn33";
            this.btn33.Size = new System.Drawing.Size(125, 34);
            this.btn33.TabIndex = 15;
            this.btn33.Text = "3";
            this.btn33.UseVisualStyleBackColor = true;
            this.btn33.Click += new System.EventHandler(this.btnnumclick);
            this.btn33.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn22
            // 
            this.btn22.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn22.BackgroundImage")));
            this.btn22.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn22.FlatAppearance.BorderSize = 0;
            this.btn22.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn22.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn22.ForeColor = System.Drawing.Color.White;
            this.btn22.Location = new System.Drawing.Point(153, 348);
            this.btn22.Name = "btn22";
            this.btn22.Size = new System.Drawing.Size(125, 34);
            this.btn22.TabIndex = 14;
            this.btn22.Text = "2";
            this.btn22.UseVisualStyleBackColor = true;
            this.btn22.Click += new System.EventHandler(this.btnnumclick);
            this.btn22.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn111
            // 
            this.btn111.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn111.BackgroundImage")));
            this.btn111.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn111.FlatAppearance.BorderSize = 0;
            this.btn111.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn111.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn111.ForeColor = System.Drawing.Color.White;
            this.btn111.Location = new System.Drawing.Point(14, 348);
            this.btn111.Name = "btn111";
            this.btn111.Size = new System.Drawing.Size(125, 34);
            this.btn111.TabIndex = 13;
            this.btn111.Text = "1";
            this.btn111.UseVisualStyleBackColor = true;
            this.btn111.Click += new System.EventHandler(this.btnnumclick);
            this.btn111.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn66
            // 
            this.btn66.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn66.BackgroundImage")));
            this.btn66.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn66.FlatAppearance.BorderSize = 0;
            this.btn66.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn66.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn66.ForeColor = System.Drawing.Color.White;
            this.btn66.Location = new System.Drawing.Point(292, 304);
            this.btn66.Name = "btn66";
            this.btn66.Size = new System.Drawing.Size(125, 34);
            this.btn66.TabIndex = 12;
            this.btn66.Text = "6";
            this.btn66.UseVisualStyleBackColor = true;
            this.btn66.Click += new System.EventHandler(this.btnnumclick);
            this.btn66.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn55
            // 
            this.btn55.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn55.BackgroundImage")));
            this.btn55.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn55.FlatAppearance.BorderSize = 0;
            this.btn55.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn55.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn55.ForeColor = System.Drawing.Color.White;
            this.btn55.Location = new System.Drawing.Point(152, 304);
            this.btn55.Name = "btn55";
            this.btn55.Size = new System.Drawing.Size(125, 34);
            this.btn55.TabIndex = 11;
            this.btn55.Text = "5";
            this.btn55.UseVisualStyleBackColor = true;
            this.btn55.Click += new System.EventHandler(this.btnnumclick);
            this.btn55.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn44
            // 
            this.btn44.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn44.BackgroundImage")));
            this.btn44.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn44.FlatAppearance.BorderSize = 0;
            this.btn44.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn44.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn44.ForeColor = System.Drawing.Color.White;
            this.btn44.Location = new System.Drawing.Point(13, 304);
            this.btn44.Name = "btn44";
            this.btn44.Size = new System.Drawing.Size(125, 34);
            this.btn44.TabIndex = 10;
            this.btn44.Text = "4";
            this.btn44.UseVisualStyleBackColor = true;
            this.btn44.Click += new System.EventHandler(this.btnnumclick);
            this.btn44.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn99
            // 
            this.btn99.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn99.BackgroundImage")));
            this.btn99.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn99.FlatAppearance.BorderSize = 0;
            this.btn99.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn99.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn99.ForeColor = System.Drawing.Color.White;
            this.btn99.Location = new System.Drawing.Point(292, 260);
            this.btn99.Name = "btn99";
            this.btn99.Size = new System.Drawing.Size(125, 34);
            this.btn99.TabIndex = 9;
            this.btn99.Text = "9";
            this.btn99.UseVisualStyleBackColor = true;
            this.btn99.Click += new System.EventHandler(this.btnnumclick);
            this.btn99.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn88
            // 
            this.btn88.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn88.BackgroundImage")));
            this.btn88.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn88.FlatAppearance.BorderSize = 0;
            this.btn88.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn88.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn88.ForeColor = System.Drawing.Color.White;
            this.btn88.Location = new System.Drawing.Point(152, 260);
            this.btn88.Name = "btn88";
            this.btn88.Size = new System.Drawing.Size(125, 34);
            this.btn88.TabIndex = 8;
            this.btn88.Text = "8";
            this.btn88.UseVisualStyleBackColor = true;
            this.btn88.Click += new System.EventHandler(this.btnnumclick);
            this.btn88.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btn77
            // 
            this.btn77.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btn77.BackgroundImage")));
            this.btn77.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btn77.FlatAppearance.BorderSize = 0;
            this.btn77.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btn77.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn77.ForeColor = System.Drawing.Color.White;
            this.btn77.Location = new System.Drawing.Point(13, 260);
            this.btn77.Name = "btn77";
            this.btn77.Size = new System.Drawing.Size(125, 34);
            this.btn77.TabIndex = 7;
            this.btn77.Text = "7";
            this.btn77.UseVisualStyleBackColor = true;
            this.btn77.Click += new System.EventHandler(this.btnnumclick);
            this.btn77.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // btnsave
            // 
            this.btnsave.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnsave.BackgroundImage")));
            this.btnsave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnsave.FlatAppearance.BorderSize = 0;
            this.btnsave.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsave.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnsave.ForeColor = System.Drawing.Color.White;
            this.btnsave.Location = new System.Drawing.Point(153, 436);
            this.btnsave.Name = "btnsave";
            this.btnsave.Size = new System.Drawing.Size(125, 37);
            this.btnsave.TabIndex = 3;
            this.btnsave.Text = "Paid";
            this.btnsave.UseVisualStyleBackColor = true;
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            this.btnsave.Paint += new System.Windows.Forms.PaintEventHandler(this.btn_Paint);
            // 
            // panelpaymode1
            // 
            this.panelpaymode1.BackColor = System.Drawing.Color.Transparent;
            this.panelpaymode1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panelpaymode1.Location = new System.Drawing.Point(7, 97);
            this.panelpaymode1.Name = "panelpaymode1";
            this.panelpaymode1.Size = new System.Drawing.Size(415, 121);
            this.panelpaymode1.TabIndex = 26;
            // 
            // Paymode
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Lavender;
            this.ClientSize = new System.Drawing.Size(436, 482);
            this.Controls.Add(this.panelpaymode1);
            this.Controls.Add(this.btnadd);
            this.Controls.Add(this.btnremove);
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.txtbal);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtpaid);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.btnclear);
            this.Controls.Add(this.btndot);
            this.Controls.Add(this.btn00);
            this.Controls.Add(this.btn33);
            this.Controls.Add(this.btn22);
            this.Controls.Add(this.btn111);
            this.Controls.Add(this.btn66);
            this.Controls.Add(this.btn55);
            this.Controls.Add(this.btn44);
            this.Controls.Add(this.btn99);
            this.Controls.Add(this.btn88);
            this.Controls.Add(this.btn77);
            this.Controls.Add(this.txtamnt);
            this.Controls.Add(this.txtgrandtot);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnsave);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.Name = "Paymode";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Paymode";
            this.Load += new System.EventHandler(this.Paymode_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnsave;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtgrandtot;
        private System.Windows.Forms.TextBox txtamnt;
        private System.Windows.Forms.Button btn77;
        private System.Windows.Forms.Button btn88;
        private System.Windows.Forms.Button btn99;
        private System.Windows.Forms.Button btn66;
        private System.Windows.Forms.Button btn55;
        private System.Windows.Forms.Button btn44;
        private System.Windows.Forms.Button btn33;
        private System.Windows.Forms.Button btn22;
        private System.Windows.Forms.Button btn111;
        private System.Windows.Forms.Button btnclear;
        private System.Windows.Forms.Button btndot;
        private System.Windows.Forms.Button btn00;
        private System.Windows.Forms.TextBox txtpaid;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtbal;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btnclose;
        private System.Windows.Forms.Button btnremove;
        private System.Windows.Forms.Button btnadd;
        private System.Windows.Forms.Panel panelpaymode1;

    }
}
