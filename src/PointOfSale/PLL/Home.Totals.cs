/*
 * Keeps the sale lines in dttrans and the totals on the Home screen in step. Buttons change a
 * line's quantity, price or presence. Each change rewrites the derived money columns of that row
 * and then calls totalcalc. totalcalc sums the table columns into the total boxes, applies the
 * optional round-off and runs margincalc for the row whose index is left in tmprowcnt.
 * tmptotalcalc and tmpmargincalc do the same job but add the delivery amount and recompute the
 * margin and landing cost of every row. Several shared fields carry results between calls and are
 * read right after the call that sets them: selectedrow, tmprowcnt, adrmveqty, editqty, editprice,
 * negstk, totretsts and tagpricests.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Media;
using System.Net.Sockets;
using System.Management;
using System.Resources;
using System.Linq;
using PointofSale.PLL;
using PointofSale.BLL;
namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        /// <summary>
        /// Recomputes the margin (column 25) and landing cost (column 33) for every line, then
        /// rebuilds totmarginamnt and totallandingcost by adding up these per-row results in the
        /// loop.
        /// </summary>
        void tmpmargincalc()
        {
            totmarginamnt = 0;
            decimal bqty, totqty, conv, convs, qty, tot;
            // tot2 is declared outside the loop, so after the loop it still holds the landing cost
            // of the last row that had a positive quantity, or 0 if there was none. The LND COST
            // label uses that value.
            decimal tot2 = 0;
            int tax1;
            totallandingcost = 0;
            int convunitid;
            for (int i = 0; i < dttrans.Rows.Count; i++)
            {
                // Rows with zero or negative quantity in column 6, such as return lines, are not
                // costed. The else branch zeroes their margin and cost.
                if (Convert.ToDecimal(dttrans.Rows[i][6]) > 0)
                {
                    // Sums the purchased sub-unit quantity and main quantity of this item over all
                    // purchases dated on or before the selected date. The item id goes through
                    // sqlesc before it is placed in the quoted literal.
                    qry = "select  ISNULL( SUM(cast( sub_qty     as float)),0) from Tbl_purchasemaster where   item_id ='" + sqlesc(dttrans.Rows[i][2]) + "' and invoice_date <= '" + todaydatepicker.Value.ToString("MM/dd/yyyy") + "'";
                    totqty = Convert.ToDecimal(dl.excScalar(qry));
                    qry = "select  ISNULL( SUM(cast( mainqty     as float)),0) from Tbl_purchasemaster where   item_id ='" + sqlesc(dttrans.Rows[i][2]) + "' and invoice_date <= '" + todaydatepicker.Value.ToString("MM/dd/yyyy") + "'";
                    bqty = Convert.ToDecimal(dl.excScalar(qry));
                    convunitid = cls.baseunit(Convert.ToInt32(dttrans.Rows[i][2]));
                    // The ratio of the two sums is used as the cost rate. It is only taken when
                    // both sums are nonzero, which avoids a division by zero for items with no
                    // purchase history.
                    if (bqty != 0 && totqty != 0)
                    {
                        convs = totqty / bqty;
                    }
                    else
                    {
                        convs = 0;
                    }
                    // With no usable purchase ratio, the rate falls back to calcunitprice for the
                    // item's base unit. This is the same value conv gets on the next line.
                    if (convs == 0)
                    {
                        convs = Convert.ToDecimal(cls.calcunitprice(convunitid, Convert.ToInt32(dttrans.Rows[i][2]), "", 0, "P", ""));
                    }
                    conv = Convert.ToDecimal(cls.calcunitprice(convunitid, Convert.ToInt32(dttrans.Rows[i][2]), "", 0, "P", ""));
                    // Both rates are divided by the base value of one base unit, so they are
                    // expressed per base unit before they are multiplied by qty.
                    convs = convs / Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[i][2]), 1, convunitid)) * 1;
                    // qty is the base value of the line's quantity in the line's unit (column 5),
                    // multiplied again by the quantity in column 6.
                    qty = Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[i][2]), float.Parse(dttrans.Rows[i][6].ToString()), Convert.ToInt32(dttrans.Rows[i][5]))) * Convert.ToDecimal(dttrans.Rows[i][6].ToString());
                    tot = qty * convs;
                    conv = conv / Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[i][2]), 1, convunitid)) * 1;
                    tot2 = qty * conv;
                    // Margin is quantity × column 20 minus the cost tot. For example, a quantity
                    // of 2 at 50 with tot = 70 gives a margin of 30.
                    dttrans.Rows[i][25] = (Convert.ToDecimal(dttrans.Rows[i][6].ToString()) * Convert.ToDecimal(dttrans.Rows[i][20].ToString()) - (tot));
                    totmarginamnt = totmarginamnt + Convert.ToDecimal(dttrans.Rows[i][25]);

                    // Purchase VAT is added to the landing cost only when lndvatsts is 1.
                    // margincalc adds it unconditionally.
                    if (lndvatsts == 1)
                    {
                        qry = "select value from tbl_tax_master where Id =(select purchase_vat  from tbl_item_master where Id='" + sqlesc(dttrans.Rows[i][2]) + "') ";
                        tax1 = dl.intscalar(qry);
                        // tax1 is the whole percentage from tbl_tax_master. For example, tot2 =
                        // 200 with tax1 = 5 gives 200 + 10 = 210.
                        tot2 = tot2 + tot2 * tax1 / 100;
                    }
                    // totallandingcost is a float, so each decimal row cost is narrowed before it
                    // is added.
                    totallandingcost += (float)tot2;
                    dttrans.Rows[i][33] = tot2;
                }
                else
                {
                    // Rows that are not costed get 0 in both columns, so later sums over these
                    // columns still count every row.
                    dttrans.Rows[i][25] = 0;
                    dttrans.Rows[i][33] = 0;
                }
            }
            lndcost.Text = "LND COST : " + cls.decimals(tot2);
            lbltotlnd.Text = "TOTAL LND COST : " + cls.decimals(Convert.ToDecimal(totallandingcost));
        }
        /// <summary>
        /// Recomputes margin and landing cost for the single row at index tmprowcnt, then re-sums
        /// the Cost and Margin columns over the whole table. Callers set tmprowcnt to the edited
        /// row before calling.
        /// </summary>
        void margincalc()
        {
            totmarginamnt = 0;
            decimal bqty, totqty, conv, convs, qty, tot;
            decimal tot2 = 0;
            int tax1;
            int convunitid;
            // If tmprowcnt is out of range, no row is recomputed, but the totals below are still
            // re-summed and the labels refreshed.
            if (dttrans.Rows.Count > tmprowcnt)
            {
                if (Convert.ToDecimal(dttrans.Rows[tmprowcnt][6]) > 0)
                {
                    qry = "select  ISNULL( SUM(cast( sub_qty     as float)),0) from Tbl_purchasemaster where   item_id ='" + sqlesc(dttrans.Rows[tmprowcnt][2]) + "' and invoice_date <= '" + todaydatepicker.Value.ToString("MM/dd/yyyy") + "'";
                    totqty = Convert.ToDecimal(dl.excScalar(qry));
                    qry = "select  ISNULL( SUM(cast( mainqty     as float)),0) from Tbl_purchasemaster where   item_id ='" + sqlesc(dttrans.Rows[tmprowcnt][2]) + "' and invoice_date <= '" + todaydatepicker.Value.ToString("MM/dd/yyyy") + "'";
                    bqty = Convert.ToDecimal(dl.excScalar(qry));
                    convunitid = cls.baseunit(Convert.ToInt32(dttrans.Rows[tmprowcnt][2]));
                    if (bqty != 0 && totqty != 0)
                    {
                        convs = totqty / bqty;
                    }
                    else
                    {
                        convs = 0;
                    }
                    if (convs == 0)
                    {
                        convs = Convert.ToDecimal(cls.calcunitprice(convunitid, Convert.ToInt32(dttrans.Rows[tmprowcnt][2]), "", 0, "P", ""));
                    }
                    conv = Convert.ToDecimal(cls.calcunitprice(convunitid, Convert.ToInt32(dttrans.Rows[tmprowcnt][2]), "", 0, "P", ""));
                    convs = convs / Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[tmprowcnt][2]), 1, convunitid)) * 1;
                    qty = Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[tmprowcnt][2]), float.Parse(dttrans.Rows[tmprowcnt][6].ToString()), Convert.ToInt32(dttrans.Rows[tmprowcnt][5]))) * Convert.ToDecimal(dttrans.Rows[tmprowcnt][6].ToString());
                    tot = qty * convs;
                    conv = conv / Convert.ToDecimal(cls.baseval(Convert.ToInt32(dttrans.Rows[tmprowcnt][2]), 1, convunitid)) * 1;
                    tot2 = qty * conv;
                    dttrans.Rows[tmprowcnt][25] = (Convert.ToDecimal(dttrans.Rows[tmprowcnt][6].ToString()) * Convert.ToDecimal(dttrans.Rows[tmprowcnt][20].ToString()) - (tot));

                    // Unlike tmpmargincalc, this path always adds the purchase VAT, whatever the
                    // value of lndvatsts.
                    qry = "select value from tbl_tax_master where Id =(select purchase_vat  from tbl_item_master where Id='" + sqlesc(dttrans.Rows[tmprowcnt][2]) + "') ";
                    tax1 = dl.intscalar(qry);
                    tot2 = tot2 + tot2 * tax1 / 100;

                    dttrans.Rows[tmprowcnt][33] = tot2;
                }
                else
                {
                    dttrans.Rows[tmprowcnt][25] = 0;
                    dttrans.Rows[tmprowcnt][33] = 0;
                }
            }
            // The totals come from the table columns, not from this call alone. Rows other than
            // tmprowcnt keep the values written by earlier calls, so those values must already be
            // current.
            totallandingcost = dttrans.AsEnumerable().Sum(c => c.Field<float>("Cost"));
            totmarginamnt = dttrans.AsEnumerable().Sum(c => c.Field<decimal>("Margin"));
            // tot2 stays 0 when the row is skipped or out of range, so the label then shows a zero
            // landing cost.
            lndcost.Text = "LND COST : " + cls.decimals(tot2);
            lbltotlnd.Text = "TOTAL LND COST : " + cls.decimals(Convert.ToDecimal(totallandingcost));
        }
        /// <summary>
        /// Sums the line columns into the total boxes, adds the delivery amount, applies round-off
        /// and then recosts all rows through tmpmargincalc.
        /// </summary>
        void tmptotalcalc()
        {
            decimal fqty = 0;
            vatamnt = netamnt = netval = discamnt = amount = totallandingcost = 0;
            fqty = dttrans.AsEnumerable().Sum(c => c.Field<decimal>("Quantity1"));
            amount = dttrans.AsEnumerable().Sum(c => c.Field<float>("Amount1"));            
            netval = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Value1"));
            vatamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("VAT Amt1"));
            netamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Amount1"));
            lblcnt.Text = fqty.ToString() + "Items";
            grandtot = netamnt;           
            // The grand total includes the delivery amount typed into txtdeliveryamnt. totalcalc
            // leaves it out.
            grandtot = netamnt + float.Parse(txtdeliveryamnt.Text);

            txtnetvalue.Text = cls.decimals(Convert.ToDecimal(netval));
            txtnetamnt.Text = cls.decimals(Convert.ToDecimal(grandtot));
            txtvatamnt.Text = cls.decimals(Convert.ToDecimal(vatamnt));
            txtamount.Text = cls.decimals(Convert.ToDecimal(amount));
            // The bill discount amount box is only refreshed from bdiscamount when a bill discount
            // percentage is set.
            if (float.Parse(txtbilldiscper.Text) != 0)
            {
                txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(bdiscamount));
            }
            // When round-off is not enabled, this method does not touch txtroundoff, so the box
            // keeps whatever it already held. totalcalc resets it to 0 instead.
            if (roundoff.Contains("Enable"))
            {
                string[] array = new string[2] { "", "" };
                decimal ronet = 0;
                // Relies on the formatted net amount containing a decimal point. str2 is the
                // fractional part as "0.xx", str3 is its first decimal place and str4 its last
                // digit.
                array = txtnetamnt.Text.Split('.');
                string sts = array[0];
                string str2 = "0." + array[1];
                string str3 = str2.Substring(0, 0 + 3);
                int num3 = str2.ToString().Length;
                string str4 = str2.ToString().Substring(str2.ToString().Length - 1, 1);
                // Example: 125.47 gives str2 0.47, str3 0.4 and last digit 7, so ronet is 0.5 and
                // the round-off is +0.03, for 125.50. With 125.43 the last digit is 3, so ronet is
                // 0.4 and the round-off is -0.03, for 125.40.
                if (float.Parse(str4) >= 5)
                {
                    ronet = Convert.ToDecimal(str3) + Convert.ToDecimal("0.1");
                }
                else
                {
                    ronet = Convert.ToDecimal(str3);
                }
                txtroundoff.Text = cls.decimals(Convert.ToDecimal(ronet) - Convert.ToDecimal(str2));
            }
            // The payable figure is the grand total plus the signed round-off. A copy is kept in
            // txtafterroundoffs for later use.
            txtafterroundoff.Text = cls.decimals(Convert.ToDecimal(grandtot) + Convert.ToDecimal(txtroundoff.Text));
            txtafterroundoffs = txtafterroundoff.Text;
            // Runs after the totals so the landing-cost labels reflect the current lines.
            tmpmargincalc();
            // When the second display is on, the customer-facing total is pushed to
            // Print.Multimonitor with the received amount reset to zero.
            if (multidis == 1)
            {
                Print.Multimonitor.received = Convert.ToString(cls.decimals(0));
                Print.Multimonitor pd1 = new Print.Multimonitor();
                Print.Multimonitor.total = txtafterroundoff.Text;
                pd1.loads();
            }
        }
        /// <summary>
        /// Main totals routine called after every line change. It sums the item columns, shows the
        /// totals, applies or clears round-off and recosts the row at tmprowcnt through margincalc.
        /// </summary>
        void totalcalc()
        {
            
            decimal fqty = 0;
            amount = discamnt = netval = vatamnt = netamnt;
            fqty = dttrans.AsEnumerable().Sum(c => c.Field<decimal>("Quantity1"));
            amount = dttrans.AsEnumerable().Sum(c => c.Field<float>("Amount1"));
            // Unlike tmptotalcalc, this also sums the item discount column. The result feeds
            // discamnt, which settle passes on as the item discount.
            discamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("Disc Amt1"));
            netval = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Value1"));
            vatamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("VAT Amt1"));
            netamnt = dttrans.AsEnumerable().Sum(c => c.Field<float>("Net Amount1"));
           
            lblcnt.Text = fqty.ToString() + "Items";
            // No delivery amount is added here; the grand total is the summed net amount alone.
            grandtot = netamnt;
            txtnetvalue.Text = cls.decimals(Convert.ToDecimal(netval));
            txtnetamnt.Text = cls.decimals(Convert.ToDecimal(grandtot));
            txtvatamnt.Text = cls.decimals(Convert.ToDecimal(vatamnt));
            txtamount.Text = cls.decimals(Convert.ToDecimal(amount));
            if (float.Parse(txtbilldiscper.Text) != 0)
            {
                // When a bill discount percentage is set, the amount box shows the summed line
                // discounts rather than a separately held bill amount.
                txtbilldiscamnt.Text = cls.decimals(Convert.ToDecimal(discamnt));
            }
            if (roundoff.Contains("Enable"))
            {
                string[] array = new string[2] { "", "" };
                decimal ronet = 0;
                array = txtnetamnt.Text.Split('.');
                string sts = array[0];
                string str2 = "0." + array[1];
                string str3 = str2.Substring(0, 0 + 3);
                int num3 = str2.ToString().Length;
                string str4 = str2.ToString().Substring(str2.ToString().Length - 1, 1);
                if (float.Parse(str4) >= 5)
                {
                    ronet = Convert.ToDecimal(str3) + Convert.ToDecimal("0.1");
                }
                else
                {
                    ronet = Convert.ToDecimal(str3);
                }
                txtroundoff.Text = cls.decimals(Convert.ToDecimal(ronet) - Convert.ToDecimal(str2));
            }
            else
            {
                // Clearing the round-off keeps the after-round-off total equal to the grand total
                // when the feature is off.
                txtroundoff.Text = cls.decimals(0);
            }
            txtafterroundoff.Text = cls.decimals(Convert.ToDecimal(grandtot) + Convert.ToDecimal(txtroundoff.Text));
            txtafterroundoffs = txtafterroundoff.Text;
            // margincalc recosts only the row at tmprowcnt, so callers set tmprowcnt first. The
            // other rows keep their stored cost and margin.
            margincalc();
            if (multidis == 1)
            {
                Print.Multimonitor.received = Convert.ToString(cls.decimals(0));
                Print.Multimonitor pd1 = new Print.Multimonitor();
                Print.Multimonitor.total = txtafterroundoff.Text;
                pd1.loads();
            }
        }
        /// <summary>
        /// Reduces the selected line's quantity by one in magnitude. Lines at 1 or -1, or with a
        /// fractional quantity between them, are left unchanged, so a line never drops to zero this
        /// way.
        /// </summary>
        private void btnqtyreduce_Click(object sender, EventArgs e)
        {
            adrmveqty = -1;
            if (dttrans.Rows.Count > 0)
            {
                if (float.Parse(dttrans.Rows[selectedrow][6].ToString()) > 1 || float.Parse(dttrans.Rows[selectedrow][6].ToString()) < -1)
                {
                    addremoveqty();
                }
            }
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Applies adrmveqty (+1 or -1) to the selected line and recomputes the line's money
        /// columns from the new quantity. It then copies them into columns 27–32, recosts the line
        /// and refreshes the totals and display.
        /// </summary>
        void addremoveqty()
        {
            string vatamnt = "0", amnt = "0";
            string grossamnt;
            if (Gridtrans.Rows.Count > 0)
            {
                // For negative (return) quantities the step is subtracted, so it always acts on
                // the magnitude. Adding to -3 gives -4, and reducing it gives -2.
                if (float.Parse(dttrans.Rows[selectedrow][6].ToString()) < 0)
                {
                    dttrans.Rows[selectedrow][6] = ((float.Parse(dttrans.Rows[selectedrow][6].ToString()) - adrmveqty));
                }
                else
                {
                    dttrans.Rows[selectedrow][6] = ((float.Parse(dttrans.Rows[selectedrow][6].ToString()) + adrmveqty));
                }
                dttrans.Rows[selectedrow][8] = cls.decimals(Convert.ToDecimal(dttrans.Rows[selectedrow][6]) * Convert.ToDecimal(dttrans.Rows[selectedrow][7]));
                grossamnt = string.Format("{0:N6}", (Convert.ToDecimal(dttrans.Rows[selectedrow][6]) * Convert.ToDecimal(dttrans.Rows[selectedrow][20])));
                // When a bill discount amount exists, the line keeps its discount amount and its
                // percentage is recomputed from the new gross. Otherwise the percentage stays and
                // the amount is recomputed on the next line.
                if (float.Parse(txtbilldiscamnt.Text) != 0) 
                {
                    dttrans.Rows[selectedrow][9] = Convert.ToDecimal(dttrans.Rows[selectedrow][10]) / Convert.ToDecimal(grossamnt) * 100;
                }
                // Example: quantity 3 at 50 gives gross 150. A 10% discount gives 15 and a net
                // value of 135. Tax of 5% in column 12 then gives 6.75 in column 14 and 141.75 in
                // column 15.
                dttrans.Rows[selectedrow][10] = cls.decimals(Convert.ToDecimal(grossamnt) * Convert.ToDecimal(dttrans.Rows[selectedrow][9]) / 100);
                amnt = string.Format("{0:N6}", (Convert.ToDecimal(grossamnt) * Convert.ToDecimal(dttrans.Rows[selectedrow][9]) / 100));
                dttrans.Rows[selectedrow][11] = cls.decimals(Convert.ToDecimal(grossamnt) - Convert.ToDecimal(amnt));                                
                vatamnt = string.Format("{0:N6}", (Convert.ToDecimal(grossamnt) - Convert.ToDecimal(amnt)));
                dttrans.Rows[selectedrow][14] = cls.decimals(Convert.ToDecimal(vatamnt) * Convert.ToDecimal(dttrans.Rows[selectedrow][12]) / 100);
                var amnt1 = string.Format("{0:N6}", (Convert.ToDecimal(vatamnt) * Convert.ToDecimal(dttrans.Rows[selectedrow][12]) / 100));
                dttrans.Rows[selectedrow][15] = cls.decimals(Convert.ToDecimal(vatamnt) + Convert.ToDecimal(amnt1));
                // Columns 27–32 get copies of quantity, column 8, discount, net value, tax and net
                // amount after the change.
                dttrans.Rows[selectedrow][27] = dttrans.Rows[selectedrow][6];
                dttrans.Rows[selectedrow][28] = dttrans.Rows[selectedrow][8];
                dttrans.Rows[selectedrow][29] = dttrans.Rows[selectedrow][10];
                dttrans.Rows[selectedrow][30] = dttrans.Rows[selectedrow][11];
                dttrans.Rows[selectedrow][31] = dttrans.Rows[selectedrow][14];
                dttrans.Rows[selectedrow][32] = dttrans.Rows[selectedrow][15];
                // Points margincalc, through totalcalc, at the edited row.
                tmprowcnt = selectedrow;
                totalcalc();
                display(selectedrow);

            }
        }

        /// <summary>
        /// Clicks on the header row (index -1) are ignored. Otherwise the clicked row becomes the
        /// target of the quantity, price and delete buttons, and its stored landing cost is shown.
        /// </summary>
        private void Gridtrans_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                selectedrow = e.RowIndex;
                lndcost.Text = cls.decimals(Convert.ToDecimal(dttrans.Rows[selectedrow][33]));
                lndcost.Text = "LND Cost : " + lndcost.Text;
            }
        }

        /// <summary>
        /// Adds one unit to the selected line. The change is only applied after the return-quantity
        /// check, when it applies, and the stock check both pass.
        /// </summary>
        private void btnqtyadd_Click(object sender, EventArgs e)
        {

            if (dttrans.Rows.Count > 0)
            {
                adrmveqty = 1;
                sameitemqty = float.Parse(dttrans.Rows[selectedrow][6].ToString());
                stkchkqty = 1;
                stkunit = Convert.ToInt32(dttrans.Rows[selectedrow][5].ToString());
                itemid = dttrans.Rows[selectedrow][2].ToString();
                if (returntransaction_id > 0)
                {
                    if (sameitemqty < 0)
                    {
                        // For a return line, the check uses the magnitude the line will have after
                        // the step. A line at -2 is checked as 3 units against the original
                        // transaction, and a positive totretsts aborts the change.
                        agnstreturn((Convert.ToInt32(itemid)), stkunit, ((Convert.ToDouble(sameitemqty - 1) * -1)));
                        if (totretsts > 0)
                        {
                            return;
                        }
                    }
                }
                // stkcheck reads itemid, stkchkqty and stkunit set just above and reports through
                // negstk. Only 0 lets the quantity change go ahead.
                stkcheck();

                if (negstk == 0)
                {
                    addremoveqty();
                }
                display(selectedrow);
            }
            txtitemsearch.Focus();
        }


        /// <summary>
        /// Shared handler for the on-screen keypad buttons. Each press appends the button's text to
        /// the search box, but a second decimal point is refused.
        /// </summary>
        private void btnclick(object sender, EventArgs e)
        {
            LISTCODE.Visible = false;
            Button b = sender as Button;
            if (!(b.Text == "." && txtitemsearch.Text.Contains(".")))
                txtitemsearch.Text += b.Text;
        }
       
        private void btnclear_Click(object sender, EventArgs e)
        {
            txtitemsearch.Text = "";
            txtitemname.Text = "";
        }
        /// <summary>
        /// Opens customer creation. If the privilege query for form 4 returns "NO", an admin
        /// password dialog must leave adminid at 2 before the form is shown.
        /// </summary>
        private void btnnewcust_Click(object sender, EventArgs e)
        {
            privilages(4);
            if (usersts == "NO")
            {
                Form frm = new qtnpassword();
                frm.ShowDialog();
                frm.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }
            Form frmcust = new Customercreation();
            frmcust.ShowDialog();
            frmcust.Close();
            txtitemsearch.Focus();
        }
                           
        private void button2_Click(object sender, EventArgs e)
        {
            productsearchform();
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Loads the product list into tmpitem, then opens the search dialog. itemid is reset to
        /// "0" first so that "0" after the dialog means nothing was picked; any other value is
        /// loaded through itemidsearch.
        /// </summary>
        void productsearchform()
        {
             tmpitem = db1.search_product("", "", "", "", "", "", "", 2, "", fyid);
            itemid = "0";
            Form frm = new productsearch();
            frm.ShowDialog();
            frm.Close();
            if (itemid!="0")
            {
                itemidsearch();
            }

        }

        private void btnsettle_Click(object sender, EventArgs e)
        {
            settle();
        }
        /// <summary>
        /// Prepares payment. It clears the payment buttons, then, if there are lines, copies the
        /// bill totals into Paymode's static fields and opens the payment panel through
        /// loadpaymode.
        /// </summary>
        void settle()
        {
            panelpaymode.Enabled = true;
            LISTCODE.Visible = false;
            transactiondate = todaydatepicker.Value.ToString("dd/MM/yyyy H:mm:ss");
            empname = cmbemployee.Text;
            int i = 0;
            // Repeats the button-removal pass up to ten times and stops early once ten removals
            // have been counted in total.
            for (int j = 0; j < 10; j++)
            {
                foreach (Button trol in panelpaymode1.Controls.OfType<Button>())
                {
                    panelpaymode1.Controls.Remove(trol);
                    i++;
                }
                if (i >= 10)
                {
                    break;
                }
            }
            if (dttrans.Rows.Count == 0)
            {
                Warning.txt = "No Transaction to settle";
                Form frm = new Warning();
                frm.ShowDialog();
                frm.Close();
            }
            else
            {
                if (Convert.ToString(cmbemployee.SelectedValue) != "")
                {
                    employee = Convert.ToInt32(cmbemployee.SelectedValue);
                }
                else
                {
                    // With no employee selected, the sale is recorded under employee id 2.
                    employee = 2;
                }

                voucherno = txtvchno.Text;
                customername = txtcustomer.Text;
                // The static Paymode fields are set before loadpaymode. The balance starts at the
                // payable total with nothing paid, and savests is reset to 0.
                Paymode.roundoff = float.Parse(txtroundoff.Text);
                Paymode.partyid = customerid;
                Paymode.totdisc = float.Parse(txtbilldiscper.Text);
                Paymode.totdiscamnt = float.Parse(txtbilldiscamnt.Text);
                Paymode.itemdisc = discamnt;
                Paymode.tottaxableamnt = netval;
                Paymode.tottaxamnt = vatamnt;
                Paymode.grandtot = float.Parse(txtafterroundoff.Text);
                Paymode.balanceamnt = float.Parse(txtafterroundoff.Text);
                Paymode.paidamnt = 0;
                Paymode.savests = 0;
                panelpaymode.Visible = true;
                loadpaymode();
            }
        }
        /// <summary>
        /// When the payment form reports savests = 1, the screen is reloaded through loads();
        /// otherwise the current bill stays as it was.
        /// </summary>
        private void Paymode_FormClosed(object sender, FormClosedEventArgs e)
        {
               
            if (Paymode.savests == 1)
            {
                loads();
            }
            txtitemsearch.Focus();
            panelload.Visible = false;
        }


        /// <summary>
        /// Sets a new quantity for the selected line through the Qtypriceset dialog. A result of
        /// zero in editqty leaves the line unchanged.
        /// </summary>
        private void btnqty_Click(object sender, EventArgs e)
        {
            if (dttrans.Rows.Count == 0)
            {
                Warning.txt = "No Transaction";
                Form frm = new Warning();
                frm.ShowDialog();
                frm.Close();
            }
            else
            {
                if (Gridtrans.Rows.Count > 0)
                {
                    Qtypriceset.head = "Enter Quantity";
                    Form frm = new Qtypriceset();
                    frm.ShowDialog();
                    frm.Close();
                    if (editqty != 0)
                    {
                        sameitemqty = 0;
                        // In return mode the entered quantity is negated. When returning against
                        // an earlier transaction, its magnitude is checked with agnstreturn first.
                        if (returnsts == 1)
                        {
                            editqty = editqty * -1;
                            if (returntransaction_id > 0)
                            {
                                if (editqty < 0)
                                {
                                    agnstreturn((Convert.ToInt32(dttrans.Rows[selectedrow][2])), (Convert.ToInt32(dttrans.Rows[selectedrow][5])), ((Convert.ToDouble(editqty) * -1)));
                                    if (totretsts > 0)
                                    {
                                        return;
                                    }
                                }
                            }
                            // The return path goes straight to editqtys without the stock check
                            // that the sale path below needs.
                            editqtys();

                        }
                        else
                        {
                            itemid = dttrans.Rows[selectedrow][2].ToString();
                            stkchkqty = editqty;
                            stkunit = Convert.ToInt32(dttrans.Rows[selectedrow][5].ToString());
                            // Unlike btnqtyadd, the stock check here uses the full entered
                            // quantity.
                            stkcheck();
                            
                            if (negstk == 0)
                            {
                                

                                editqtys();
                            }
                        }
                    }
                }
                txtitemsearch.Focus();
            }
        }
        /// <summary>
        /// Looks up the current user's privilege status for the given form id into usersts. Callers
        /// treat "NO" as needing the admin password.
        /// </summary>
        void privilages(int formid)
        {
            // Every form id except 11 also hides the balance panel.
            if (formid != 11)
            {
                panelbalance.Visible = false;
            }
            qry = "select sts from posprivillage where userid='" + sqlesc(userid) + "' and id='" + formid + "'";
            usersts = dl.excScalar(qry);
        }
        /// <summary>
        /// Lets the user set the selected line's price after the form-1 privilege check. A zero
        /// price is accepted, and a negative editprice skips the change.
        /// </summary>
        private void btnprice_Click(object sender, EventArgs e)
        {
            if (dttrans.Rows.Count == 0)
            {
                Warning.txt = "No Transaction";
                Form frm = new Warning();
                frm.ShowDialog();
                frm.Close();
            }
            else
            {
                privilages(1);

                if (usersts == "NO")
                {
                    Form frm = new qtnpassword();
                    frm.ShowDialog();
                    frm.Close();
                    if (adminid != 2)
                    {
                        txtitemsearch.Focus();
                        return;
                    }
                }
                if (Gridtrans.Rows.Count > 0)
                {
                    Qtypriceset.head = "Enter Price";
                    // Tells the dialog whether the price is entered VAT-inclusive, together with
                    // the item, unit and customer type.
                    if (checkvatincl.Checked)
                    { Qtypriceset.incl = "true"; }
                    else if (checkvatincl.Checked == false)
                    { Qtypriceset.incl = "false"; }
                    Qtypriceset.itemid =Convert.ToInt32(dttrans.Rows[selectedrow][2]);
                    Qtypriceset.unit = Convert.ToInt32(dttrans.Rows[selectedrow][5]);                    
                    Qtypriceset.defaultinclexcl = defaultinclexcl;
                    Qtypriceset.custtype = custtype;
                    Form frm = new Qtypriceset();
                    frm.ShowDialog();
                    frm.Close();
                    // The new price is only applied when tagprice leaves tagpricests at 0.
                    if (editprice >= 0)
                    {
                        tagpricests = 0;
                        tagprice();
                        if (tagpricests == 0)
                        {
                            editqtys();
                        }
                    }
                }
                txtitemsearch.Focus();
            }
        }
        /// <summary>
        /// Checks editprice against the tag price range for the selected line. The range comes from
        /// the customer sale price for the item and unit, or else from the item master, and a price
        /// outside it sets tagpricests to 1.
        /// </summary>
        void tagprice()
        {
                DataTable dtp = new DataTable();
                int unitid = 0;
                qry = "select mrp,vatincl,Unit  from tbl_cust_saleprice where Item_id='" + sqlesc(dttrans.Rows[selectedrow][2]) + "' and unit='" + sqlesc(dttrans.Rows[selectedrow][5]) + "'";
                dtp = dl.dts(qry);
                // Falls back to the item master row when no customer sale price exists for this
                // item and unit.
                if (dtp.Rows.Count == 0)
                {
                    qry = "select salemrp,vatincl,unit FROM TBL_ITEM_MASTER where id='" + sqlesc(dttrans.Rows[selectedrow][2]) + "'";
                    dtp = dl.dts(qry);
                }
                unitid = Convert.ToInt32(dtp.Rows[0][2].ToString());
                string rrate, arate;
                rrate = cls.decimals(Convert.ToDecimal(dtp.Rows[0][0].ToString()));
                // When the upper rate is zero or less, no range check is made and the price
                // passes.
                if (Convert.ToDecimal(rrate) > 0)
                {
                    arate = cls.decimals(Convert.ToDecimal(dtp.Rows[0][1].ToString()));
                    string arat, aratel;
                    aratel = arat = cls.decimals(Convert.ToDecimal(editprice));
                    qry = "select value from tbl_unit where unitid='" + unitid + "'";
                    float un1 = float.Parse(dl.excScalar(qry));
                    qry = "select value from tbl_unit where unitid='" + sqlesc(dttrans.Rows[selectedrow][5]) + "'";
                    float un2 = float.Parse(dl.excScalar(qry));
                    // Converts both bounds by the unit values of the price row's unit (un1) and
                    // the line's unit (un2). They are multiplied by un2 when un1 is smaller, and
                    // divided by un1 otherwise.
                    if (un1 < un2)
                    {
                        rrate = (Convert.ToDecimal(rrate) * Convert.ToDecimal(un2)).ToString();
                        arate = (Convert.ToDecimal(arate) * Convert.ToDecimal(un2)).ToString();
                    }
                    else
                    {

                        rrate = (Convert.ToDecimal(rrate) / Convert.ToDecimal(un1)).ToString();
                        arate = (Convert.ToDecimal(arate) / Convert.ToDecimal(un1)).ToString();
                    }
                    // Example with both unit values 1, an upper rate of 10 and a lower rate of 8:
                    // a price of 9 gives arate1 9 and passes, while 11 exceeds 10 and is rejected
                    // with a message.
                    string arate1 = (Convert.ToDecimal(arat) / Convert.ToDecimal(un2)).ToString();
                    if (Convert.ToDecimal(arate1) > Convert.ToDecimal(rrate) || Convert.ToDecimal(arate1) < Convert.ToDecimal(arate))
                    {
                        tagpricests = 1;
                        MessageBox.Show("Price is less than or greater than tag price");
                    }
                }
        }

        /// <summary>
        /// Deletes the selected line after the form-14 privilege check, resets the item discount
        /// and, when the bill becomes empty, also the bill discount.
        /// </summary>
        private void button5_Click(object sender, EventArgs e)
        {
            privilages(14);
            if (usersts == "NO")
            {
                Form frm = new qtnpassword();
                frm.ShowDialog();
                frm.Close();
                if (adminid != 2)
                {
                    txtitemsearch.Focus();
                    return;
                }
            }
            // selectedrow is checked against the grid size so a stale index removes nothing.
            if ((selectedrow != -1) && (selectedrow < Gridtrans.Rows.Count))
            {
                // The line leaves dttrans, which the grid shows. loadgrid then renumbers the lines
                // and recomputes the totals.
                dttrans.Rows.RemoveAt(selectedrow);
                loadgrid();
            }
            itemdisc.discper = 0;
            itemdisc.discamnt = 0;
            if (Gridtrans.Rows.Count == 0)
            {
                Billdisc.discamnt = 0;
                Billdisc.discper = 0;
                billdiscper = Billdisc.discper;
                txtbilldiscper.Text = Convert.ToString(billdiscper);
                txtbilldiscamnt.Text = cls.decimals(0);
            }
            // Runs even when no row was removed, so the totals reflect the reset discounts.
            // selectedrow then goes back to the first line.
            totalcalc();
            selectedrow = 0;
            if (dttrans.Rows.Count > 0)
            {
                display(selectedrow);
            }
            txtitemsearch.Focus();
        }
        /// <summary>
        /// Line numbers in column 0 start at 1 and follow the current row order.
        /// </summary>
        void loadgrid()
        {
            int rcnt = 0;
            // The bound is the grid's row count, which matches dttrans only while the grid shows
            // that table.
            for (rcnt = 0; rcnt < Gridtrans.Rows.Count; rcnt++)
            {
                dttrans.Rows[rcnt][0] = (rcnt + 1);
            }
            totalcalc();
            Gridtrans.DataSource = dttrans;
        }
        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted SQL literal. Convert.ToString
        /// turns null into an empty string.
        /// </summary>
        static string sqlesc(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }
    }
}
