/*
 * Handles discounts, holds and recall on the Home sales form, all working on the shared dttrans
 * table, whose numbered columns carry each bill line. Function keys and buttons open modal dialogs
 * (itemdisc, Billdisc, Qtypriceset, Holdmsg, Recall) and then read static fields on those dialog
 * classes, such as sts, discper and discamnt, before rewriting line columns and calling totalcalc
 * or tmptotalcalc. A bill discount is applied in two steps: discreverse first clears every line
 * discount, then discchange spreads the bill amount. Holding writes the current lines to
 * Holdbilldetails and Billholdmaster through SQL built as strings, and recall reads them back into
 * dttrans by recallid. The selectedrow, recallid, usersts and adminid fields carry state between
 * these calls.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.IO.Ports;
using System.Management;

using PointofSale.DAL;

using PointofSale;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        /// <summary>
        /// Doubles each single quote so the text can sit inside a quoted SQL literal; for example,
        /// Joe's becomes Joe''s, and null gives an empty string.
        /// </summary>
        private static string escapesql(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Routes function keys: F10 product search, F12 settle, F9 customer creation, F8 delete
        /// line, F7 bill discount, F6 line discount, F4 hold, F3 recall, F5 return toggle, F1
        /// quantity and F2 price. F9, F7, F6 and F2 call privilages with a code and stop when
        /// usersts is then "NO". Unlike the buttons, the keys offer no password fallback.
        /// </summary>
        private void Home_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F10)
            {
                productsearchform();
            }
            else if (e.KeyCode == Keys.F12)
            {
                settle();
            }
            else if (e.KeyCode == Keys.F9)
            {
                privilages(4);
                if (usersts == "NO")
                {
                    return;
                }
                Form cust = new Customercreation();
                cust.ShowDialog();
                cust.Close();               
            }
            else if (e.KeyCode == Keys.F8)
            {
                // Removes the highlighted line only when selectedrow points inside the grid; -1
                // means no line is selected.
                if (selectedrow != -1 && selectedrow < Gridtrans.Rows.Count)
                {
                    dttrans.Rows.RemoveAt(selectedrow);
                    loadgrid();
                }
                // Clears the static line-discount values left on itemdisc by the last item
                // discount dialog.
                itemdisc.discper = 0;
                itemdisc.discamnt = 0;
                // Once the last line is gone, the bill discount is reset on the Billdisc statics,
                // the billdiscper field and both text boxes, so the next bill starts without one.
                if (Gridtrans.Rows.Count == 0)
                {
                    Billdisc.discamnt = 0;
                    Billdisc.discper = 0;
                    billdiscper = Billdisc.discper;
                    txtbilldiscper.Text = Convert.ToString(billdiscper);
                    txtbilldiscamnt.Text = cls.decimals(0);
                }
                totalcalc();
                txtitemsearch.Focus();               
            }
            else if (e.KeyCode == Keys.F7)
            {
                // A zero or negative rounded total skips the discount dialog; float.Parse needs
                // the text box to hold a number.
                if (float.Parse(txtafterroundoff.Text) <= 0)
                {
                    txtitemsearch.Focus();
                }
                else if (dttrans.Rows.Count == 0)
                {
                    Warning.txt = "No Transaction";
                    Form war = new Warning();
                    war.ShowDialog();
                    war.Close();
                }
                else
                {
                    privilages(3);
                    if (usersts == "NO")
                    {
                        return;
                    }
                    billdisc();
                }
            }
            else if (e.KeyCode == Keys.F6)
            {
                if (dttrans.Rows.Count == 0)
                {
                    Warning.txt = "No Transaction";
                    Form war = new Warning();
                    war.ShowDialog();
                    war.Close();
                }
                else if (selectedrow < 0 || selectedrow >= dttrans.Rows.Count || float.Parse(dttrans.Rows[selectedrow][11].ToString()) <= 0)
                {
                    txtitemsearch.Focus();
                }
                else
                {
                    privilages(2);
                    if (usersts == "NO")
                    {
                        return;
                    }
                    // itemdisc gets column 15 plus column 10 of the selected line as its current
                    // amount.
                    itemdisc.curamnt = (float.Parse(dttrans.Rows[selectedrow][15].ToString()) + float.Parse(dttrans.Rows[selectedrow][10].ToString()));
                    Form itmdisc = new itemdisc();
                    itmdisc.ShowDialog();
                    itmdisc.Close();                
                    // An sts of 1 means the dialog was confirmed; when both values are set, the
                    // percentage takes priority over the amount.
                    if (itemdisc.sts == 1)
                    {
                        if (itemdisc.discper != 0)
                        {                        
                            dttrans.Rows[selectedrow][9] = itemdisc.discper;
                        }
                        else if (itemdisc.discamnt != 0)
                        {
                            // An amount is turned into a percentage of column 8 after removing the
                            // column 12 tax rate. For example, an amount of 21 at rate 5 with
                            // column 8 at 200 gives 21*100/105 = 20, then 20/200*100 = 10 percent.
                            dttrans.Rows[selectedrow][9] = (itemdisc.discamnt * 100 / (100 + float.Parse(dttrans.Rows[selectedrow][12].ToString())) / float.Parse(dttrans.Rows[selectedrow][8].ToString())) * 100;
                        }
                        adrmveqty = 0;
                        addremoveqty();
                    }
                }
            }
            else if (e.KeyCode == Keys.F4)
            {
                holds();
            }
            else if (e.KeyCode == Keys.F3)
            {
                // The current recallid is kept because a recallid of 0 after the dialog is treated
                // as no choice, and the kept value is put back.
                int held = recallid;
                Form rec = new Recall();
                rec.ShowDialog();
                rec.Close();
                if (recallid != 0)
                {
                    recall();
                }
                else
                {
                    // Nothing chosen in the list: the bill on screen keeps its recalled hold.
                    recallid = held;
                }
            }
            else if (e.KeyCode == Keys.F5)
            {                
                // returnsts flips between 0 and 1; 1 removes the button's background image and 0
                // restores it.
                if (returnsts == 0)
                {
                    returnsts = 1;
                    btnreturn.BackgroundImage = null;
                }
                else
                {
                    returnsts = 0;
                    btnreturn.BackgroundImage = Properties.Resources.F1u8Hy;
                }
            }
            else if (e.KeyCode == Keys.F1)
            {
                if (Gridtrans.Rows.Count > 0)
                {
                    Qtypriceset.head = "Enter Quantity";
                    Form frmqty = new Qtypriceset();
                    frmqty.ShowDialog();
                    frmqty.Close();
                    // An editqty of 0 is read as no quantity entered, so editqtys runs only for a
                    // nonzero value.
                    if (editqty != 0)
                    {
                        editqtys();
                    }
                }
            }
            else if (e.KeyCode == Keys.F2)
            {
                privilages(1);
                if (usersts == "NO")
                {
                    return;
                }
                if (Gridtrans.Rows.Count > 0)
                {
                    Qtypriceset.head = "Enter Price";
                    Form frmqty = new Qtypriceset();
                    frmqty.ShowDialog();
                    frmqty.Close();
                    // A price of 0 is accepted here; editqtys runs for any value of 0 or more.
                    if (editprice >= 0)
                    {
                        editqtys();
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the selected line after a quantity or price edit. Column 6 takes the quantity
        /// and columns 7, 20 and 26 the price, then the amounts chain from column 8 down to column
        /// 15, columns 27 to 32 get copies, and totals and display are refreshed.
        /// </summary>
        private void editqtys()
        {
            if (Gridtrans.Rows.Count > 0 && selectedrow >= 0 && selectedrow < dttrans.Rows.Count)
            {
                string unitprice, grossamt, unittot;
                string taxprice = "0";
                if (editqty != 0)
                {
                    dttrans.Rows[selectedrow][6] = editqty;
                }
                // The price is applied only while editqty is 0, so a nonzero editqty makes this a
                // quantity edit even when editprice is 0 or more.
                if (editprice >= 0 && editqty == 0)
                {
                    dttrans.Rows[selectedrow][7] = cls.decimals(Convert.ToDecimal(editprice));
                    // With tax-inclusive prices, the entered price has its tax taken out for
                    // columns 7 and 20 and is kept as entered in column 26; 105 at a column 12
                    // rate of 5 gives 100 and 105. Otherwise column 26 adds the tax, so 100 gives
                    // 105.
                    if (checkvatincl.Checked == true)
                    {
                        dttrans.Rows[selectedrow][7] = cls.decimals(Convert.ToDecimal(editprice) * 100 / (Convert.ToDecimal(dttrans.Rows[selectedrow][12]) + 100));
                        dttrans.Rows[selectedrow][20] = string.Format("{0:N6}", (Convert.ToDecimal(editprice) * 100 / (Convert.ToDecimal(dttrans.Rows[selectedrow][12]) + 100)));
                        dttrans.Rows[selectedrow][26] = cls.decimals(Convert.ToDecimal(editprice));
                    } 
                    else
                    {
                        dttrans.Rows[selectedrow][20] = cls.decimals(Convert.ToDecimal(editprice));
                        dttrans.Rows[selectedrow][26] = cls.decimals(Convert.ToDecimal(editprice) * (Convert.ToDecimal(dttrans.Rows[selectedrow][12]) + 100) / 100);
                    }
                }
                // Column 8 is quantity times column 20, for example 3 × 100 = 300; unitprice holds
                // the same product to six places for the steps below.
                dttrans.Rows[selectedrow][8] = cls.decimals(Convert.ToDecimal(dttrans.Rows[selectedrow][6]) * Convert.ToDecimal(dttrans.Rows[selectedrow][20]));
                unitprice = string.Format("{0:N6}", (Convert.ToDecimal(dttrans.Rows[selectedrow][6]) * Convert.ToDecimal(dttrans.Rows[selectedrow][20])));

                // While a bill discount is shown, the line keeps its old discount amount and its
                // percentage is recomputed against the new gross; a column 10 of 30 over 300 gives
                // 10.
                if (float.Parse(txtbilldiscamnt.Text) != 0 && float.Parse(dttrans.Rows[selectedrow][8].ToString()) != 0)
                {
                    dttrans.Rows[selectedrow][9] = (Convert.ToDecimal(dttrans.Rows[selectedrow][10]) / Convert.ToDecimal(unitprice)) * 100;

                }
                // Discount, net, tax and total follow from column 9. For example, 300 at 10
                // percent gives 30 off and 270 net, 5 percent tax on that is 13.5, and the total
                // is 283.5.
                dttrans.Rows[selectedrow][10] = cls.decimals(Convert.ToDecimal(unitprice) * Convert.ToDecimal(dttrans.Rows[selectedrow][9]) / 100);
                grossamt = string.Format("{0:N6}", (Convert.ToDecimal(unitprice) * Convert.ToDecimal(dttrans.Rows[selectedrow][9]) / 100));
                dttrans.Rows[selectedrow][11] = cls.decimals(Convert.ToDecimal(unitprice) - Convert.ToDecimal(dttrans.Rows[selectedrow][10]));
                unittot = string.Format("{0:N6}", (Convert.ToDecimal(unitprice) - Convert.ToDecimal(dttrans.Rows[selectedrow][10])));
                dttrans.Rows[selectedrow][14] = cls.decimals(Convert.ToDecimal(unittot) * Convert.ToDecimal(dttrans.Rows[selectedrow][12].ToString().Replace("@", "").Replace("%", "")) / 100);
                taxprice = string.Format("{0:N6}", (Convert.ToDecimal(unittot) * Convert.ToDecimal(dttrans.Rows[selectedrow][12]) / 100));
                dttrans.Rows[selectedrow][15] = cls.decimals(Convert.ToDecimal(unittot) + Convert.ToDecimal(taxprice));
                dttrans.Rows[selectedrow][16] = cls.decimals(Convert.ToDecimal(dttrans.Rows[selectedrow][7]));
                // Columns 27 to 32 mirror columns 6, 8, 10, 11, 14 and 15; discreverse and recall
                // copy them the same way.
                dttrans.Rows[selectedrow][27] = dttrans.Rows[selectedrow][6];
                dttrans.Rows[selectedrow][28] = dttrans.Rows[selectedrow][8];
                dttrans.Rows[selectedrow][29] = dttrans.Rows[selectedrow][10];
                dttrans.Rows[selectedrow][30] = dttrans.Rows[selectedrow][11];
                dttrans.Rows[selectedrow][31] = dttrans.Rows[selectedrow][14];
                dttrans.Rows[selectedrow][32] = dttrans.Rows[selectedrow][15];
                
                tmprowcnt = selectedrow;
                totalcalc();
                display(selectedrow);
            }
        }
        /// <summary>
        /// Spreads the bill discount over the lines by tax group and updates the tax, net value,
        /// net amount and round-off boxes. Lines with VATid "1" or "2" and a positive Net Amount1
        /// form two groups, and each group's share of the discount matches its share of the total
        /// Net Amount1.
        /// </summary>
        private void discchange()
        {
            billdiscamnt = 0;
            double Vatamnt1 = dttrans.AsEnumerable()
                          .Where(r => r.Field<string>("VATid") == "1" && r.Field<float>("Net Amount1") > 0)
                          .Sum(c => c.Field<float>("Net Amount1"));
            double Vatamnt2 = dttrans.AsEnumerable()
                          .Where(r => r.Field<string>("VATid") == "2" && r.Field<float>("Net Amount1") > 0)
                          .Sum(c => c.Field<float>("Net Amount1"));
            vatamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("VAT Amt1"));
            netval = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Value1"));
            double netamount = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Amount1"));
            // Worked case: net 1000, group 2 at 630, group 1 at 370 and a discount of 100 give
            // shares of 63 and 37. bdiscamount is then 63*100/105 + 37 = 97, tax drops by 3, the
            // net value box shows netval less 97, and the net amount is 900.
            Vatamnt2 = (Vatamnt2 / netamount) * float.Parse(txtbilldiscamnt.Text);
            Vatamnt1 = (Vatamnt1 / netamount) * float.Parse(txtbilldiscamnt.Text);
            bdiscamount = (float)((Vatamnt2 * 100 / 105) + Vatamnt1);
            Vatamnt2 = Vatamnt2 - (Vatamnt2 * 100 / 105);
            vatamnt = vatamnt - (float)Vatamnt2;
            netamount = netamount - float.Parse(txtbilldiscamnt.Text);
            txtvatamnt.Text = cls.decimals(Convert.ToDecimal(vatamnt));
            txtnetvalue.Text = cls.decimals(Convert.ToDecimal(netval- bdiscamount));
            txtnetamnt.Text = cls.decimals(Convert.ToDecimal(netamount));

            // When the discount was given as a percentage, the amount box is rewritten with
            // bdiscamount, which is 97 rather than 100 in the case above.
            if (float.Parse(txtbilldiscper.Text) != 0)
            {
                txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(bdiscamount));
            }
            // Round-off looks only at the last digit of the net amount text. For 12.47, the first
            // decimal gives 0.4; the last digit 7 is 5 or more, so it becomes 0.5 and round-off is
            // 0.5 - 0.47 = 0.03. For 12.43, round-off is 0.4 - 0.43 = -0.03.
            if (roundoff.Contains("Enable"))
            {
                string[] netampnt = new string[2];
                netampnt = txtnetamnt.Text.Split('.');
                string decimalpart;
                string intpart;

                intpart = netampnt[0];
                decimalpart = "0." + netampnt[1];
                string trim5 = decimalpart.ToString().Substring(0, 3);
                int tmp = decimalpart.ToString().Length;

                string tmpdec = decimalpart.ToString().Substring(decimalpart.ToString().Length - 1, 1);
                decimal decamt = 0;
                if (float.Parse(tmpdec) >= 5)
                {
                    decamt = Convert.ToDecimal(trim5) + Convert.ToDecimal("0.1");
                }
                else
                {
                    decamt = Convert.ToDecimal(trim5);
                }
                txtroundoff.Text = cls.decimals(Convert.ToDecimal(decamt) - Convert.ToDecimal(decimalpart));
            }
            else
            {
                txtroundoff.Text = cls.decimals(0);
            }
            txtafterroundoff.Text = cls.decimals(Convert.ToDecimal(netamount) + Convert.ToDecimal(txtroundoff.Text));
            txtafterroundoffs = txtafterroundoff.Text;
            // With multidis at 1, the rounded total is pushed to Print.Multimonitor and its
            // received amount is reset to zero.
            if (multidis == 1)
            {
                Print.Multimonitor.received = cls.decimals(0);
                Print.Multimonitor cus = new Print.Multimonitor();
                Print.Multimonitor.total = txtafterroundoff.Text;
                cus.loads();
            }
        }
        /// <summary>
        /// Removes every line discount, not only the bill one. If any Disc Amt1 is above zero, each
        /// line gets column 9 = billdiscper, which was just zeroed, so column 10 becomes 0, column
        /// 11 equals column 8, and tax and total are recomputed on the full amount. When no line
        /// has a discount nothing changes, but totalcalc still runs.
        /// </summary>
        private void discreverse()
        {
            billdiscamnt = 0;
            billdiscper = 0;
            float discamt = dttrans.AsEnumerable().Sum(c => c.Field<float>("Disc Amt1"));
            if (discamt > 0)
            {
                // The loop runs over the grid's row count, so it relies on Gridtrans having as
                // many rows as dttrans.
                for (int i = 0; i < Gridtrans.Rows.Count; i++)
                {
                    dttrans.Rows[i][9] = billdiscper;
                    dttrans.Rows[i][10] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][8]) * Convert.ToDecimal(dttrans.Rows[i][9]) / 100);
                    billdiscamnt = billdiscamnt + float.Parse(dttrans.Rows[i][10].ToString());
                    dttrans.Rows[i][11] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][8]) - Convert.ToDecimal(dttrans.Rows[i][10]));
                    dttrans.Rows[i][14] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][11]) * Convert.ToDecimal(dttrans.Rows[i][12]) / 100);
                    dttrans.Rows[i][15] = cls.decimals(Convert.ToDecimal(dttrans.Rows[i][11]) + Convert.ToDecimal(dttrans.Rows[i][14]));
                    dttrans.Rows[i][27] = dttrans.Rows[i][6];
                    dttrans.Rows[i][28] = dttrans.Rows[i][8];
                    dttrans.Rows[i][29] = dttrans.Rows[i][10];
                    dttrans.Rows[i][30] = dttrans.Rows[i][11];
                    dttrans.Rows[i][31] = dttrans.Rows[i][14];
                    dttrans.Rows[i][32] = dttrans.Rows[i][15];
                }
            }
            totalcalc();
        }
        /// <summary>
        /// Bill discount button, active only when the rounded total is positive. When privilages(3)
        /// leaves usersts at "NO", the password dialog can still let it through if adminid then
        /// equals 2.
        /// </summary>
        private void btnbilldisc_Click(object sender, EventArgs e)
        {
            if (float.Parse(txtafterroundoff.Text) > 0)
            {
                if (dttrans.Rows.Count == 0)
                {
                    Warning.txt = "No Transaction";
                    Form war = new Warning();
                    war.ShowDialog();
                    war.Close();
                    return;
                }
                privilages(3);
                if (usersts == "NO")
                {
                    Form frmpass = new qtnpassword();
                    frmpass.ShowDialog();
                    frmpass.Close();
                    if (adminid != 2)
                    {
                        txtitemsearch.Focus();
                        return;
                    }
                }
                // After the discount is applied, the last line becomes selected and the discount
                // and total are sent to the serial display.
                billdisc();
                if (dttrans.Rows.Count > 0)
                {
                    selectedrow = dttrans.Rows.Count - 1;
                    displaydisc();
                }
            }
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Writes the bill discount and the rounded total to a serial display, but only when
        /// comport is set.
        /// </summary>
        private void displaydisc()
        {
            try
            {
                if (comport.Trim() != "")
                {
                    System.IO.Ports.SerialPort port = new System.IO.Ports.SerialPort();
                    // The port is picked by the first digit from 1 to 9, tested in that order,
                    // found anywhere in the setting; a setting holding several digits therefore
                    // picks the lowest of them.
                    if (comport.Trim().Contains("1")) { port.PortName = "COM1"; }
                    else if (comport.Trim().Contains("2")) { port.PortName = "COM2"; }
                    else if (comport.Trim().Contains("3")) { port.PortName = "COM3"; }
                    else if (comport.Trim().Contains("4")) { port.PortName = "COM4"; }
                    else if (comport.Trim().Contains("5")) { port.PortName = "COM5"; }
                    else if (comport.Trim().Contains("6")) { port.PortName = "COM6"; }
                    else if (comport.Trim().Contains("7")) { port.PortName = "COM7"; }
                    else if (comport.Trim().Contains("8")) { port.PortName = "COM8"; }
                    else if (comport.Trim().Contains("9")) { port.PortName = "COM9"; }

                    port.BaudRate = 9600;
                    port.Parity = System.IO.Ports.Parity.None;
                    port.DataBits = 8;
                    port.StopBits = System.IO.Ports.StopBits.One;
                    port.Open();

                    string text = "Disc Amt : " + cls.decimals(Convert.ToDecimal(Billdisc.discamnt));
                    // Character 12 goes out first, then the discount line, then character 13
                    // followed by the total line.
                    port.Write(Convert.ToString((char)12));
                    port.WriteLine(text);  // write changes to port
                    text = "Total : " + txtafterroundoff.Text;
                    port.WriteLine((char)13 + text);  // write changes to port
                    port.Close();
                    port.Dispose();
                    port = null;
                }
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Opens Billdisc with netamnt as Billdisc.currentamnt. On sts 1, it clears all discounts
        /// through discreverse, sets the bill discount from the percentage or the amount, and calls
        /// discchange.
        /// </summary>
        private void billdisc()
        {
            Billdisc.currentamnt = netamnt;
            Form bdisc = new Billdisc();
            bdisc.ShowDialog();
            bdisc.Close();
            if (Billdisc.sts == 1)
            {
                discreverse();
                if (Billdisc.discper != 0)
                {
                    billdiscper = Billdisc.discper;
                    txtbilldiscper.Text = Convert.ToString(billdiscper);
                    // Percentage path: a grandtot of 500 at 10 percent gives an amount of 50.
                    txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(grandtot) * Convert.ToDecimal(billdiscper) / 100);
                    discchange();
                }
                else if (Billdisc.discamnt != 0 || (Billdisc.discamnt == 0 && Billdisc.discper == 0))
                {
                    txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(Billdisc.discamnt));
                    billdiscper = (float)(Convert.ToDecimal(txtbilldiscamnt.Text) / Convert.ToDecimal(grandtot)) * 100;
                    txtbilldiscper.Text = string.Format("{0:N6}", billdiscper);
                    discchange();
                }
            }
        }
        private void btnitemdisc_Click(object sender, EventArgs e)
        {
            if (dttrans.Rows.Count == 0)
            {
                Warning.txt = "No Transaction";
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
            }
            else
            {
                if (dttrans.Rows.Count - 1 < selectedrow || selectedrow == -1)
                {
                    selectedrow = 0;
                }
                if (float.Parse(dttrans.Rows[selectedrow][11].ToString()) > 0)
                {              
                    privilages(2);
                    if (usersts == "NO")
                    {
                        Form frmpass = new qtnpassword();
                        frmpass.ShowDialog();
                        frmpass.Close();
                        if (adminid != 2)
                        {
                            txtitemsearch.Focus();
                            return;
                        }
                    }
                    itemdisc.curamnt = (float.Parse(dttrans.Rows[selectedrow][15].ToString()) + float.Parse(dttrans.Rows[selectedrow][10].ToString()));
                    Form itmdisc = new itemdisc();
                    itmdisc.ShowDialog();
                    itmdisc.Close();
                    if (itemdisc.sts == 1)
                    {
                        if (itemdisc.discper != 0)
                        {
                            dttrans.Rows[selectedrow][9] = itemdisc.discper;
                        }
                        else if (itemdisc.discamnt != 0 || Convert.ToDecimal(dttrans.Rows[selectedrow][10].ToString()) != 0)
                        {
                            dttrans.Rows[selectedrow][9] = (itemdisc.discamnt * 100 / (100 + float.Parse(dttrans.Rows[selectedrow][12].ToString())) / float.Parse(dttrans.Rows[selectedrow][8].ToString())) * 100;
                        }
                        adrmveqty = 0;
                        addremoveqty();
                    }
                    // Selection then moves to the last line, not the discounted one.
                    if (dttrans.Rows.Count > 0)
                    {
                        selectedrow = dttrans.Rows.Count - 1;
                        display(selectedrow);
                    }
                }
                txtitemsearch.Focus();
            }
        }
        /// <summary>
        /// Hold button: needs at least one line, and either privilages(12) or a password that sets
        /// adminid to 2.
        /// </summary>
        private void btnhold_Click(object sender, EventArgs e)
        {
            if (dttrans.Rows.Count == 0)
            {
                Warning.txt = "No Transaction";
                Form war = new Warning();
                war.ShowDialog();
                war.Close();
            }
            else
            {                
                privilages(12);
                if (usersts == "NO")
                {
                    Form frmpass = new qtnpassword();
                    frmpass.ShowDialog();
                    frmpass.Close();
                    if (adminid != 2)
                    {
                        txtitemsearch.Focus();
                        return;
                    }
                }
                holds();
                txtitemsearch.Focus();
            }
        }
        /// <summary>
        /// Saves the bill as a hold. A new bill (recallid 0) goes through the Holdmsg dialog and is
        /// saved only if Holdmsg.holdsts is 1 afterwards. A recalled bill reuses its stored
        /// message, has its old header and lines deleted, and is saved again with holdsts forced to
        /// 1, so it gets a new transid.
        /// </summary>
        private void holds()
        {
            if (recallid == 0)
            {
                Holdmsg.holdsts = 0;
                holdmsg = "";
                Form frmhold = new Holdmsg();
                frmhold.ShowDialog();
                frmhold.Close();
            }
            else
            {
                qry = "select  msg from Holdbilldetails where transid='" + recallid + "'";
                holdmsg = dl.excScalar(qry);
                qry = "delete from Billholdmaster where transid='" + recallid + "'";
                dl.excQry(qry);
                qry = "delete from Holdbilldetails where transid='" + recallid + "'";
                dl.excQry(qry);
                Holdmsg.holdsts = 1;
            }
            if (Holdmsg.holdsts == 1)
            {
                // The header stores the customer, amounts, both bill discount boxes, the message,
                // the user and the location, with the current time written twice as MM/dd/yyyy
                // H:mm:ss.
                qry = "insert into Holdbilldetails values ('" + customerid + "','" + DateTime.Now.ToString("MM/dd/yyyy H:mm:ss") + "','" + amount + "','" + float.Parse(txtbilldiscper.Text) + "','" + float.Parse(txtbilldiscamnt.Text) + "','" + netval + "','" + vatamnt + "','" + netamnt + "','" + escapesql(holdmsg) + "','" + userid + "','" + DateTime.Now.ToString("MM/dd/yyyy H:mm:ss") + "','" + location + "')";
                dl.excQry(qry);
                // The new header's id is read back as the highest transid in the table, or 0 when
                // the table is empty.
                qry = "select isnull(max(transid),0) from Holdbilldetails";
                int tmpcnt = dl.intscalar(qry);
                // Writes one Billholdmaster row per line, keyed by that id. Commas are removed
                // from the formatted columns 7, 8 and 11, and text columns 3, 23 and 24 are
                // quote-escaped.
                for (int j = 0; j < dttrans.Rows.Count; j++)
                {
                    qry = "insert into Billholdmaster values ('" + tmpcnt + "','" + dttrans.Rows[j][2] + "','" + escapesql(Convert.ToString(dttrans.Rows[j][3])) + "','" + dttrans.Rows[j][5] + "','" + dttrans.Rows[j][6] + "' ,'" +
                    dttrans.Rows[j][7].ToString().Replace(",", "") + "','" + dttrans.Rows[j][8].ToString().Replace(",", "") + "','" + dttrans.Rows[j][9] + "','" + dttrans.Rows[j][10] + "','" + dttrans.Rows[j][11].ToString().Replace(",", "") + "','" + dttrans.Rows[j][13] + "','" + dttrans.Rows[j][14] + "','" + dttrans.Rows[j][15] + "','" + dttrans.Rows[j][21] + "','" + dttrans.Rows[j][22] + "','" + escapesql(Convert.ToString(dttrans.Rows[j][23])) + "','" + escapesql(Convert.ToString(dttrans.Rows[j][24])) + "','" + dttrans.Rows[j][25] + "')";
                    dl.excQry(qry);
                }
                // loads runs only when the hold was written, not when the Holdmsg dialog ends with
                // holdsts 0.
                loads();
            }
        }
        /// <summary>
        /// Same as F3: if the Recall dialog leaves recallid at 0, the previous recallid is
        /// restored.
        /// </summary>
        private void btnrecall_Click(object sender, EventArgs e)
        {
            int held = recallid;
            Form rec = new Recall();
            rec.ShowDialog();
            rec.Close();
            if (recallid != 0)
            {
                recall();
            }
            else
            {
                // Nothing chosen in the list: the bill on screen keeps its recalled hold.
                recallid = held;
            }
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Replaces the bill with the hold numbered recallid. The header and lines are joined with
        /// the item, account, unit and tax tables; the first row sets the bill discount and
        /// customer, and each row becomes a dttrans line. An id with no rows leaves the bill empty
        /// and the customer boxes as they were.
        /// </summary>
        private void recall()
        {
            dttrans.Rows.Clear();
            qry = "select a.customer,ac.name ,a.amount,a.discper,a.discamnt,a.taxable,a.taxamnt,a.netamnt ,b.item,im.Name ,im.Code,b.unitid ,unt.unitSymbol ,b.qty,b.price,b.amount,b.discper,b.discamnt ,b.taxable,tax.Value  , b.vatid,b.vatamnt,b.netamnt,b.product,b.sprice,b.barcode,b.arabic,b.margin  from Holdbilldetails as a join Billholdmaster as b on a.Transid =b.transid left join tbl_item_master as im on b.item =im.Id left join tblAccounts as ac on a.customer=ac.id left join tbl_unit as unt on b.unitid =unt.UnitId left join tbl_tax_master as tax on b.vatid =tax.Id where a.transid='" + recallid + "'  ";
            dt = dl.dts(qry);
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                if (j == 0)
                {
                    billdiscper = float.Parse(dt.Rows[j][3].ToString());
                    txtbilldiscper.Text = Convert.ToString(billdiscper);
                    billdiscamnt = float.Parse(dt.Rows[j][4].ToString());
                    txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(billdiscamnt));
                    txtcustomer.Text = dt.Rows[j][1].ToString();
                    customerid = Convert.ToInt32(dt.Rows[j][0].ToString());
                }
                // Query fields map to columns: item name to 1, item id to 2, code to 3, unit
                // symbol to 4, unit id to 5, qty to 6, price to 7, 16 and 20, amount to 8, and
                // discount percent and amount to 9 and 10. Taxable goes to 11, tax value to 12,
                // vatid to 13, vat and net amounts to 14 and 15, and product, sprice, barcode,
                // arabic and margin to 21 through 25.
                dttrans.Rows.Add();
                dttrans.Rows[j][0] = j + 1;
                dttrans.Rows[j][1] = dt.Rows[j][9].ToString();
                dttrans.Rows[j][2] = dt.Rows[j][8].ToString();
                dttrans.Rows[j][3] = dt.Rows[j][10].ToString();
                dttrans.Rows[j][4] = dt.Rows[j][12].ToString();
                dttrans.Rows[j][5] = dt.Rows[j][11].ToString();
                dttrans.Rows[j][6] = dt.Rows[j][13].ToString();
                dttrans.Rows[j][7] = cls.decimals(Convert.ToDecimal(dt.Rows[j][14].ToString()));
                dttrans.Rows[j][8] = cls.decimals(Convert.ToDecimal(dt.Rows[j][15].ToString()));
                dttrans.Rows[j][9] = dt.Rows[j][16].ToString();
                dttrans.Rows[j][10] = cls.decimals(Convert.ToDecimal(dt.Rows[j][17].ToString()));
                dttrans.Rows[j][11] = cls.decimals(Convert.ToDecimal(dt.Rows[j][18].ToString()));
                dttrans.Rows[j][12] = dt.Rows[j][19].ToString();
                dttrans.Rows[j][13] = dt.Rows[j][20].ToString();
                dttrans.Rows[j][14] = cls.decimals(Convert.ToDecimal(dt.Rows[j][21].ToString()));
                dttrans.Rows[j][15] = cls.decimals(Convert.ToDecimal(dt.Rows[j][22].ToString()));
                dttrans.Rows[j][16] = cls.decimals(Convert.ToDecimal(dt.Rows[j][14].ToString()));
                dttrans.Rows[j][17] = "";
                dttrans.Rows[j][18] = "";
                dttrans.Rows[j][19] = "";
                dttrans.Rows[j][20] = cls.decimals(Convert.ToDecimal(dt.Rows[j][14].ToString()));
                dttrans.Rows[j][21] = dt.Rows[j][23].ToString();
                dttrans.Rows[j][22] = dt.Rows[j][24].ToString();
                dttrans.Rows[j][23] = dt.Rows[j][25].ToString();
                dttrans.Rows[j][24] = dt.Rows[j][26].ToString();
                dttrans.Rows[j][25] = dt.Rows[j][27].ToString();
                // Column 26 is the price with tax added; 100 at a tax value of 5 gives 105.
                dttrans.Rows[j][26] = cls.decimals(Convert.ToDecimal(Convert.ToDouble(dt.Rows[j][14].ToString()) * (Convert.ToDouble(100 + Convert.ToDouble(dt.Rows[j][19].ToString())) / 100)));
                dttrans.Rows[j][27] = dttrans.Rows[j][6];
                dttrans.Rows[j][28] = dttrans.Rows[j][8];
                dttrans.Rows[j][29] = dttrans.Rows[j][10];
                dttrans.Rows[j][30] = dttrans.Rows[j][11];
                dttrans.Rows[j][31] = dttrans.Rows[j][14];
                dttrans.Rows[j][32] = dttrans.Rows[j][15];
            }
            // After a recall, the totals are refreshed with tmptotalcalc rather than totalcalc.
            tmptotalcalc();
        }

        /// <summary>
        /// Filters the customer list as the user types. With rdbname checked, it matches a name
        /// prefix over accounts that are customers or have listcustvend 'True'. Otherwise it
        /// matches a custdetails code prefix over customers. Inactive accounts are left out either
        /// way.
        /// </summary>
        private void txtcustsearch_TextChanged(object sender, EventArgs e)
        {
            if (rdbname.Checked == true)
            {
                qry = "select id,name from tblAccounts where (name like '" + escapesql(txtcustsearch.Text) + "%')  and (cust_vend='Customer' or listcustvend='True') and status!='Inactive' ORDER BY NAME";
                dt = dl.dts(qry);
                listitem.DataSource = dt;
                listitem.ValueMember = "id";
                listitem.DisplayMember = "name";  
            }
            else
            {
                qry = "select a.id,b.code from tblAccounts as a join custdetails as b on a.id=b.custid where b.Code like '" + escapesql(txtcustsearch.Text) + "%' and cust_vend='Customer' and status!='Inactive' ORDER BY b.code";
                dt = dl.dts(qry);
                listitem.DataSource = dt;
                listitem.ValueMember = "id";
                listitem.DisplayMember = "Code";
            }
            listitem.Visible = true;
            // The query still runs for empty text, which matches every account, but the list is
            // then hidden.
            if (txtcustsearch.Text == "")
            {
                listitem.Visible = false;
            }
        }
    }
}
