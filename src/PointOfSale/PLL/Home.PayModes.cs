/*
 * Drives the payment-mode panel of the sales form. loadpaymode resets the payment state and builds
 * one button per payment mode from tbl_paymod_master, leaving out id 3. It then picks the
 * preselected mode, fills the total, paid and balance boxes, and sends the total to a serial
 * customer display. paymodeeditload reloads the stored payment lines of a saved sale into
 * paydtpaid and paydtpaidtmp and labels the buttons with their amounts; it relies on the dt,
 * width, lo1/lo2 and table columns set by loadpaymode. paymodeclick changes the selected mode and
 * can remove a recorded line, while btnpaysave_Click checks balance and credit limit, chooses the
 * mode code to store, and calls savetrans.
 */
using System;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.IO;
using PointofSale.DAL;
using System.Linq;
using System.Management;
using System.Drawing.Printing;
using System.Data.SqlClient;
using PointofSale.PLL.Print;
using System.IO.Ports;


namespace PointofSale.PLL
{
    public partial class Home : System.Windows.Forms.Form
    {
        /// <summary>
        /// Starts a fresh payment with CASH (id 1) as the default selection, paid at zero and
        /// balance equal to the rounded bill total. Buttons are laid out three per row, and each is
        /// wired to paymodeclick.
        /// </summary>
        private void loadpaymode()
        {

            StreamReader sr = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printingoptions.txt"));
            String[] lines = sr.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            // paystss goes back to "0" here, as it also does in paymodeclick whenever the selected
            // mode changes.
            paystss = "0";
            paycreditcuststs = "";
            txtpayamnt.Focus();
            qry = "select id,name from tbl_paymod_master where id<>'3'";
            dt = dl.dts(qry);
            paypaymodeid = 1;
            paypaymodename = "CASH";
            // float.Parse throws if txtafterroundoff does not hold a number, so the rounded total
            // must already be filled in before this runs.
            paypaidamnt = float.Parse(txtafterroundoff.Text);
            paybalanceamnt = 0;
            // Columns are cleared and added again on every call; adding a column name that already
            // exists to a DataTable throws, so this makes repeated calls possible.
            paydtpaid.Rows.Clear();
            paydtpaid.Columns.Clear();
            // Every column is a string, so amounts are stored already formatted and parsed back
            // with float.Parse when summed, and ledger ids are compared as text such as "6".
            paydtpaid.Columns.Add("Id", typeof(string));
            paydtpaid.Columns.Add("Paymode", typeof(string));
            paydtpaid.Columns.Add("Amount", typeof(string));
            paydtpaid.Columns.Add("ledgerid", typeof(string));
            // paydtpaidtmp is built to mirror paydtpaid row for row; paymodeclick removes the same
            // index from both, so the two tables must stay aligned.
            paydtpaidtmp.Rows.Clear();
            paydtpaidtmp.Columns.Clear();
            paydtpaidtmp.Columns.Add("Id", typeof(string));
            paydtpaidtmp.Columns.Add("Paymode", typeof(string));
            paydtpaidtmp.Columns.Add("Amount", typeof(string));
            paydtpaidtmp.Columns.Add("ledgerid", typeof(string));
            // Each button takes 30% of the panel width. For example, a 500-pixel panel gives
            // buttons 150 wide at x = 10, 165 and 320, with a 5-pixel gap.
            width = panelpaymode1.Width * 30 / 100;
            lo2 = 20;
            lo1 = 10;
            qry = "select id,name from tbl_paymod_master where id <>'3'";
            dt = dl.dts(qry);
            // When a saved sale is being edited (searchsno non-zero) and the total is positive,
            // the stored mode name is read so its button can be preselected. MULTIPAYMODE has no
            // button because id 3 is filtered out, so CASH is preselected instead.
            if (searchsno != 0 && float.Parse(txtafterroundoff.Text) > 0)
            {
                qry = "select pay.name from Tbl_salesdetails as s join tbl_paymod_master as pay on s.paymode=pay.id " +
                    " where s.Transactionid='" + searchsno + "'";
                edtpaymod = dl.excScalar(qry);
                if (edtpaymod == "MULTIPAYMODE")
                {
                    paypaymodeid = 1;
                    edtpaymod = "CASH";
                }
            }
            else
            {
                paypaymodeid = 1;
                edtpaymod = "CASH";
            }
            for (int k = 0; k < dt.Rows.Count; k++)
            {

                // Every third button after the first starts a new row 60 pixels lower. For
                // example, k = 3 sets lo2 from 20 to 80 and x back to 10.
                if (k % 3 == 0 && k != 0)
                {
                    lo2 = lo2 + 60;
                    lo1 = 10;
                }

                Button b = new Button();
                panelpaymode1.Controls.Add(b);
                b.Text = dt.Rows[k][1].ToString();
                // The name carries the mode id, which paymodeclick and paymodeeditload recover by
                // stripping the "btnpaymode" prefix. The name format and the id therefore have to
                // stay in step.
                b.Name = "btnpaymode" + dt.Rows[k][0].ToString();
                if (b.Text == "CREDIT")
                {
                    // The CREDIT button is disabled when customerid is 52.
                    if (customerid == 52)
                    {
                        b.Enabled = false;
                    }
                }
                // The id 1 button becomes the current selection unless a later branch replaces it,
                // so paymodeclick has a previous button to turn back to blue.
                if (b.Name == "btnpaymode1")
                {
                    buttonpaymode = b;
                }
                b.Width = width;
                b.Height = 55;
                b.Location = new Point(lo1, lo2);
                b.Click += new EventHandler(paymodeclick);
                b.BackColor = Color.Blue;
                b.ForeColor = Color.White;
                b.Font = new System.Drawing.Font(b.Font.Name, b.Font.Size, FontStyle.Bold);
                // The mere presence of defaultpaymode.txt takes priority over the edited sale's
                // mode; the file's contents are not read. CREDIT (id 2) is preselected for
                // customers other than 52, and CASH for customer 52.
                if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "defaultpaymode.txt")))
                {
                    if (customerid != 52 && b.Text == "CREDIT")
                    {
                        b.BackColor = Color.MediumTurquoise;
                        paypaymodeid = 2;
                        paypaymodename = "CREDIT";
                        buttonpaymode = b;
                    }
                    else if (customerid == 52 && b.Text == "CASH")
                    {
                        b.BackColor = Color.MediumTurquoise;
                        paypaymodeid = 1;
                        paypaymodename = "CASH";
                    }
                }
                else if (b.Text == edtpaymod)
                {
                    b.BackColor = Color.MediumTurquoise;
                    paypaymodeid = Convert.ToInt32(dt.Rows[k][0].ToString());
                    paypaymodename = dt.Rows[k][1].ToString();
                    buttonpaymode = b;
                }
                else if (k == 0 && searchsno == 0)
                {
                    b.BackColor = Color.MediumTurquoise;
                }
                b.Paint += new PaintEventHandler(btn_Paint);
                b.FlatStyle = FlatStyle.Flat;
                b.FlatAppearance.BorderSize = 0;

