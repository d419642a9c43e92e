/*
 * A borderless admin-login dialog. Digits and a dot come from on-screen buttons or the keyboard
 * into a masked password box, and Enter (button or key) runs check, which looks the text up in
 * tbl_user and stores the id in the shared Home.adminid. The dialog closes itself only when that
 * id is 2; otherwise it shows Warning and clears the box for another try. Home.adminid is set to 0
 * on load and by the Close button, so dismissing the dialog leaves 0. A keyboard icon launches or
 * restores the Windows on-screen keyboard.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PointofSale.DAL;
using System.Diagnostics;
using System.Security.Principal;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.Remoting.Proxies;
using PointofSale.Properties;

namespace PointofSale.PLL
{
    public class qtnpassword : Form
    {
        Datalayer dl = new Datalayer();
        #region File system redirection
        #region Methods
        /// <summary>
        /// Called around the osk.exe launch so that a 32-bit process on 64-bit Windows finds it in
        /// the real System32 folder rather than the redirected SysWOW64 folder.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern Boolean Wow64DisableWow64FsRedirection(ref IntPtr ptr);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern Boolean Wow64RevertWow64FsRedirection(IntPtr ptr);
        #endregion
        /// <summary>
        /// Holds the last query built by check.
        /// </summary>
        private string qry;
        #endregion
        private const uint WM_SYSCOMMAND = 0x0112;
        private const uint SC_RESTORE = 0xF120;

        [System.Runtime.InteropServices.DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, uint Msg, IntPtr wParam, IntPtr lParam);
        /// <summary>
        /// Reduced to "osk" before it is compared with running process names.
        /// </summary>
        string OnScreenKeyboadApplication = "osk.exe";

        public qtnpassword()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Shared handler for the 0-9 and dot keys: the button's caption is the character appended,
        /// so the captions set in SetupKey decide what is entered.
        /// </summary>
        private void btnclick(object sender, EventArgs e)
        {
            Button btn = sender as Button;
            txtpwd.Text += btn.Text;
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            // Reset so that leaving through Close reports no admin id.
            Home.adminid = 0;
            this.Close();
        }

        private void btnenter_Click(object sender, EventArgs e)
        {

            check();
        }
        private void check()
        {
            // Single quotes are doubled so a typed apostrophe stays inside the SQL string literal;
            // the text must equal a stored pwd exactly.
            qry = "select id from tbl_user where pwd ='" + txtpwd.Text.Replace("'", "''") + "'";
            Home.adminid = dl.intscalar(qry);
            // Only the row with id 2 is accepted; a password matching any other user's row is
            // treated as invalid.
            if (Home.adminid != 2)
            {
                Warning.txt = "Invalid Password";
                Form cs = new Warning();
                // ShowDialog blocks until the warning is dismissed, and only then is the box
                // cleared and refocused.
                cs.ShowDialog();
                cs.Close();
                txtpwd.Text = "";
                txtpwd.Focus();

            }
            else
                this.Close();
        }

        private void btnclear_Click(object sender, EventArgs e)
        {
            // Guard needed because Remove(-1) on empty text throws; for example "123" becomes
            // "12".
            if (txtpwd.Text != "")
            {
                txtpwd.Text = txtpwd.Text.Remove(txtpwd.Text.Length - 1);
            }
        }

        private void qtnpassword_Load(object sender, EventArgs e)
        {
            // Cleared before any attempt so an id from an earlier use of the dialog cannot carry
            // over.
            Home.adminid = 0;
            txtpwd.Focus();
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "دخول المشرف";
                btnclear.Text = "مسح";
                btnenter.Text = "أدخل";
                btnclose.Text = "أغلق";
            }
        }

        private void panel3_Click(object sender, EventArgs e)
        {
            // Process.ProcessName carries no extension, so "osk.exe" must become "osk" to match.
            string processName = Path.GetFileNameWithoutExtension(OnScreenKeyboadApplication);
            var process = Process.GetProcesses()
                .Where(proc => proc.ProcessName == processName)
                .FirstOrDefault();
            // Starts the keyboard only when no copy is running; otherwise the existing window is
            // brought back instead of opening a second one.
            if (process == null)
            {
                IntPtr ptr = new IntPtr();
                Boolean fsRedirRes = false;
                if (Environment.Is64BitOperatingSystem)
                {
                    fsRedirRes = Wow64DisableWow64FsRedirection(ref ptr);
                    
                }
                using (Process p = new Process())
                {
                    p.StartInfo.FileName = OnScreenKeyboadApplication;
                    p.Start();
                    
                }
                // Redirection is restored only if disabling it succeeded, using the state saved in
                // ptr.
                if (Environment.Is64BitOperatingSystem)
                    if (fsRedirRes)
                        Wow64RevertWow64FsRedirection(ptr);
            }
            else
            {
                IntPtr hWnd = process.MainWindowHandle;
                // SC_RESTORE sent as WM_SYSCOMMAND brings a minimized keyboard window back to
                // normal size.
                SendMessage(hWnd, WM_SYSCOMMAND, new IntPtr(SC_RESTORE), new IntPtr(0));
            }
        }

        private void txtpwd_KeyDown(object sender, KeyEventArgs e)
        {
            // Lets the physical Enter key do what the Enter button does.
            if (e.KeyCode == Keys.Enter)
            {
                check();
            }
        }

        private IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Gives every key the same flat, transparent, bold white style; the image is looked up as
        /// name + ".BackgroundImage", for example "btn1.BackgroundImage".
        /// </summary>
        private void SetupKey(Button btn, ComponentResourceManager resources, string name, ImageLayout layout, Point location, Size size, int tabIndex, string text)
        {
            btn.BackColor = Color.Transparent;
            btn.BackgroundImage = (Image)resources.GetObject(name + ".BackgroundImage");
            btn.BackgroundImageLayout = layout;
            btn.FlatAppearance.BorderSize = 0;
            btn.FlatAppearance.CheckedBackColor = Color.Transparent;
            btn.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btn.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btn.FlatStyle = FlatStyle.Flat;
            btn.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            btn.ForeColor = Color.White;
            btn.Location = location;
            btn.Name = name;
            btn.Size = size;
            btn.TabIndex = tabIndex;
            btn.Text = text;
            btn.UseVisualStyleBackColor = false;
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(qtnpassword));
            this.panel1 = new Panel();
            this.lblhead = new Label();
            this.txtpwd = new TextBox();
            this.panel3 = new Panel();
            this.btnclose = new Button();
            this.btn1 = new Button();
            this.btnenter = new Button();
            this.btn2 = new Button();
            this.btndot = new Button();
            this.btn3 = new Button();
            this.btn0 = new Button();
            this.btn4 = new Button();
            this.btnclear = new Button();
            this.btn5 = new Button();
            this.btn9 = new Button();
            this.btn6 = new Button();
            this.btn8 = new Button();
            this.btn7 = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.SteelBlue;
            this.panel1.Controls.Add(this.panel3);
            this.panel1.Controls.Add(this.lblhead);
            this.panel1.Location = new Point(-3, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(411, 37);
            this.panel1.TabIndex = 373;
            // 
            // lblhead
            // 
            this.lblhead.AutoSize = true;
            this.lblhead.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblhead.ForeColor = Color.White;
            this.lblhead.Location = new Point(115, 8);
            this.lblhead.Name = "lblhead";
            this.lblhead.Size = new Size(128, 24);
            this.lblhead.TabIndex = 325;
            this.lblhead.Text = "Admin Login";
            this.lblhead.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txtpwd
            // 
            this.txtpwd.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.txtpwd.Location = new Point(12, 56);
            this.txtpwd.Name = "txtpwd";
            this.txtpwd.PasswordChar = '*';
            this.txtpwd.Size = new Size(333, 29);
            this.txtpwd.TabIndex = 358;
            this.txtpwd.KeyDown += new KeyEventHandler(this.txtpwd_KeyDown);
            // 
            // panel3
            // 
            this.panel3.BackColor = Color.Transparent;
            this.panel3.BackgroundImage = Resources.icon_keyboard_282;
            this.panel3.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel3.Location = new Point(266, 3);
            this.panel3.Name = "panel3";
            this.panel3.Size = new Size(94, 31);
            this.panel3.TabIndex = 326;
            this.panel3.Click += new EventHandler(this.panel3_Click);
            // 
            // btnclose
            // 
            SetupKey(this.btnclose, resources, "btnclose", ImageLayout.Zoom, new Point(181, 360), new Size(164, 64), 372, "Close");
            this.btnclose.Click += new EventHandler(this.btnclose_Click);
            // 
            // btn1
            // 
            SetupKey(this.btn1, resources, "btn1", ImageLayout.Stretch, new Point(12, 95), new Size(100, 60), 359, "1");
            this.btn1.Click += new EventHandler(this.btnclick);
            // 
            // btnenter
            // 
            SetupKey(this.btnenter, resources, "btnenter", ImageLayout.Stretch, new Point(11, 360), new Size(164, 64), 371, "Enter");
            this.btnenter.Click += new EventHandler(this.btnenter_Click);
            // 
            // btn2
            // 
            SetupKey(this.btn2, resources, "btn2", ImageLayout.Stretch, new Point(128, 95), new Size(100, 60), 360, "2");
            this.btn2.Click += new EventHandler(this.btnclick);
            // 
            // btndot
            // 
            SetupKey(this.btndot, resources, "btndot", ImageLayout.Stretch, new Point(245, 293), new Size(100, 61), 370, ".");
            this.btndot.Click += new EventHandler(this.btnclick);
            // 
            // btn3
            // 
            SetupKey(this.btn3, resources, "btn3", ImageLayout.Stretch, new Point(245, 95), new Size(100, 60), 361, "3");
            this.btn3.Click += new EventHandler(this.btnclick);
            // 
            // btn0
            // 
            SetupKey(this.btn0, resources, "btn0", ImageLayout.Stretch, new Point(128, 293), new Size(100, 61), 369, "0");
            this.btn0.Click += new EventHandler(this.btnclick);
            // 
            // btn4
            // 
            SetupKey(this.btn4, resources, "btn4", ImageLayout.Stretch, new Point(12, 161), new Size(100, 60), 362, "4");
            this.btn4.Click += new EventHandler(this.btnclick);
            // 
            // btnclear
            // 
            SetupKey(this.btnclear, resources, "btnclear", ImageLayout.Stretch, new Point(12, 293), new Size(100, 61), 368, "Clear");
            this.btnclear.Click += new EventHandler(this.btnclear_Click);
            // 
            // btn5
            // 
            SetupKey(this.btn5, resources, "btn5", ImageLayout.Stretch, new Point(128, 161), new Size(100, 60), 363, "5");
            this.btn5.Click += new EventHandler(this.btnclick);
            // 
            // btn9
            // 
            SetupKey(this.btn9, resources, "btn9", ImageLayout.Stretch, new Point(245, 227), new Size(100, 60), 367, "9");
            this.btn9.Click += new EventHandler(this.btnclick);
            // 
            // btn6
            // 
            SetupKey(this.btn6, resources, "btn6", ImageLayout.Stretch, new Point(245, 161), new Size(100, 60), 364, "6");
            this.btn6.Click += new EventHandler(this.btnclick);
            // 
            // btn8
            // 
            SetupKey(this.btn8, resources, "btn8", ImageLayout.Stretch, new Point(128, 227), new Size(100, 60), 366, "8");
            this.btn8.Click += new EventHandler(this.btnclick);
            // 
            // btn7
            // 
            SetupKey(this.btn7, resources, "btn7", ImageLayout.Stretch, new Point(12, 227), new Size(100, 60), 365, "7");
            this.btn7.Click += new EventHandler(this.btnclick);
            // 
            // qtnpassword
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.GradientActiveCaption;
            this.BackgroundImageLayout = ImageLayout.Stretch;
            this.ClientSize = new Size(360, 441);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.txtpwd);
            this.Controls.Add(this.btnclose);
            this.Controls.Add(this.btn1);
            this.Controls.Add(this.btnenter);
            this.Controls.Add(this.btn2);
            this.Controls.Add(this.btndot);
            this.Controls.Add(this.btn3);
            this.Controls.Add(this.btn0);
            this.Controls.Add(this.btn4);
            this.Controls.Add(this.btnclear);
            this.Controls.Add(this.btn5);
            this.Controls.Add(this.btn9);
            this.Controls.Add(this.btn6);
            this.Controls.Add(this.btn8);
            this.Controls.Add(this.btn7);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "qtnpassword";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Load += new EventHandler(this.qtnpassword_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Panel panel1;
        private Label lblhead;
        private TextBox txtpwd;
        private Button btnclose;
        private Button btn1;
        private Button btnenter;
        private Button btn2;
        private Button btndot;
        private Button btn3;
        private Button btn0;
        private Button btn4;
        private Button btnclear;
        private Button btn5;
        private Button btn9;
        private Button btn6;
        private Button btn8;
        private Button btn7;
        private Panel panel3;

    }
}
