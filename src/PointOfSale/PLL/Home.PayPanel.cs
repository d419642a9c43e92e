/*
 * Runs the payment, print-prompt, round-off and delivery-charge panels of the Home form. Tendered
 * amounts are typed through the on-screen keypad or the amount box and stored one row per pay
 * mode, in matching positions, in paydtpaid and paydtpaidtmp; the paid and balance boxes are
 * recalculated after each change. The paystss flag is shared by the keypad and the amount box: "0"
 * means the box holds a finished or default value, so the next keystroke replaces it, and "1"
 * means typing appends. Delivery charges are collected into dtdeliverycharges, and their total
 * replaces the delivery amount in the net total once the panel is closed.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using CrystalDecisions.Windows.Forms;
using CrystalDecisions.CrystalReports;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using System.Media;
using Microsoft.Win32;
using System.Drawing.Drawing2D;
using System.Data.SqlClient;
using PointofSale.DAL;
using System.Xml.Serialization;
using System.Net.NetworkInformation;
using System.Management;
namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        
        ///////////////////////////////// Variable Declaration /////////////////////////////////////

        #region billcalculation
        public static DataTable dttrans = new DataTable();
        /// <summary>
        /// These are static, so one copy of each table and array is shared by every Home instance.
        /// </summary>
        public static DataTable dt_billsundry1 = new DataTable();
        public static DataTable dt_edittrans = new DataTable();
        public static DataTable dtbatch = new DataTable();
        public static string curencyunit = "";
        public static string[] printoption1 = new string[2];
        /// <summary>
        /// Holds 11 pairs of strings, indexed as [row, 0] and [row, 1].
        /// </summary>
        public static string[,] printoption = new string[11, 2];
        public static DataTable tmpitem = new DataTable();
        #endregion

        /// <summary>
        /// Sequential layout keeps the fields in declaration order for native calls; each per-field
        /// MarshalAs passes its string as an ANSI LPStr pointer, overriding the class-level Unicode
        /// CharSet.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public class DOCINFOA
        {
            [MarshalAs(UnmanagedType.LPStr)]
            public string pDocName;
            [MarshalAs(UnmanagedType.LPStr)]
            public string pOutputFile;
            [MarshalAs(UnmanagedType.LPStr)]
            public string pDataType;
        }

        ///////////////////////////////// Functions ///////////////////

        #region paymode
        public void vchcalcretun()
        {
            string a;
            // Takes the voucher number of the newest sales-return transaction in the return
            // series; with no returns, isnull(max,0) makes it look for transaction 0, which
            // normally matches nothing.
            qry = "select vchno from Tbl_itemtransactionlog where seriesid ='" + returnseries + "' and " + "Transaction_id=(select isnull( max(Transactionid),0) from Tbl_salesreturndetails)";
            a = dl.excScalar(qry);
            qry = "select Prefix from Tbl_Voucher_Series where id='" + returnseries + "'";
            string prefx;
            prefx = dl.excScalar(qry);
            // If no earlier return voucher exists, the series start number is used as it is,
            // without adding one.
            if (a == "")
            {
                qry = "select startNum from Tbl_Voucher_Series where id='" + returnseries + "'";
                a = dl.excScalar(qry);
            }
            else
            {
                if (prefx != "")
                {
                    // Strips the prefix to leave the numeric part; Replace removes every
                    // occurrence, not just a leading one. Example: prefix "SR", last voucher
                    // "SR15", gives "15".
                    a = a.Replace(prefx, "");
                }
                // Continuing the example, "15" becomes "16" and the result is "SR16";
                // Convert.ToInt32 throws if what remains is not a whole number.
                a = Convert.ToString(Convert.ToInt32(a) + 1);
            }

            Home.returnvchno = prefx + a;
        }
        private void paymodeloads()
        {
            // Restores the panel from the post-round-off total and the stored paypaidamnt.
            // Example: total 100, paid 40, balance 60.
            txtpaygrandtot.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text));
            txtpaypaid.Text = cls.decimals(Convert.ToDecimal(paypaidamnt));
            txtpaybal.Text = cls.decimals(Convert.ToDecimal(txtafterroundoff.Text) - Convert.ToDecimal(txtpaypaid.Text));
        }
        private void btnnumclick(object sender, EventArgs e)
        {
            // A finished value is discarded, so the first digit pressed starts a new amount.
            if (paystss == "0")
            {
                txtpayamnt.Text = "";
            }
            // A formatted zero is also cleared, so pressing 5 gives "5" rather than a zero with a
            // 5 added to its end.
            if (txtpayamnt.Text == cls.decimals(0))
            {
                txtpayamnt.Text = "";
            }
            Button tmpbtn = sender as Button;

            // A second decimal point is ignored.
            if (tmpbtn.Text == "." && (txtpayamnt.Text.Contains(".")))
            {//do nothing
            }
            else
            {
                if (txtpayamnt.Text == null)
                {
                    if (float.Parse(txtpayamnt.Text) == 0)
                    {
                        txtpayamnt.Text = "";
                    }
                }
                txtpayamnt.Text = txtpayamnt.Text + tmpbtn.Text;
                paystss = "1";
            }
        }

        private void paybtn_Paint(object sender, PaintEventArgs e)
        {
            Button btn = sender as Button;
            base.OnPaint(e);

            Rectangle rect = new Rectangle(0, 0, btn.Width, btn.Height);  //width set 

            System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath();  //create rounded corner
            // Four 10x10 arcs are placed at the corners, starting at 180, 270, 0 and 90 degrees
            // and each sweeping 90; AddArc joins them with straight edges, giving corners of
            // radius 5.
            path.AddArc(rect.X, rect.Y, 10, 10, 180, 90);
            path.AddArc(rect.X + rect.Width - 10, rect.Y, 10, 10, 270, 90);
            path.AddArc(rect.X + rect.Width - 10, rect.Y + rect.Height - 10, 10, 10, 0, 90);
            path.AddArc(rect.X, rect.Y + rect.Height - 10, 10, 10, 90, 90);
            // Clipping the button's Region to the path hides the square corners; the region is
            // rebuilt on every paint.
            btn.Region = new Region(path);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
        }

        private void paybtnclear_Click(object sender, EventArgs e)
        {
            // Works as a backspace; the guard prevents Remove(-1) on an empty box.
            if (txtpayamnt.Text != "")
            {
                String s = txtpayamnt.Text;
                txtpayamnt.Text = s.Remove(s.Length - 1);
            }
        }

        private void txtpayamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // A bare "." or a blank box becomes zero so that float.Parse below does not throw.
                if (txtpayamnt.Text == "." || txtpayamnt.Text.Trim() == "")
                {
                    txtpayamnt.Text = cls.decimals(0);
                }
                // Only positive amounts are recorded; zero and negative entries are dropped.
                if (float.Parse(txtpayamnt.Text) != 0 && float.Parse(txtpayamnt.Text) > 0)
                {
                    // With no payment rows yet, the paid total is reset so that an old value is
                    // not added to.
                    if (paydtpaid.Rows.Count == 0)
                    {
                        txtpaypaid.Text = cls.decimals(0);
                    }
                    payadd();
                }
                // Whether or not anything was added, the box resets and focus moves to Save.
                paystss = "1";
                txtpayamnt.Text = cls.decimals(0);
                btnpaysave.Focus();
            }


        }

        private void payadd()
        {
            int irow = 0;
            if (txtpayamnt.Text.Trim() == "." || txtpayamnt.Text.Trim() == "")
            {
                txtpayamnt.Text = "0";
            }
            if (txtpaypaid.Text == "")
            {
                txtpaypaid.Text = "0";
            }
            // Zero is rejected only when searchsno is 0; otherwise a zero amount is recorded for
            // the pay mode.
            if (float.Parse(txtpayamnt.Text) == 0 && searchsno == 0)
            {
                cls.warning_msg("Amount can not be zero", "");
            }
            else
            {
                // Looks for an existing row for the current pay mode. irow advances on each
                // mismatch, so if there is no break it ends equal to the row count, which marks
                // "not found".
                for (int rows = 0; rows < paydtpaid.Rows.Count; rows++)
                {
                    if (paypaymodeid == Convert.ToInt32(paydtpaid.Rows[rows][0]))
                    {
                        irow = rows;

                        // Re-entering a pay mode replaces its amount. Its old amount text is
                        // removed from the name, and its old amount is subtracted from paid here
                        // before the new one is added below. Example: paid 150 with cash 100,
                        // re-entered as 80, gives 50 and then 130.
                        paypaymodename = paypaymodename.Replace(paydtpaid.Rows[irow][2].ToString(), "");
                        paypaymodename = paypaymodename.Replace("\n", "");
                        txtpaypaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaypaid.Text) - float.Parse(paydtpaid.Rows[rows][2].ToString())));
                        break;
                    }
                    irow++;
                }
                if (irow == paydtpaid.Rows.Count)
                {
                    irow = paydtpaid.Rows.Count;
                    // Rows are added to both tables together so that payremove can delete the same
                    // index from each.
                    paydtpaid.Rows.Add();
                    paydtpaidtmp.Rows.Add();
                }
                paydtpaid.Rows[irow][0] = paypaymodeid;
                paydtpaidtmp.Rows[irow][0] = paypaymodeid;

                paydtpaid.Rows[irow][1] = paypaymodename;
                paydtpaidtmp.Rows[irow][1] = paypaymodename;


                paydtpaid.Rows[irow][2] = cls.decimals(Convert.ToDecimal(txtpayamnt.Text));
                paydtpaidtmp.Rows[irow][2] = cls.decimals(Convert.ToDecimal(txtpayamnt.Text));

                // Pay mode 2 posts to the customer's own ledger; every other mode posts to the
                // ledger stored for it in the pay mode master. Only paydtpaid receives this
                // column.
                if (paypaymodeid != 2)
                {
                    paydtpaid.Rows[irow][3] = dl.intscalar("select post_ledger_id from tbl_paymod_master where id ='" + paypaymodeid + "'");
                }
                else
                {
                    paydtpaid.Rows[irow][3] = customerid;
                }

                // Paid and balance are worked out through float and then formatted, so very large
                // amounts can lose cents.
                txtpaypaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaypaid.Text) + float.Parse(txtpayamnt.Text)));
                txtpaybal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaygrandtot.Text) - float.Parse(txtpaypaid.Text)));

                // The caption shows the mode name and its amount on two lines; payremove later
                // cuts it back at the "\n".
                buttonpaymode.Text = paypaymodename + "\n" + cls.decimals(Convert.ToDecimal(txtpayamnt.Text));

                txtpayamnt.Text = cls.decimals(0);
                // The paid total is kept in paypaidamnt so that paymodeloads can restore it when
                // the panel is reloaded.
                paypaidamnt = float.Parse(txtpaypaid.Text);

                paystss = "0";
            }

        }

        private void txtpayamnt_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Allows only control keys, digits and '.'; unlike the delivery amount box, a second
            // '.' is not blocked here.
            if (!char.IsControl(e.KeyChar)
              && !char.IsDigit(e.KeyChar)
                && e.KeyChar != '.')
            {
                e.Handled = true;
            }
            // This runs even for a rejected key, so any key pressed after a finished entry empties
            // the box.
            if (paystss == "0")
            {
                txtpayamnt.Text = "";
            }
            paystss = "1";
        }

        private void txtpayamnt_Validated(object sender, EventArgs e)
        {
            // Partial input is turned into zero before Convert.ToDecimal, which would throw on it.
            if (txtpayamnt.Text == "" || txtpayamnt.Text == ".")
            {
                txtpayamnt.Text = "0";
            }
            txtpayamnt.Text = cls.decimals(Convert.ToDecimal(txtpayamnt.Text));
        }

        private void btnpayremove_Click(object sender, EventArgs e)
        {
            payremove();
        }
        private void payremove()
        {
            // Cuts the caption back to just the pay mode name.
            int j = buttonpaymode.Text.IndexOf("\n");
            if (j >= 0)
            {
                buttonpaymode.Text = buttonpaymode.Text.Substring(0, j);
            }
            // Removes the matching row at the same index from both tables and takes its amount off
            // paid and balance; if the mode has no row, the totals stay unchanged.
            for (int rows = 0; rows < paydtpaid.Rows.Count; rows++)
            {
                if (Convert.ToInt32(paydtpaid.Rows[rows][0]) == paypaymodeid)
                {
                    txtpaypaid.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaypaid.Text) - float.Parse(paydtpaid.Rows[rows][2].ToString())));
                    txtpaybal.Text = cls.decimals(Convert.ToDecimal(float.Parse(txtpaygrandtot.Text) - float.Parse(txtpaypaid.Text)));
                    paydtpaid.Rows.RemoveAt(rows);
                    paydtpaidtmp.Rows.RemoveAt(rows);
                    break;
                }
            }
            txtpayamnt.Text = cls.decimals(0);

        }

        private void btnpayadd_Click(object sender, EventArgs e)
        {
            payadd();
        }

        private void txtpayamnt_Click(object sender, EventArgs e)
        {
            // Clicking starts a new entry and puts the box in replace mode.
            txtpayamnt.Text = "";
            paystss = "0";
        }

        private void rdbname_CheckedChanged(object sender, EventArgs e)
        {
            txtcustsearch.Focus();
        }

        private void btnpayremove_KeyDown(object sender, KeyEventArgs e)
        {
            // Any key pressed while this button has focus removes the current pay mode's payment.
            payremove();
        }

        #endregion

        /////////////////////////////////////////////// Controls Events	/////////////////

        #region controlevents
        private void btnpyes_Click(object sender, EventArgs e)
        {
            // Prints first, then clears the recall, search, return and quotation-print state and
            // reloads the form.
            printsbills();
            panelpaymode.Visible = false;
            panelPRINT.Visible = false;

            // Restores the day and shift ids saved in tmpdayid and tmpshiftid.
            dayid = tmpdayid;
            shiftid = tmpshiftid;
            recallid = 0;
            searchsno = 0;
            searchsale.retruntransid = 0;
            returnid = 0;
            returnid = 0;
            printqtnsts = 0;

            panelpaymode.Visible = false;
            loads();
        }
        private void btnpno_Click(object sender, EventArgs e)
        {
            // Same reset as the Yes button, but without printing.
            panelpaymode.Visible = false;
            panelPRINT.Visible = false;

            dayid = tmpdayid;
            shiftid = tmpshiftid;
            recallid = 0;
            searchsno = 0;
            searchsale.retruntransid = 0;
            returnid = 0;
            returnid = 0;
            printqtnsts = 0;

            panelpaymode.Visible = false;
            loads();
        }
        private void btnpyes_Enter(object sender, EventArgs e)
        {
            // The focused choice turns solid green and the other gets the image background, so
            // only one looks selected.
            btnpyes.BackgroundImage = null;
            btnpyes.BackColor = Color.Green;

            btnpno.BackgroundImage = PointofSale.Properties.Resources.F1u8Hy1;
            btnpno.BackgroundImageLayout = ImageLayout.Stretch;
            btnpno.FlatStyle = FlatStyle.Flat;

        }
        private void btnpno_Enter(object sender, EventArgs e)
        {
            btnpno.BackgroundImage = null;
            btnpno.BackColor = Color.Green;

            btnpyes.BackgroundImage = PointofSale.Properties.Resources.F1u8Hy1;
            btnpyes.BackgroundImageLayout = ImageLayout.Stretch;
            btnpyes.FlatStyle = FlatStyle.Flat;

        }

        private void txtroundoff_Validated(object sender, EventArgs e)
        {
            // Partial entries such as "-" or "-." become zero so the decimal conversion succeeds.
            if (txtroundoff.Text == "" || txtroundoff.Text == "-" || txtroundoff.Text == "." || txtroundoff.Text == "-.")
            {
                txtroundoff.Text = "0";
            }
            txtroundoff.Text = cls.decimals(Convert.ToDecimal(txtroundoff.Text));
            // Example: grandtot 99.60 with round-off 0.40 gives 100.00; a negative round-off of
            // -0.60 gives 99.00.
            txtafterroundoff.Text = cls.decimals(Convert.ToDecimal(grandtot) + Convert.ToDecimal(txtroundoff.Text));
        }

        private void txtroundoff_KeyPress(object sender, KeyPressEventArgs e)
        {
            // A second '.' or '-' clears the box instead of being rejected, and that key then
            // becomes the first character.
            if (txtroundoff.Text.Contains(".") && e.KeyChar == '.')
            {
                txtroundoff.Text = "";
            }
            if (txtroundoff.Text.Contains("-") && e.KeyChar == '-')
            {
                txtroundoff.Text = "";
            }
            // Digits, control keys, '.' and '-' are allowed, so negative round-offs can be typed.
            if (!char.IsControl(e.KeyChar)
               && !char.IsDigit(e.KeyChar)
                 && e.KeyChar != '.' && e.KeyChar != '-')
            {
                e.Handled = true;
            }
        }

        private void txtroundoff_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                txtafterroundoff.Focus();
            }
        }

        private void txtroundoff_Enter(object sender, EventArgs e)
        {
            // The box empties on entry; if it is left empty, Validated sets it back to zero.
            txtroundoff.Text = "";
        }

        private void btndelclose_Click(object sender, EventArgs e)
        {
            // Takes the previously applied delivery amount out of the net total, puts the panel's
            // new total in its place, then lets tmptotalcalc recalculate. Example: net 500
            // including 20 of delivery, with a panel total of 35, gives 480, delivery 35, then the
            // recalculation.
            txtnetamnt.Text = cls.decimals(Convert.ToDecimal(txtnetamnt.Text) - Convert.ToDecimal(txtdeliveryamnt.Text));
            txtdeliveryamnt.Text = txttotdeliveryamnt.Text;
            tmptotalcalc();
            paneldelivery.Visible = false;
        }

        private void btndelok_Click(object sender, EventArgs e)
        {
            // Does exactly what Close does, so either button applies the panel total.
            txtnetamnt.Text = cls.decimals(Convert.ToDecimal(txtnetamnt.Text) - Convert.ToDecimal(txtdeliveryamnt.Text));
            txtdeliveryamnt.Text = txttotdeliveryamnt.Text;
            tmptotalcalc();
            paneldelivery.Visible = false;
        }

        private void txtdelamnt_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Rejects any character other than digits, control keys and a single decimal point.
            if ((!char.IsControl(e.KeyChar)
                && !char.IsDigit(e.KeyChar)
                && e.KeyChar != '.')
                || (e.KeyChar == '.' && txtdelamnt.Text.Contains("."))
                )
            {
                e.Handled = true;
            }
        }
        private void cmbdirectexp_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                txtdelamnt.Focus();
            }
        }
        private void txtdelamnt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btndeladd.Focus();
            }
        }

        private void btndeladd_Click(object sender, EventArgs e)
        {
            // A ledger must be chosen, because the combo starts with no selection.
            if (Convert.ToString(cmbdirectexp.SelectedValue) == "")
            {
                cls.warning_msg("Ledger Cannot be Blank", "");
                cmbdirectexp.Focus();
            }
            else if (float.Parse(txtdelamnt.Text) == 0)
            {
                cls.warning_msg("Amount Cannot be Zero", "");
                txtdelamnt.Focus();
            }
            else
            {
                // The old row count is the index of the new row; the columns are ledger id, name
                // and amount.
                int i = dtdeliverycharges.Rows.Count;
                dtdeliverycharges.Rows.Add();
                dtdeliverycharges.Rows[i][0] = cmbdirectexp.SelectedValue;
                dtdeliverycharges.Rows[i][1] = cmbdirectexp.Text;
                dtdeliverycharges.Rows[i][2] = txtdelamnt.Text;

                // Keeps a running panel total, which Close or OK later move into the delivery
                // amount.
                txttotdeliveryamnt.Text = cls.decimals(Convert.ToDecimal(txttotdeliveryamnt.Text) + Convert.ToDecimal(txtdelamnt.Text));

                // Clears the entry fields for the next charge.
                cmbdirectexp.SelectedIndex = -1;
                txtdelamnt.Text = cls.decimals(0);
                cmbdirectexp.Focus();

            }

        }

        private void txtdelamnt_Validated(object sender, EventArgs e)
        {
            if (txtdelamnt.Text == "." || txtdelamnt.Text == "")
            {
                txtdelamnt.Text = cls.decimals(0);
            }
            txtdelamnt.Text = cls.decimals(Convert.ToDecimal(txtdelamnt.Text));
        }
        private void Griddelivery_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Remembers the clicked row for Delete; a header click gives -1, which the bounds
            // check rejects.
            delcellrow = e.RowIndex;
        }

        private void Griddelivery_KeyDown(object sender, KeyEventArgs e)
        {
            if (Griddelivery.Rows.Count > 0)
            {
                // Delete removes that charge and takes its amount off the panel total.
                if (e.KeyCode == Keys.Delete && delcellrow >= 0 && delcellrow < dtdeliverycharges.Rows.Count)
                {
                    txttotdeliveryamnt.Text = cls.decimals(Convert.ToDecimal(txttotdeliveryamnt.Text) - Convert.ToDecimal(dtdeliverycharges.Rows[delcellrow][2]));
                    dtdeliverycharges.Rows.RemoveAt(delcellrow);

                }
            }
        }

        private void txtdeliveryamnt_Click(object sender, EventArgs e)
        {
            DataTable dtbillsundry = new DataTable();
            // Reloads the sale-side bill sundry ledgers each time the panel opens.
            qry = "select id,name from Tbl_billsundrymaster where Sale_purchase='Sale'";
            dtbillsundry = dl.dts(qry);
            cmbdirectexp.DataSource = dtbillsundry;
            cmbdirectexp.DisplayMember = "name";
            cmbdirectexp.ValueMember = "id";
            // Starts with no selection, so the user must pick a ledger explicitly.
            cmbdirectexp.SelectedIndex = -1;


            paneldelivery.Visible = true;
            cmbdirectexp.Focus();
        }
        #endregion
    }//class_end
}//namespace_end