                // Moves x past this button plus the 5-pixel gap.
                lo1 = lo1 + width + 5;
            }

            // The entry box is preset to the full total so one confirmation settles the bill,
            // while paid starts at 0 and balance equals the total.
            txtpayamnt.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtafterroundoff.Text)));
            txtpaygrandtot.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text));
            txtpaybal.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text));
            txtpaypaid.Text = cls.decimals(Convert.ToDecimal(0));
            // Any error while opening or writing the display is swallowed by the empty catch, so
            // the payment panel still loads without it.
            try
            {
                if (comport.Trim() != "")
                {
                    SerialPort _serialPort = new SerialPort();
                    // The port is chosen by the first digit from 1 to 9 found in comport, checked
                    // in that order. For example, "COM12" contains "1" and opens COM1. With no
                    // such digit, the SerialPort keeps its default name.
                    if (comport.Trim().Contains("1"))
                    {
                        _serialPort.PortName = "COM1";
                    }
                    else if (comport.Trim().Contains("2"))
                    {
                        _serialPort.PortName = "COM2";
                    }
                    else if (comport.Trim().Contains("3"))
                    {
                        _serialPort.PortName = "COM3";
                    }
                    else if (comport.Trim().Contains("4"))
                    {
                        _serialPort.PortName = "COM4";
                    }
                    else if (comport.Trim().Contains("5"))
                    {
                        _serialPort.PortName = "COM5";
                    }
                    else if (comport.Trim().Contains("6"))
                    {
                        _serialPort.PortName = "COM6";
                    }
                    else if (comport.Trim().Contains("7"))
                    {
                        _serialPort.PortName = "COM7";
                    }
                    else if (comport.Trim().Contains("8"))
                    {
                        _serialPort.PortName = "COM8";
                    }
                    else if (comport.Trim().Contains("9"))
                    {
                        _serialPort.PortName = "COM9";
                    }
                    // The display is driven at 9600 baud, 8 data bits, no parity and one stop bit.
                    _serialPort.BaudRate = 9600;
                    _serialPort.Parity = Parity.None;
                    _serialPort.DataBits = 8;
                    _serialPort.StopBits = StopBits.One;

                    _serialPort.Open();
                    string dispString = "Total : " + txtpaygrandtot.Text;
                    // An ASCII form feed (12) is sent before the total line, and a carriage return
                    // (13) before the paid line.
                    _serialPort.Write(Convert.ToString((char)12));
                    _serialPort.WriteLine(dispString);
                    dispString = "Paid  : " + txtpaypaid.Text;
                    _serialPort.WriteLine((char)13 + dispString);
                    _serialPort.Close();
                    _serialPort.Dispose();
                    _serialPort = null;
                }
            }
            catch (System.Exception)
            { }
            // dtpaymodereturn is reset to empty Id and Amnt columns on each load.
            dtpaymodereturn.Rows.Clear();
            dtpaymodereturn.Columns.Clear();
            dtpaymodereturn.Columns.Add("Id", typeof(string));
            dtpaymodereturn.Columns.Add("Amnt", typeof(string));

        }

        /// <summary>
        /// Moves the highlight from the previous button to the clicked one and reads the mode id
        /// from the button name.
        /// </summary>
        private void paymodeclick(object sender, EventArgs e)
        {

            buttonpaymode.BackColor = Color.Blue;
            buttonpaymode = sender as Button;
            buttonpaymode.BackColor = Color.MediumTurquoise;
            paypaymodeid = Convert.ToInt32(buttonpaymode.Name.Replace("btnpaymode", ""));
            // A newline in the text means the button already shows a recorded amount, in the
            // "name\namount" form written by paymodeeditload. Clicking such a button removes that
            // payment line. For example, with a total of 100 and a CARD line of 40, paid drops
            // from 100 to 60 and balance becomes 40.
            int gp = buttonpaymode.Text.IndexOf("\n");
            // gp > 1 requires at least two characters before the newline before the button is
            // treated as holding an amount.
            if (gp > 1)
            {
                buttonpaymode.Text = buttonpaymode.Text.Substring(0, gp);
                for (int k = 0; k < paydtpaid.Rows.Count; k++)
                {
                    if (Convert.ToInt32(paydtpaid.Rows[k][0]) == paypaymodeid)
                    {
                        txtpaypaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaypaid.Text) - float.Parse(paydtpaid.Rows[k][2].ToString())));
                        paydtpaid.Rows.RemoveAt(k);
                        // The same index is removed from the mirror table because both tables are
                        // kept aligned row for row.
                        paydtpaidtmp.Rows.RemoveAt(k);
                        break;
                    }
                }
                txtpaybal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaygrandtot.Text) - float.Parse(txtpaypaid.Text)));
                txtpayamnt.Text = cls.decimals(0);
            }
            // The mode name is taken after the amount line has been stripped, so it matches the
            // plain mode name.
            paypaymodename = buttonpaymode.Text;
            paystss = "0";
            txtpayamnt.Focus();

        }

        /// <summary>
        /// Rebuilds the payments of saved sale searchsno. A stored paymode of 3 marks a multi-mode
        /// sale. A single-mode sale yields one row with the net amount and the debit ledger. A
        /// multi-mode sale yields each debit transaction with a non-empty narration, mapped to its
        /// mode by matching the mode name.
        /// </summary>
        private void paymodeeditload()
        {
            // These are provisional values; paid, balance and entry are recomputed from the loaded
            // lines at the end.
            txtpaygrandtot.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text));
            txtpaybal.Text = cls.decimals(Convert.ToDecimal(0));
            txtpaypaid.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text));
            txtpayamnt.Text = cls.decimals(Convert.ToDecimal(0));
            qry = "select paymode from Tbl_salesdetails where Transactionid='" + searchsno + "'";
            int paymode1 = dl.intscalar(qry);
            //Single Pay Mode
            if (paymode1 != 3)
            {
                qry = "select pm.Id,pm.Name,sd.netamount,trn.ac_id  from Tbl_salesdetails as sd left join tbl_paymod_master as pm on sd.paymode =pm.Id " +
                    " left join Tbl_transactions as trn on trn.Trans_id=sd.Transactionid  where sd.Transactionid='" + searchsno + "' and trn.dr_cr='D'";
            }
            //Multipaymode
            else
            {
                qry = "select pm.Id,trn.narration,trn.amount_rs,trn.ac_id from Tbl_transactions as trn left join tbl_paymod_master " +
                  " as pm on pm.Name=trn.narration  where Trans_id='" + searchsno + "' and dr_cr='D' and narration<>''";
            }
            editpaymod = dl.dts(qry);
            for (int k = 0; k < editpaymod.Rows.Count; k++)
            {
                // Writing by index k assumes both tables were empty on entry, as loadpaymode
                // leaves them.
                paydtpaid.Rows.Add();
                paydtpaid.Rows[k][0] = editpaymod.Rows[k][0];
                paydtpaid.Rows[k][1] = editpaymod.Rows[k][1];
                paydtpaid.Rows[k][2] = cls.decimals(Convert.ToDecimal(editpaymod.Rows[k][2]));
                paydtpaid.Rows[k][3] = editpaymod.Rows[k][3];
                paydtpaidtmp.Rows.Add();
                paydtpaidtmp.Rows[k][0] = editpaymod.Rows[k][0];
                paydtpaidtmp.Rows[k][1] = editpaymod.Rows[k][1];
                paydtpaidtmp.Rows[k][2] = cls.decimals(Convert.ToDecimal(editpaymod.Rows[k][2]));
                paydtpaidtmp.Rows[k][3] = editpaymod.Rows[k][3];
            }
            for (int k = 0; k < dt.Rows.Count; k++)
            {
                if (k % 3 == 0 && k != 0)
                {
                    lo2 = lo2 + 60;
                    lo1 = 10;
                }

                Button b = new Button();
                panelpaymode1.Controls.Add(b);
                b.Text = dt.Rows[k][1].ToString();
                b.Name = "btnpaymode" + dt.Rows[k][0].ToString();
                if (b.Text == "CREDIT")
                {
                    if (customerid == 52)
                    {
                        b.Enabled = false;
                    }
                }
                if (b.Name == "btnpaymode1")
                {
                    buttonpaymode = b;
                }
                b.Width = width;
                b.Height = 55;
                b.Location = new Point(lo1, lo2);
                b.Click += new EventHandler(paymodeclick);
                b.BackColor = Color.Blue;
                b.ForeColor = Color.White;
                b.Font = new System.Drawing.Font(b.Font.Name, b.Font.Size, FontStyle.Bold);
                // Highlights the stored mode's button. While dt still holds loadpaymode's list,
                // which excludes id 3, no button matches a multi-mode sale.
                if (paymode1 == Convert.ToInt32(dt.Rows[k][0]))
                {
                    b.BackColor = Color.MediumTurquoise;
                    paypaymodeid = paymode1;
                    buttonpaymode = b;
                }
                b.Paint += new PaintEventHandler(btn_Paint);
                b.FlatStyle = FlatStyle.Flat;
                b.FlatAppearance.BorderSize = 0;


                lo1 = lo1 + width + 5;
            }
            if (paydtpaid.Rows.Count > 0)
            {
                for (int k = 0; k < paydtpaid.Rows.Count; k++)
                {
                    // Each loaded line relabels its button as "name\namount", which is the marker
                    // paymodeclick uses to offer removal.
                    foreach (Button p in panelpaymode1.Controls.OfType<Button>().ToList())
                    {
                        if (p.Name == "btnpaymode" + paydtpaid.Rows[k][0].ToString())
                        {
                            p.Text = paydtpaid.Rows[k][1].ToString() + "\n" + cls.decimals(Convert.ToDecimal(paydtpaid.Rows[k][2]));
                            break;
                        }
                    }
                }
            }

            // Paid is rebuilt as the sum of the lines. For example, lines of 60 and 40 against a
            // total of 100 give paid 100, balance 0 and an entry of 0.
            txtpaypaid.Text = "0";
            for (int k = 0; k < paydtpaid.Rows.Count; k++)
            {
                txtpaypaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaypaid.Text) + float.Parse(paydtpaid.Rows[k][2].ToString())));
            }
            txtpaybal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaygrandtot.Text) - float.Parse(txtpaypaid.Text)));
            txtpayamnt.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaybal.Text)));
        }

        private void btnpayclose_Click(object sender, EventArgs e)
        {
            panelpaymode.Visible = false;
        }

        /// <summary>
        /// An empty entry is treated as zero. Paid is read from txtpaypaid, the balance is set to
        /// paid minus grandtot, and then paymodeloads is called.
        /// </summary>
        private void addamnt()
        {
            if (txtpayamnt.Text == "")
            {
                txtpayamnt.Text = cls.decimals(0);
            }
            paypaidamnt = float.Parse(txtpaypaid.Text);
            paybalanceamnt = paypaidamnt - grandtot;

            paymodeloads();

        }

        /// <summary>
        /// Validates and saves the payment. It stops with a warning if no mode is chosen, and
        /// payadd is called only for a non-empty, non-zero entry.
        /// </summary>
        private void btnpaysave_Click(object sender, EventArgs e)
        {

            if (paypaymodeid == 0)
            {
                Warning.txt = " Choose Payment Mode ";
                Warning w = new Warning();
                w.ShowDialog();
                w.Close();
            }
            else
            {
                if (txtpayamnt.Text != "" && float.Parse(txtpayamnt.Text) != 0)
                {
                    payadd();
                }
                Multimonitor.received = txtpayamnt.Text;
                paycreditcuststs = "";
                addamnt();

                // Overpayment across several modes is allowed only when a line has ledgerid "6".
                // The excess is taken off that line if the line is strictly larger than the
                // excess. For example, a balance of -20 against a ledger-6 line of 50 leaves that
                // line at 30, while a line of 15 or 20 is rejected.
                if (paydtpaid.Rows.Count > 1 && float.Parse(txtpaybal.Text) < 0)
                {
                    bool row = paydtpaid.AsEnumerable().Where(c => c.Field<string>("ledgerid").Equals("6")).Count() > 0;
                    if (!row)
                    {
                        Warning.txt = "Balance Amount must be zero";
                        Warning w = new Warning();
                        w.ShowDialog();
                        w.Close();
                        return;
                    }
                    // An unfiltered, unsorted DataView keeps row order, so the index found in this
                    // projection is also the row index in paydtpaid.
                    var logTable = new DataView(paydtpaid).ToTable(/*distinct*/false, "ledgerid");
                    var rows2 = logTable.AsEnumerable().Select(r => r.Field<string>("ledgerid"));
                    var rows1 = rows2.ToList();
                    int index = rows1.FindIndex(col => col == ("6"));
                    if (Convert.ToDecimal(paydtpaid.Rows[index][2]) > Convert.ToDecimal(txtpaybal.Text) * -1)
                    {
                        // txtpaybal stays negative after this adjustment, so the shortfall check
                        // below lets saving proceed.
                        paydtpaid.Rows[index][2] = Convert.ToDecimal(paydtpaid.Rows[index][2]) + Convert.ToDecimal(txtpaybal.Text);
                    }
                    else
                    {
                        Warning.txt = "Balance Amount must be zero";
                        Warning w = new Warning();
                        w.ShowDialog();
                        w.Close();
                        return;
                    }

                }

                    // Any remaining positive balance blocks saving with a warning.
                    if (float.Parse(txtpaybal.Text) > 0)
                    {
                        Warning.txt = "Paid amount is less than bill amount";
                        Warning w = new Warning();
                        w.ShowDialog();
                        w.Close();
                    }
                    else
                    {
                        // With zero or one line, the recorded amount is forced to the grand total.
                        // For example, a bill of 95 paid with 100 in a single mode records 95.
                        if (paydtpaid.Rows.Count == 0 || paydtpaid.Rows.Count == 1)
                        {
                            txtpayamnt.Text = txtpaygrandtot.Text;
                            if (paydtpaid.Rows.Count == 1)
                            {
                                paydtpaid.Rows[0][2] = txtpaygrandtot.Text;
                            }
                        }
                        // Each line with id 2 marks the sale for credit handling and checks the
                        // credit limit, which is skipped when creditlimt is 0. For example, with
                        // creditamnt = -900, a line of 200 and a limit of 1000, the check computes
                        // 900 + 200 = 1100 > 1000 and asks whether to continue; answering No
                        // aborts.
                        for (int k = 0; k < paydtpaid.Rows.Count; k++)
                        {
                            if (Convert.ToInt32(paydtpaid.Rows[k][0]) == 2)
                            {
                                paycreditcuststs = "1";
                                if (creditlimt < ((creditamnt * -1) + float.Parse(paydtpaid.Rows[k][2].ToString())) && creditlimt != 0)
                                {
                                    string msg = "Credit limit exceeded.  Do you want to Continue?";
                                    string title = "Continue";
                                    DialogResult dlr = cls.Question_msg(msg, title);
                                    if (dlr == DialogResult.No)
                                    {
                                        return;
                                    }
                                }
                            }
                        }
                        // When no lines were recorded, the selected mode and the entry amount are
                        // checked against the credit limit instead.
                        if (paydtpaid.Rows.Count == 0)
                        {
                            if (paypaymodeid == 2)
                            {
                                paycreditcuststs = "1";
                                if (creditlimt < ((creditamnt * -1) + float.Parse(txtpayamnt.Text)) && creditlimt != 0)
                                {
                                    string msg = "Credit limit exceeded.  Do you want to Continue?";
                                    string title = "Continue";
                                    DialogResult dlr = cls.Question_msg(msg, title);
                                    if (dlr == DialogResult.No)
                                    {
                                        return;
                                    }
                                }
                            }
                        }
                        // The stored mode is 3 for several lines, the line's own id for exactly
                        // one line, and otherwise the selected id.
                        paypaymode = paypaymodeid;
                        if (paydtpaid.Rows.Count > 1)
                        {
                            paypaymode = 3;
                        }
                        else if (paydtpaid.Rows.Count == 1)
                        {
                            paypaymode = Convert.ToInt32(paydtpaid.Rows[0][0]);
                        }

                        // The held-bill rows for recallid are deleted before the sale is saved.
                        qry = "delete from Billholdmaster where transid='" + recallid + "'";
                        dl.excQry(qry);
                        qry = "delete from Holdbilldetails where transid='" + recallid + "'";
                        dl.excQry(qry);

                        savetrans();
                        // Only when printqtnsts is 0 are the recall, search and return ids
                        // cleared, the panel hidden and the form reloaded.
                        if (printqtnsts == 0)
                        {
                            recallid = 0;
                            searchsno = 0;
                            searchsale.retruntransid = 0;
                            returnid = 0;
                        panelpaymode.Visible = false;
                            loads();
                        }
                    }
            }

        }
    }
}
