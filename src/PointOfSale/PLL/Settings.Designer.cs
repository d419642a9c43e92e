namespace PointofSale.PLL
{
    partial class Settings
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
            this.panel1 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbdefaultprice = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.cmblanguage = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbprinter = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.txtprinterconfig = new System.Windows.Forms.TextBox();
            this.btnprivillage = new System.Windows.Forms.Button();
            this.btncategory = new System.Windows.Forms.Button();
            this.btnsave = new System.Windows.Forms.Button();
            this.btnclose = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.SteelBlue;
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(460, 37);
            this.panel1.TabIndex = 0;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold);
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(12, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(88, 24);
            this.label1.TabIndex = 0;
            this.label1.Text = "Settings";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(20, 58);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(110, 15);
            this.label2.TabIndex = 1;
            this.label2.Text = "Default Sale Price";
            // 
            // cmbdefaultprice
            // 
            this.cmbdefaultprice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
            this.cmbdefaultprice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbdefaultprice.Items.AddRange(new object[] {
            "VAT Inclusive",
            "VAT Exclusive"});
            this.cmbdefaultprice.Location = new System.Drawing.Point(160, 54);
            this.cmbdefaultprice.Name = "cmbdefaultprice";
            this.cmbdefaultprice.Size = new System.Drawing.Size(270, 23);
            this.cmbdefaultprice.TabIndex = 2;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(20, 92);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(60, 15);
            this.label3.TabIndex = 3;
            this.label3.Text = "Language";
            // 
            // cmblanguage
            // 
            this.cmblanguage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
            this.cmblanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmblanguage.Items.AddRange(new object[] {
            "English",
            "العربية"});
            this.cmblanguage.Location = new System.Drawing.Point(160, 88);
            this.cmblanguage.Name = "cmblanguage";
            this.cmblanguage.Size = new System.Drawing.Size(270, 23);
            this.cmblanguage.TabIndex = 4;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label4.Location = new System.Drawing.Point(20, 126);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(50, 15);
            this.label4.TabIndex = 5;
            this.label4.Text = "Printer";
            // 
            // cmbprinter
            // 
            this.cmbprinter.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
            this.cmbprinter.Location = new System.Drawing.Point(160, 122);
            this.cmbprinter.Name = "cmbprinter";
            this.cmbprinter.Size = new System.Drawing.Size(270, 23);
            this.cmbprinter.TabIndex = 6;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Times New Roman", 9.75F, System.Drawing.FontStyle.Bold);
            this.label5.Location = new System.Drawing.Point(20, 160);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(95, 15);
            this.label5.TabIndex = 7;
            this.label5.Text = "Printer Options";
            // 
            // txtprinterconfig
            // 
            this.txtprinterconfig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
            this.txtprinterconfig.Multiline = true;
            this.txtprinterconfig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtprinterconfig.Location = new System.Drawing.Point(160, 156);
            this.txtprinterconfig.Name = "txtprinterconfig";
            this.txtprinterconfig.Size = new System.Drawing.Size(270, 170);
            this.txtprinterconfig.TabIndex = 8;
            // 
            // btnprivillage
            // 
            this.btnprivillage.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnprivillage.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnprivillage.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnprivillage.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnprivillage.Location = new System.Drawing.Point(20, 200);
            this.btnprivillage.Name = "btnprivillage";
            this.btnprivillage.Size = new System.Drawing.Size(130, 30);
            this.btnprivillage.TabIndex = 9;
            this.btnprivillage.Text = "User Privilege";
            this.btnprivillage.UseVisualStyleBackColor = false;
            this.btnprivillage.Click += new System.EventHandler(this.btnprivillage_Click);
            // 
            // btncategory
            // 
            this.btncategory.BackColor = System.Drawing.Color.DodgerBlue;
            this.btncategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btncategory.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btncategory.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btncategory.Location = new System.Drawing.Point(20, 236);
            this.btncategory.Name = "btncategory";
            this.btncategory.Size = new System.Drawing.Size(130, 30);
            this.btncategory.TabIndex = 10;
            this.btncategory.Text = "Category";
            this.btncategory.UseVisualStyleBackColor = false;
            this.btncategory.Click += new System.EventHandler(this.btncategory_Click);
            // 
            // btnsave
            // 
            this.btnsave.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnsave.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnsave.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnsave.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnsave.Location = new System.Drawing.Point(252, 350);
            this.btnsave.Name = "btnsave";
            this.btnsave.Size = new System.Drawing.Size(86, 30);
            this.btnsave.TabIndex = 11;
            this.btnsave.Text = "Save";
            this.btnsave.UseVisualStyleBackColor = false;
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            // 
            // btnclose
            // 
            this.btnclose.BackColor = System.Drawing.Color.DodgerBlue;
            this.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnclose.Font = new System.Drawing.Font("Calibri", 11F, System.Drawing.FontStyle.Bold);
            this.btnclose.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            this.btnclose.Location = new System.Drawing.Point(344, 350);
            this.btnclose.Name = "btnclose";
            this.btnclose.Size = new System.Drawing.Size(86, 30);
            this.btnclose.TabIndex = 12;
            this.btnclose.Text = "Close";
            this.btnclose.UseVisualStyleBackColor = false;
            this.btnclose.Click += new System.EventHandler(this.btnclose_Click);
            // 
            // Settings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.ClientSize = new System.Drawing.Size(460, 400);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.cmbdefaultprice);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.cmblanguage);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.cmbprinter);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.txtprinterconfig);
            this.Controls.Add(this.btnprivillage);
            this.Controls.Add(this.btncategory);
            this.Controls.Add(this.btnsave);
            this.Controls.Add(this.btnclose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.KeyPreview = true;
            this.Name = "Settings";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Settings";
            this.Load += new System.EventHandler(this.Settings_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Settings_KeyDown);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmbdefaultprice;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.ComboBox cmblanguage;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox cmbprinter;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtprinterconfig;
        private System.Windows.Forms.Button btnprivillage;
        private System.Windows.Forms.Button btncategory;
        private System.Windows.Forms.Button btnsave;
        private System.Windows.Forms.Button btnclose;
    }
}
