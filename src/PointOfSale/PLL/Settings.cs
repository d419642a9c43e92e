/*
 * Fills the controls from the database, Home and the config file, then on save writes each value
 * back to the same place. printerconfig.txt is rewritten in full on every save.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    /// <summary>
    /// The settings Home reads again when this closes: the default sale price mode
    /// (Tbl_configuration.defaultsaleprice), the language (Home.arabicsts, kept in arabic.txt for
    /// the next login) and printerconfig.txt (the printer on its first line, the options after
    /// it). Opens the user privilege and category screens.
    /// </summary>
    public partial class Settings : Form
    {
        Paramlayer pl = new Paramlayer();
        /// <summary>
        /// The file lives beside the executable, not in the working directory.
        /// </summary>
        string printerconfig = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt");

        public Settings()
        {
            InitializeComponent();
        }

        private void Settings_Load(object sender, EventArgs e)
        {
            // cmbdefaultprice is a drop-down list, so the stored text shows as selected only when
            // it matches "VAT Inclusive" or "VAT Exclusive".
            cmbdefaultprice.Text = pl.excScalar("select defaultsaleprice from Tbl_configuration");
            cmblanguage.SelectedIndex = Home.arabicsts == 1 ? 1 : 0;
            foreach (string printer in PrinterSettings.InstalledPrinters)
            {
                cmbprinter.Items.Add(printer);
            }
            // File.ReadAllLines throws if printerconfig.txt is absent. An empty file leaves the
            // printer box unchanged and the options box blank.
            List<string> lines = new List<string>(File.ReadAllLines(printerconfig));
            if (lines.Count > 0)
            {
                // The first line is the printer name. It is removed so that only the option lines
                // reach txtprinterconfig. cmbprinter is editable, so a name that is not installed
                // still shows.
                cmbprinter.Text = lines[0];
                lines.RemoveAt(0);
            }
            txtprinterconfig.Lines = lines.ToArray();
            if (Home.arabicsts == 1)
            {
                label1.Text = "الإعدادات";
                label2.Text = "سعر البيع الافتراضي";
                label3.Text = "لغة";
                label4.Text = "طابعة";
                label5.Text = "خيارات الطابعة";
                btnprivillage.Text = "امتياز المستخدم";
                btncategory.Text = "فئة";
                btnsave.Text = "حفظ";
                btnclose.Text = "أغلق";
            }
        }

        private void btnsave_Click(object sender, EventArgs e)
        {
            // The update has no where clause, so it sets defaultsaleprice on every row of
            // Tbl_configuration.
            pl.excQry("update Tbl_configuration set defaultsaleprice=@p0", cmbdefaultprice.Text);
            List<string> lines = new List<string>();
            // The printer name goes first so that the first-line rule in Settings_Load finds it on
            // the next load.
            lines.Add(cmbprinter.Text);
            lines.AddRange(txtprinterconfig.Lines);
            File.WriteAllLines(printerconfig, lines.ToArray());
            // Index 1 is Arabic. The value is kept in Home for this session and written to
            // arabic.txt as "1" or "0".
            Home.arabicsts = cmblanguage.SelectedIndex == 1 ? 1 : 0;
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arabic.txt"), Home.arabicsts.ToString());
            MessageBox.Show("Saved Succussfully");
            Close();
        }

        private void btnprivillage_Click(object sender, EventArgs e)
        {
            // The privilege and category screens open modally. Close is called after ShowDialog
            // returns.
            Form frm = new Previllages();
            frm.ShowDialog();
            frm.Close();
        }

        private void btncategory_Click(object sender, EventArgs e)
        {
            Form frm = new categorycategorise();
            frm.ShowDialog();
            frm.Close();
        }

        private void btnclose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void Settings_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
    }
}
